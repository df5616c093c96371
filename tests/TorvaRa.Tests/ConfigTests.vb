''' <summary>
''' Checks that the settings file reads back as written and that ReadConfig reports faults. The
''' first test saves the defaults, reads them back, changes many settings, saves and reads again,
''' and then clones the result. The current folder is set to the temporary folder beforehand because
''' the defaults name relative folders. ReadFaults writes raw XML to a file and returns the error
''' list that ReadConfig fills. The last two tests search that list for particular messages.
''' </summary>
Public Class ConfigTests

    <Fact>
    Public Sub DefaultsAndChangedSettingsReadBackAsWritten()
        Dim strFolder As String = NewFolder()
        Dim strFile As String = Path.Combine(strFolder, "TorvaRaConfig.xml")
        Dim lstErrors As New List(Of String)
        ' The defaults name the relative folders Output and Debug.
        Directory.CreateDirectory(Path.Combine(strFolder, "Output"))
        Directory.CreateDirectory(Path.Combine(strFolder, "Debug"))
        ' The current directory is process-wide, and the relative Output folder resolves against
        ' it, which the folder assertion below depends on.
        Environment.CurrentDirectory = strFolder

        ' Passing Nothing writes the default settings, as the assertions on the first read show.
        Call New GPWriterConfig(Nothing).Save(strFile)
        Dim objConfig As GPConfig = ReadConfig(strFile, lstErrors)
        Assert.Empty(lstErrors)
        Assert.Equal(MEnums.EGatewayEndpointType.TestGateway, objConfig.TypeOfGatewayEndpoint)
        Assert.Equal("AB12345", objConfig.CharityNumber)
        Assert.Equal("AB1 2CD", objConfig.AddressPostcode)
        Assert.Equal(5000D, objConfig.AmountGASDSLimit)
        ' The relative folder name from the file reads back as an absolute path under the current
        ' folder.
        Assert.Equal(Path.Combine(strFolder, "Output"), objConfig.GatewayFolderOutput)
        Assert.Equal(11, objConfig.ListOfHeaderDonations.Count)
        Assert.True(objConfig.ObjectLicence.IsTrial)

        ' Each setting is moved away from its default, so a setting the writer drops would read
        ' back as the default and fail its assertion.
        With objConfig
            .TypeOfGatewayEndpoint = MEnums.EGatewayEndpointType.LocalTestService
            .IsGatewayCompress = True
            .GatewayCountMaxPoll = 7
            .TypeOfSchemaVersion = MEnums.ESchemaVersion.Version1_20130406
            .TypeOfRegulator = MEnums.ERegulator.Other
            .RegulatorOtherName = "Some Regulator"
            .TypeOfManager = MEnums.EManagerType.Trustee
            .TrusteeName = "Jo Bloggs"
            .AmountMaximumDonation = 250
            .IsFirstRowHeaderOverclaim = True
            ' Reversing the list in place checks that the column order survives the round trip,
            ' not only the set of names.
            .ListOfHeaderOverclaim.Reverse()
        End With
        Call New GPWriterConfig(objConfig).Save(strFile)
        lstErrors.Clear()
        Dim objRead As GPConfig = ReadConfig(strFile, lstErrors)

        Assert.Empty(lstErrors)
        Assert.Equal(MEnums.EGatewayEndpointType.LocalTestService, objRead.TypeOfGatewayEndpoint)
        ' The test never sets the URL. It follows from the LocalTestService endpoint type.
        Assert.Equal("http://localhost:5665/LTS/LTSPostServlet", objRead.GatewayURL)
        Assert.True(objRead.IsGatewayCompress)
        Assert.Equal(7, objRead.GatewayCountMaxPoll)
        Assert.Equal(MEnums.ESchemaVersion.Version1_20130406, objRead.TypeOfSchemaVersion)
        Assert.Equal(MEnums.ERegulator.Other, objRead.TypeOfRegulator)
        Assert.Equal("Some Regulator", objRead.RegulatorOtherName)
        Assert.Equal(MEnums.EManagerType.Trustee, objRead.TypeOfManager)
        Assert.Equal("Jo Bloggs", objRead.TrusteeName)
        Assert.Equal(250.0, objRead.AmountMaximumDonation)
        Assert.True(objRead.IsFirstRowHeaderOverclaim)
        ' The column lists are compared element by element, so the order must match.
        Assert.Equal(objConfig.ListOfHeaderOverclaim, objRead.ListOfHeaderOverclaim)
        Assert.Equal(objConfig.ListOfHeaderDonations, objRead.ListOfHeaderDonations)

        ' A clone keeps every setting, and a config with no donation columns clones as well.
        With objRead
            ' These values are set only on the object and never saved, so the clone has to copy
            ' them from memory rather than from the file.
            .FilenameSmallDonations = "gasds.csv"
            .FilenameConnectedCharities = "connected.csv"
            .FilenameOverclaimAdjustment = "overclaim.csv"
            .IsCreateOnly = True
            .IsCheckForDuplicates = False
        End With
        Dim objClone As GPConfig = objRead.Clone()
        ' The tuple compares all seven values at once. The 5000 is the default GASDS limit carried
        ' through the file.
        Assert.Equal((True, 5000D, "gasds.csv", "connected.csv", "overclaim.csv", True, False),
                     (objClone.IsFirstRowHeaderOverclaim, objClone.AmountGASDSLimit, objClone.FilenameSmallDonations, objClone.FilenameConnectedCharities,
                      objClone.FilenameOverclaimAdjustment, objClone.IsCreateOnly, objClone.IsCheckForDuplicates))
        ' A new GPConfig has no donation column list, and Clone must give Nothing back for it.
        Assert.Null(New GPConfig().Clone().ListOfHeaderDonations)
    End Sub

    ''' <summary>
    ''' A charity section that passes validation on its own, so the faults in each test come from
    ''' the other sections. The first fault test swaps in a bad reference.
    ''' </summary>
    Private Const mstrGoodCharity As String =
        "<Charity><Name>Test Charity</Name><Reference>AB12345</Reference><Regulator>CCEW</Regulator>" &
        "<RegulatorNumber>123456</RegulatorNumber><Administrator>Trustee</Administrator>" &
        "<TrusteeName>Jo Bloggs</TrusteeName><Phone>01632 960001</Phone><PostCode>AB1 2CD</PostCode></Charity>"

    ''' <summary>
    ''' Each call writes to a new folder. The config that ReadConfig returns is ignored, and only
    ''' the errors it adds to the list matter.
    ''' </summary>
    Private Shared Function ReadFaults(strXml As String) As List(Of String)
        Dim strFile As String = Path.Combine(NewFolder(), "faults.xml")
        Dim lstErrors As New List(Of String)
        File.WriteAllText(strFile, strXml)
        ReadConfig(strFile, lstErrors)
        Return lstErrors
    End Function

    <Fact>
    Public Sub EachFaultIsReportedAndCounted()
        ' One file holds several faults at once: an unknown node, a bad reference, a column list
        ' without Amount, a missing folder, and a Live endpoint with neither licence nor username.
        ' The assertions check that all of them are reported in a single read.
        Dim lstErrors As List(Of String) = ReadFaults(
            "<Config><Gateway><EndPoint>Live</EndPoint><OutputFolder>/no/such/folder</OutputFolder></Gateway>" &
            "<Bogus/>" & mstrGoodCharity.Replace("AB12345", "12AB") &
            "<DonorFileFormat><ColumnOrder><Col>Title</Col><Col>Forename</Col><Col>Surname</Col><Col>HouseNum</Col>" &
            "<Col>Address</Col><Col>Postcode</Col><Col>GiftDate</Col></ColumnOrder></DonorFileFormat></Config>")

        Assert.All(lstErrors, Sub(strError) Assert.StartsWith("CONFIG: ", strError))
        Assert.Contains("CONFIG: The config node [Config/Bogus] is not expected", lstErrors)
        Assert.Contains("CONFIG: The config node [Charity/Reference] must be a valid charity reference, not [12AB]", lstErrors)
        Assert.Contains("CONFIG: There is no Amount column specified for the donation extract", lstErrors)
        Assert.Contains("CONFIG: The folder [/no/such/folder] does not exist in config node [Gateway/OutputFolder]", lstErrors)
        ' A Live endpoint with the default trial licence gives two separate licence messages.
        Assert.Contains("CONFIG: The Licence is a trial one so submissions cannot be made to the live Gateway", lstErrors)
        Assert.Contains("CONFIG: The Gateway endpoint is 'Live' but there is no valid licence", lstErrors)
        Assert.Contains("CONFIG: There is no Gateway Username", lstErrors)
    End Sub

    <Fact>
    Public Sub AnyLicenceCodeIsRefused()
        ' The endpoint, folder, charity and columns are all valid here, so the licence text is the
        ' fault under test.
        Dim lstErrors As List(Of String) = ReadFaults(
            "<Config><Gateway><EndPoint>Test</EndPoint><OutputFolder>" & NewFolder() & "</OutputFolder></Gateway>" &
            mstrGoodCharity & "<DonorFileFormat><ColumnOrder><Col>Title</Col><Col>Forename</Col><Col>Surname</Col>" &
            "<Col>HouseNum</Col><Col>Address</Col><Col>Postcode</Col><Col>GiftDate</Col><Col>Amount</Col></ColumnOrder>" &
            "</DonorFileFormat><TorvaRa><Licence>ABCD-1234-EFGH-5678</Licence></TorvaRa></Config>")

        Assert.Contains("CONFIG: The config node [TorvaRa/Licence] is not a valid licence", lstErrors)
    End Sub

End Class
