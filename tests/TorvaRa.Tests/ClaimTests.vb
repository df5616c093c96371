''' <summary>
''' Checks the XML messages the program builds for a claim. The Leaves helper turns an element into
''' "Name=value" strings, one for each element below it that has no child elements, so header,
''' official, gift and claim items can be compared as plain arrays in both schema versions. The
''' second test sends the plain claim and the gzip-compressed claim to CGatewayStub and expects both
''' to be acknowledged, while a changed total draws error 3001. It then unpacks the compressed part
''' and compares it with the plain body, with each IRmark removed first. The last test checks the
''' poll message's details and its empty Body.
''' </summary>
Public Class ClaimTests

    ''' <summary>
    ''' Each element with text, as "Name=text", in document order.
    ''' </summary>
    Private Shared Function Leaves(xParent As XElement) As String()
        ' Descendants excludes xParent itself and walks in document order, so the array order is
        ' fixed. An empty element also counts as a leaf and gives "Name=" with nothing after it.
        Return xParent.Descendants.Where(Function(xNode) Not xNode.HasElements).Select(Function(xNode) xNode.Name.LocalName & "=" & xNode.Value).ToArray
    End Function

    <Fact>
    Public Sub TheClaimHoldsEveryItemInBothSchemaVersions()
        For Each strVersion As String In {"1", "2"}
            Dim xMessage As XDocument = XDocument.Parse(CreateClaim(NewFolder(), "Version" & strVersion))
            ' The namespace ends in the version digit, so the Single lookups below fail if a
            ' message is built in the other version's namespace.
            Dim xNamespace As XNamespace = "http://www.govtalk.gov.uk/taxation/charities/r68/" & strVersion
            Dim xClaim As XElement = xMessage.Descendants(xNamespace + "Claim").Single
            ' Each GAD becomes one comma-joined string, so a single assertion checks both the
            ' order of the gifts and the order of the fields within each gift.
            Dim xGifts = xClaim.Descendants(xNamespace + "GAD").Select(Function(xGift) String.Join(",", Leaves(xGift))).ToArray

            Assert.Equal("1", xMessage.Descendants("{http://www.govtalk.gov.uk/CM/envelope}GatewayTest").Single.Value)
            ' Take(3) limits the check to the first three header leaves and leaves any later ones
            ' unchecked.
            Assert.Equal({"Key=AB12345", "PeriodEnd=" & DaysAgo(0), "DefaultCurrency=GBP"}, Leaves(xMessage.Descendants(xNamespace + "IRheader").Single).Take(3))
            Assert.Equal({"Ttl=Mrs", "Fore=Ann", "Sur=Jones", "Postcode=AB1 2CD", "Phone=01632 960001"}, Leaves(xMessage.Descendants(xNamespace + "AuthOfficial").Single))
            Assert.Equal({"Ttl=Mr,Fore=John,Sur=Smith,House=12,Postcode=AB1 2CD,Date=" & DaysAgo(40) & ",Total=100.00",
                          "Ttl=Ms,Fore=Jane,Sur=Doe,House=Rose Cottage,Overseas=yes,Date=" & DaysAgo(30) & ",Total=25.50",
                          "Ttl=Dr,Fore=Ali,Sur=Khan,House=3,Postcode=AB1 3EF,Sponsored=yes,Date=" & DaysAgo(20) & ",Total=10.00"}, xGifts)
            ' The claim items are tested with Contains rather than as an ordered array, because
            ' names such as HMRCref, Amount and Postcode occur in several sections.
            Dim astrClaim() As String = Leaves(xClaim)
            Dim dtmSmall As Date = Date.Today.AddDays(-10)
            ' A date on or after 6 April falls in the tax year ending the next calendar year. A
            ' day in May of year Y therefore gives Y+1, and a day in March gives Y.
            Dim intTaxYear As Integer = If(dtmSmall >= New Date(dtmSmall.Year, 4, 6), dtmSmall.Year + 1, dtmSmall.Year)
            For Each strItem As String In {"OrgName=Village Hall Trust", "HMRCref=AB12345", "RegName=CCEW", "RegNo=1234567",
                                           "EarliestGAdate=" & DaysAgo(40), "Payer=Bank plc", "OIDate=" & DaysAgo(50), "Gross=100.00", "Tax=20.00",
                                           "Adjustment=50.00", "ConnectedCharities=yes", "Name=Other Charity", "HMRCref=CD54321",
                                           "Year=" & intTaxYear, "Amount=500.00", "CommBldgs=yes", "BldgName=Village Hall", "Address=1 High St",
                                           "Postcode=AB1 2CD", "Amount=300.00", "Adj=10.00", "OtherInfo=Gift Aid claimed twice"}
                Assert.Contains(strItem, astrClaim)
            Next
        Next
    End Sub

    <Fact>
    Public Sub TheIRmarkIsTheBodysOwnAndSurvivesCompression()
        Dim strPlain As String = CreateClaim(NewFolder())
        Dim strPacked As String = CreateClaim(NewFolder(), strCompress:="Y")
        ' The gateway stand-in recomputes the IRmark from the text it is given.
        Dim objGateway As New CGatewayStub(0, 0)

        Assert.Contains("<Qualifier>acknowledgement</Qualifier>", objGateway.Answer(strPlain))
        ' Raising one total by a penny after the message is built makes the IRmark disagree with
        ' the body, which produces error 3001.
        Assert.Contains("<Number>3001</Number>", objGateway.Answer(strPlain.Replace("<Total>100.00</Total>", "<Total>100.01</Total>")))
        ' Acceptance here shows that the IRmark also matches once the body has been compressed.
        Assert.Contains("<Qualifier>acknowledgement</Qualifier>", objGateway.Answer(strPacked))

        ' The compressed body unpacks to the same claim.
        Dim xPacked As XElement = XDocument.Parse(strPacked).Descendants("{http://www.govtalk.gov.uk/CM/envelope}CompressedPart").Single
        Dim xPlain As XElement = XDocument.Parse(strPlain).Descendants.Single(Function(xNode) xNode.Name.LocalName = "IRenvelope")
        Dim xUnpacked As XElement
        Assert.Equal("gzip", xPacked.Attribute("Type").Value)
        ' The CompressedPart text is base64 of the gzipped envelope XML, so it is decoded, then
        ' decompressed, then parsed.
        Using objZip As New IO.Compression.GZipStream(New MemoryStream(Convert.FromBase64String(xPacked.Value)), IO.Compression.CompressionMode.Decompress),
              objReader As New StreamReader(objZip)
            xUnpacked = XElement.Parse(objReader.ReadToEnd)
        End Using
        ' Both copies lose their IRmark so that DeepEquals compares only the claim content. Single
        ' also asserts that each copy holds exactly one IRmark.
        For Each xClaim As XElement In {xPlain, xUnpacked}
            xClaim.Descendants.Single(Function(xNode) xNode.Name.LocalName = "IRmark").Remove()
        Next
        Assert.True(XNode.DeepEquals(xPlain, xUnpacked))
    End Sub

    <Fact>
    Public Sub ThePollMessageAsksAfterTheCorrelationID()
        Dim xPoll As XDocument = XDocument.Parse(New CGatewayCreatePoll().CreateMessage("0123456789ABCDEF0123456789ABCDEF"))
        Dim xDetails As XElement = xPoll.Descendants("{http://www.govtalk.gov.uk/CM/envelope}MessageDetails").Single
        ' The poll keeps the class and Function=submit of the claim. Only the qualifier changes,
        ' and the correlation ID is added.
        Assert.Equal({"Class=HMRC-CHAR-CLM", "Qualifier=poll", "Function=submit", "CorrelationID=0123456789ABCDEF0123456789ABCDEF", "Transformation=XML"}, Leaves(xDetails))
        Assert.True(xPoll.Descendants("{http://www.govtalk.gov.uk/CM/envelope}Body").Single.IsEmpty)
    End Sub

End Class
