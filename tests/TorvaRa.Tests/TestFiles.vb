<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Helpers for the tests: a fresh folder, and a settings file read the way the program reads it.
''' </summary>
Friend Module TestFiles

    Friend Function NewFolder() As String
        Dim strFolder As String = Path.Combine(Path.GetTempPath(), "torvara-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strFolder)
        Return strFolder
    End Function

    ''' <summary>
    ''' Reads the settings file into a new GPConfig, collecting the reader's error messages.
    ''' </summary>
    Friend Function ReadConfig(strFile As String, lstErrors As List(Of String)) As GPConfig
        Dim objConfig As New GPConfig With {.FilenameConfig = strFile}
        Dim objReader As New GPReaderConfig(objConfig)
        AddHandler objReader.ErrorMessage, Sub(strMessage) lstErrors.Add(strMessage)
        objReader.ReadConfigXML()
        Assert.Equal(lstErrors.Count, objReader.CountError)
        Return objConfig
    End Function

    ''' <summary>
    ''' Writes the default settings into a new folder, with its Output and Debug folders, makes it
    ''' the current folder and reads them back as the program does.
    ''' </summary>
    Friend Function ReadDefaultConfig() As GPConfig
        Dim strFolder As String = NewFolder()
        Directory.CreateDirectory(Path.Combine(strFolder, "Output"))
        Directory.CreateDirectory(Path.Combine(strFolder, "Debug"))
        Environment.CurrentDirectory = strFolder
        Call New GPWriterConfig(Nothing).Save(Path.Combine(strFolder, "TorvaRaConfig.xml"))
        Return ReadConfig(Path.Combine(strFolder, "TorvaRaConfig.xml"), New List(Of String))
    End Function

    ''' <summary>
    ''' A reclaim with one period, as GPManager makes it.
    ''' </summary>
    Friend Function NewReclaim(objDataPersister As CDataPersister) As CReclaim
        Dim objReclaim As New CReclaim(objDataPersister)
        objReclaim.AddReclaimPeriod(New CReclaimPeriod(objDataPersister))
        Return objReclaim
    End Function

    ''' <summary>
    ''' A date so many days before today, as the extracts write it.
    ''' </summary>
    Friend Function DaysAgo(intDays As Integer) As String
        Return Date.Today.AddDays(-intDays).ToString("yyyy-MM-dd")
    End Function

    ''' <summary>
    ''' Writes the lines as a CSV extract in the current folder and returns its full path.
    ''' </summary>
    Friend Function WriteExtract(strName As String, ParamArray astrLines() As String) As String
        Dim strFile As String = Path.GetFullPath(strName & ".csv")
        File.WriteAllLines(strFile, astrLines)
        Return strFile
    End Function

    ''' <summary>
    ''' The lines of the failed-rows file a reader wrote for the named extract.
    ''' </summary>
    Friend Function FailedLines(objConfig As GPConfig, strName As String) As String()
        Return File.ReadAllLines(Path.Combine(objConfig.GatewayFolderOutput, strName & "_Failed.csv"))
    End Function

    ''' <summary>
    ''' Writes a settings file like the README's example in the folder, for the Local gateway.
    ''' </summary>
    Friend Function WriteSettings(strFolder As String, Optional strEndPoint As String = "Local", Optional strCompress As String = "N",
                                  Optional strSchema As String = "Version2", Optional intMaxPoll As Integer = 10,
                                  Optional strDebugFolder As String = "", Optional strLicence As String = "") As String
        Dim strFile As String = Path.Combine(strFolder, "TorvaRaConfig.xml")
        Directory.CreateDirectory(Path.Combine(strFolder, "Output"))
        File.WriteAllText(strFile, String.Format(
            "<Config><Gateway><EndPoint>{0}</EndPoint><CompressSubmission>{1}</CompressSubmission><MaxSubmissionPoll>{3}</MaxSubmissionPoll>" &
            "<OutputFolder>{6}</OutputFolder></Gateway><Schema><Version>{2}</Version></Schema>" &
            "<Charity><Name>Village Hall Trust</Name><Reference>AB12345</Reference><Regulator>CCEW</Regulator><RegulatorNumber>1234567</RegulatorNumber>" &
            "<Administrator>AuthOfficial</Administrator><AuthorisedOfficial><Title>Mrs</Title><Forename>Ann</Forename><Surname>Jones</Surname>" &
            "</AuthorisedOfficial><Phone>01632 960001</Phone><PostCode>AB1 2CD</PostCode></Charity>" &
            "<DonorFileFormat><ColumnOrder><Col>Title</Col><Col>Forename</Col><Col>Surname</Col><Col>HouseNum</Col><Col>Address</Col><Col>Postcode</Col>" &
            "<Col>IsOverseas</Col><Col>GiftDate</Col><Col>Amount</Col><Col>IsSponsored</Col></ColumnOrder><IsFirstRowHeader>Y</IsFirstRowHeader></DonorFileFormat>" &
            "<OtherIncomeFormat><ColumnOrder><Col>Payer</Col><Col>IncomeDate</Col><Col>GrossAmount</Col><Col>TaxDeducted</Col></ColumnOrder></OtherIncomeFormat>" &
            "<SmallDonationsFormat><ColumnOrder><Col>BuildingName</Col><Col>AddressFirstLine</Col><Col>Postcode</Col><Col>DonationsTotal</Col>" &
            "<Col>DonationsEndDate</Col></ColumnOrder><GASDSLimit>8000</GASDSLimit></SmallDonationsFormat>" &
            "<ConnectedCharityFormat><ColumnOrder><Col>CharityName</Col><Col>CharityHMRCReference</Col></ColumnOrder></ConnectedCharityFormat>" &
            "<OverclaimFormat><ColumnOrder><Col>MainDonationOverclaim</Col><Col>GASDSOverclaim</Col><Col>Reason</Col></ColumnOrder></OverclaimFormat>" &
            "<TorvaRa><DebugFolder>{4}</DebugFolder><Licence>{5}</Licence></TorvaRa></Config>",
            strEndPoint, strCompress, strSchema, intMaxPoll, strDebugFolder, strLicence, Path.Combine(strFolder, "Output")))
        Return strFile
    End Function

    ''' <summary>
    ''' Writes the five extracts for the settings above in the current folder: four donations (one
    ''' overseas, one sponsored, one dated after the reclaim date), other income, small donations
    ''' for the charity and a community building, a connected charity and an overclaim.
    ''' </summary>
    Friend Sub WriteExtracts()
        WriteExtract("donations", "Title,Forename,Surname,House,Address,Postcode,Overseas,Date,Amount,Sponsored",
            "Mr,John,Smith,12,High Street,ab1 2cd,," & DaysAgo(40) & ",100.00,",
            "Ms,Jane,Doe,Rose Cottage,,,Y," & DaysAgo(30) & ",25.50,",
            "Dr,Ali,Khan,3,Park Road,AB1 3EF,," & DaysAgo(20) & ",10,Y",
            "Mr,Bad,Date,1,Road,AB1 2CD,," & DaysAgo(-10) & ",5,")
        WriteExtract("income", "Bank plc," & DaysAgo(50) & ",100.00,20.00")
        WriteExtract("gasds", ",,,500.00," & DaysAgo(10), "Village Hall,1 High St,AB1 2CD,300," & DaysAgo(10))
        WriteExtract("connected", "Other Charity,CD54321")
        WriteExtract("overclaim", "50.00,10.00,Gift Aid claimed twice")
    End Sub

    ''' <summary>
    ''' Runs the program as its user does, from a folder with MONO_IOMAP=all, and gives what it printed.
    ''' </summary>
    Friend Function RunProgram(strFolder As String, ParamArray astrArgs() As String) As String
        Dim objStart As New ProcessStartInfo("mono", """" & GetType(GPConfig).Assembly.Location & """ " & String.Join(" ", astrArgs)) With {
            .WorkingDirectory = strFolder, .UseShellExecute = False, .RedirectStandardOutput = True}
        objStart.EnvironmentVariables("MONO_IOMAP") = "all"
        Using objProcess As Process = Process.Start(objStart)
            Dim strOutput As String = objProcess.StandardOutput.ReadToEnd
            objProcess.WaitForExit()
            Return strOutput
        End Using
    End Function

    ''' <summary>
    ''' The file that a run saved in the Output folder under today's reclaim date.
    ''' </summary>
    Friend Function Saved(strFolder As String, strKind As String) As String
        Return Path.Combine(strFolder, "Output", Date.Today.ToString("yyyy-MM-dd") & "_" & strKind)
    End Function


    ''' <summary>
    ''' Builds and saves the claim from the README's example settings and extracts through GPManager,
    ''' without sending it, and gives the saved message's text.
    ''' </summary>
    Friend Function CreateClaim(strFolder As String, Optional strSchema As String = "Version2", Optional strCompress As String = "N") As String
        Environment.CurrentDirectory = strFolder
        WriteExtracts()
        Dim objConfig As New GPConfig With {.FilenameConfig = WriteSettings(strFolder, strSchema:=strSchema, strCompress:=strCompress),
            .IsCreateOnly = True, .IsSilent = True, .FilenameDonations = Path.GetFullPath("donations.csv"),
            .FilenameOtherIncome = Path.GetFullPath("income.csv"), .FilenameSmallDonations = Path.GetFullPath("gasds.csv"),
            .FilenameConnectedCharities = Path.GetFullPath("connected.csv"), .FilenameOverclaimAdjustment = Path.GetFullPath("overclaim.csv")}
        Call New GPManager(objConfig).ProcessFromConsole()
        Return File.ReadAllText(Saved(strFolder, "Submission.xml"))
    End Function


    ''' <summary>
    ''' Runs actRun while the gateway stand-in answers on the Local endpoint.
    ''' </summary>
    Friend Sub WithGateway(objGateway As CGatewayStub, actRun As Action)
        objGateway.Start()
        Try
            actRun()
        Finally
            objGateway.Stop()
        End Try
    End Sub

End Module
