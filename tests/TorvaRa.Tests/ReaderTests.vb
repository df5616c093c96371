''' <summary>
''' Feeds small CSV extracts to each reader: other income, small donations, connected charities,
''' overclaim and donations. It checks what lands in the reclaim or charity object and which rows
''' are rejected. Each test starts from the default config, a CDataPersister and a fresh target,
''' writes an extract, runs CreateReclaimFrom, and then compares the failed-line count with the rows
''' FailedLines returns. Each failed row appears as the input row with a comma and its reason
''' appended. When a first-row-header flag is set, the header comes first in the failed rows but is
''' not counted. Dates come from DaysAgo, so each row stays inside or outside the allowed window on
''' any day.
''' </summary>
Public Class ReaderTests

    <Fact>
    Public Sub OtherIncomeRowsAreReadOrRejectedWithReasons()
        Dim objConfig As GPConfig = ReadDefaultConfig()
        Dim objPersister As New CDataPersister
        Dim objReclaim As CReclaim = NewReclaim(objPersister)
        ' The first line becomes a header. It is copied first into the failed rows but is not
        ' counted as a failure.
        objConfig.IsFirstRowHeaderOtherIncome = True
        ' Row 1 quotes its gross because of the thousands comma, and it parses as 1200. Rows 2 to
        ' 5 each carry one fault: a gross that is not a number, an empty payer, tomorrow's date,
        ' and a date six years back.
        Dim strFile As String = WriteExtract("income", "Ref,Payer,Date,Gross,Tax",
            "1,Bank plc," & DaysAgo(10) & ",""1,200.00"",20.00",
            "2,Bank plc," & DaysAgo(10) & ",abc,20",
            "3,," & DaysAgo(10) & ",100,20",
            "4,Fund," & DaysAgo(-1) & ",100,20",
            "5,Fund," & Date.Today.AddYears(-6).ToString("yyyy-MM-dd") & ",100,20")

        Dim objReader As New GPReaderOtherIncome(objConfig, objReclaim, objPersister)
        objReader.CreateReclaimFrom(strFile)

        ' Single asserts that only row 1 was accepted, and that it went into the first reclaim
        ' period.
        Dim objIncome As COtherIncomeData = objReclaim.ListOfReclaimPeriod(0).ListOfOtherIncome.Single.Data
        Assert.Equal(("Bank plc", 1200D, 20D), (objIncome.NamePayer, objIncome.AmountGross, objIncome.AmountTaxDeducted))
        Assert.Equal(4, objReader.CountFailedLines)
        ' Index 0 is the header, so indexes 1 to 4 hold the reasons for rows 2 to 5 in order.
        Dim astrFailed() As String = FailedLines(objConfig, "income")
        Assert.Equal("Ref,Payer,Date,Gross,Tax", astrFailed(0))
        Assert.EndsWith(",gross amount is not a number", astrFailed(1))
        Assert.EndsWith(",no payer", astrFailed(2))
        ' Contains rather than EndsWith, so any text after the phrase is allowed.
        Assert.Contains(",date is after the reclaim date", astrFailed(3))
        Assert.EndsWith(",date more than 5 years ago", astrFailed(4))
    End Sub

    <Fact>
    Public Sub SmallDonationsGoToTheCharityOrABuildingWithinTheLimits()
        Dim objConfig As GPConfig = ReadDefaultConfig()
        Dim objPersister As New CDataPersister
        Dim objReclaim As CReclaim = NewReclaim(objPersister)
        ' There is no header here. An empty building name sends row 1 to the main charity. Row 2
        ' names a building with an address, row 3 a building without one, row 4 goes past the 5000
        ' limit, and row 5 carries an old fixed date.
        Dim strFile As String = WriteExtract("gasds",
            "1,,,,""1,500.00""," & DaysAgo(10),
            "2,Village Hall,1 High St,ab12cd,300," & DaysAgo(10),
            "3,Village Hall,,AB1 2CD,300," & DaysAgo(10),
            "4,,,,6000," & DaysAgo(10),
            "5,,,,100,2013-01-01")

        Dim objReader As New GPReaderSmallDonations(objConfig, objReclaim, objPersister)
        objReader.CreateReclaimFrom(strFile)

        Dim lstDonations As List(Of CSmallDonations) = objReclaim.ListOfReclaimPeriod(0).ListOfSmallDonations
        Assert.Equal(2, lstDonations.Count)
        Assert.Equal(MEnums.ESmallDonationSource.MainCharity, lstDonations(0).Data.TypeOfDonationSource)
        Assert.Equal(1500D, lstDonations(0).Data.AmountDonation)
        Assert.Equal(MEnums.ESmallDonationSource.CommunityBuilding, lstDonations(1).Data.TypeOfDonationSource)
        ' The lower-case "ab12cd" of row 2 is stored as "AB1 2CD", in capitals and with the space
        ' added.
        Assert.Equal("AB1 2CD", lstDonations(1).ObjectCommunityBuilding.Data.AddressPostCode)
        Assert.Equal(3, objReader.CountFailedLines)
        Dim astrFailed() As String = FailedLines(objConfig, "gasds")
        ' With no header, index 0 is row 3, the building with no address.
        Assert.EndsWith(",first line of address required", astrFailed(0))
        ' The limit is shown with two decimals, 5000 becoming 5000.00.
        Assert.EndsWith(",donations total exceed limit (5000.00)", astrFailed(1))
        Assert.Contains(",date is before ", astrFailed(2))
    End Sub

    <Fact>
    Public Sub ConnectedCharitiesJoinTheCharity()
        Dim objConfig As GPConfig = ReadDefaultConfig()
        Dim objPersister As New CDataPersister
        Dim objCharity As New CCharity(objPersister)
        ' "ab 12345" is accepted and stored as "AB12345". "12AB" fails as a reference, and row 3
        ' has no name.
        Dim strFile As String = WriteExtract("connected", "1,Other Charity,ab 12345", "2,Bad Ref Charity,12AB", "3,,AB123")

        ' This reader fills the CCharity rather than a reclaim.
        Dim objReader As New GPReaderConnectedCharity(objConfig, objCharity, objPersister)
        objReader.CreateReclaimFrom(strFile)

        Assert.Equal("AB12345", objCharity.ListOfConnectedCharity.Single.Data.RefConnectedCharity)
        Assert.Equal(2, objReader.CountFailedLines)
        Assert.Equal({"2,Bad Ref Charity,12AB,invalid HMRC charity reference", "3,,AB123,no charity name"}, FailedLines(objConfig, "connected"))
    End Sub

    <Fact>
    Public Sub TheFirstGoodOverclaimRowSetsTheReclaimAndNeedsAnExplanation()
        Dim objConfig As GPConfig = ReadDefaultConfig()
        Dim objPersister As New CDataPersister
        Dim objReclaim As CReclaim = NewReclaim(objPersister)
        objConfig.IsFirstRowHeaderOverclaim = True
        ' After the header, "0,0" has no amount and "50" has no reason, so both fail. The quoted
        ' 1,050.00 row with a reason is taken, and the later "5,5" row is refused because a good
        ' row already set the reclaim.
        Dim strFile As String = WriteExtract("overclaim", "Main,GASDS,Reason", "0,0,none", "50,,", """1,050.00"",10.00,Gift Aid claimed twice", "5,5,again")

        Dim objReader As New GPReaderOverclaimAdjust(objConfig, objReclaim, objPersister)
        objReader.CreateReclaimFrom(strFile)

        Assert.Equal(1050D, objReclaim.Data.AmountOverclaimAdjustmentMain)
        Assert.Equal(10D, objReclaim.Data.AmountOverclaimAdjustmentGASDS)
        ' The reason text of the accepted row becomes the reclaim's note.
        Assert.Equal("Gift Aid claimed twice", objReclaim.ObjectNote.Data.TextNote)
        Assert.Equal(3, objReader.CountFailedLines)
        Assert.Equal({"Main,GASDS,Reason", "0,0,none,no overclaim amount", "50,,,no information given about the overclaim",
                      "5,5,again,only one line expected"}, FailedLines(objConfig, "overclaim"))
    End Sub


    <Fact>
    Public Sub DonationsAreCheckedAndBFPOPostcodesMapped()
        Dim objConfig As GPConfig = ReadDefaultConfig()
        Dim objPersister As New CDataPersister
        Dim objReclaim As CReclaim = NewReclaim(objPersister)
        Dim lstMessages As New List(Of String)
        objConfig.TypeOfSchemaVersion = MEnums.ESchemaVersion.Version2_20150406
        objConfig.AmountMaximumDonation = 250
        ' The map is looked for beside the program, which is the current folder here.
        IO.File.WriteAllLines("BFPO_Map.csv", {"57,BF1 4AA", "99999999999,BF1 4AB"})
        ' Columns: reference, title, forename, surname, house, address, postcode, overseas flag,
        ' date, amount, sponsored flag. Rows 1 to 3 should be accepted and rows 4 to 8 rejected.
        Dim strFile As String = WriteExtract("gifts",
            "1,Mr,John,Smith,12,High St,ab12cd,," & DaysAgo(10) & ",100.00,",
            "2,Ms,Jane,Doe,Rose Cottage,,,Y," & DaysAgo(10) & ",25.50,Y",
            "3,Mr,Tom,Atkins,1,Camp,BFPO 57,," & DaysAgo(10) & ",10,",
            "4,Mr,No,Postcode,1,Road,,," & DaysAgo(10) & ",10,",
            "5,Mr,Late,Gift,1,Road,AB1 2CD,," & DaysAgo(-1) & ",10,",
            "6,Mr,Old,Gift,1,Road,AB1 2CD,," & Date.Today.AddYears(-6).ToString("yyyy-MM-dd") & ",10,",
            "7,Mr,Big,Gift,1,Road,AB1 2CD,," & DaysAgo(10) & ",""1,000"",",
            "8,Mr,Far,Away,1,Camp,BFPO 99999999999,," & DaysAgo(10) & ",10,")

        Dim objReader As New GPReaderDonation(objConfig, objReclaim, objPersister)
        ' ErrorMessage carries both the map-loaded notice and the map-loading error.
        AddHandler objReader.ErrorMessage, Sub(strMessage) lstMessages.Add(strMessage)
        objReader.CreateReclaimFrom(strFile)

        Dim lstGifts As List(Of CGift) = objReclaim.ListOfReclaimPeriod(0).ListOfGifts
        ' The gifts keep row order. The postcode is normalised, the overseas donor has none, and
        ' "BFPO 57" becomes the postcode listed for 57 in the map.
        Assert.Equal({"AB1 2CD", Nothing, "BF1 4AA"}, lstGifts.Select(Function(objGift) objGift.ObjectDonor.Data.AddressPostcode))
        Assert.True(lstGifts(1).ObjectDonor.Data.IsOverseas)
        Assert.True(lstGifts(1).ObjectDonorReference.Data.IsSponsoredAppeal)
        Assert.Equal(25.5D, lstGifts(1).Data.AmountGift)
        Assert.Contains("British Forces postcode map loaded (1 entries)", lstMessages)
        Assert.Contains("Error in loading BFPO_Map.csv file: Invalid BFPO number (in line [99999999999,BF1 4AB])", lstMessages)
        Dim astrFailed() As String = FailedLines(objConfig, "gifts")
        ' Five failures, rows 4 to 8.
        Assert.Equal(5, objReader.intFailedLineCount)
        Assert.EndsWith(",postcode is required for UK address", astrFailed(0))
        Assert.Contains(",date is after the reclaim date", astrFailed(1))
        Assert.EndsWith(",date more than 5 years ago", astrFailed(2))
        ' The quoted 1,000 is over the configured limit of 250.
        Assert.Contains(",amount greater than configured limit", astrFailed(3))
        ' Row 8's BFPO number never reached the map, and only the fact that the row failed is
        ' checked.
        Assert.StartsWith("8,", astrFailed(4))
    End Sub

End Class
