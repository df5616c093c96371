' Reads an XML configuration file into a GPConfig object, checks each value as it is read, and
' then checks the settings against one another. ReadConfigXML is the entry point: it finds and
' loads the file, then ParseConfigXML sends each section under the Config element to its own
' ParseConfig routine. Those routines write straight into the shared GPConfig and use small Parse
' helpers for single values. Column layouts go through ParseColumnOrder and ParseColumnHeader into
' the header lists. Problems never stop the parse; they go through Show_ErrorMessage, which raises
' ErrorMessage and adds to CountError, which callers read afterwards to decide whether the
' configuration is usable.
Imports System.Windows.Forms.Application
Imports System.Text.RegularExpressions
Imports MEnums
Imports System.IO
Imports System.Xml


''' <summary>
''' Holds no settings of its own. Every value it reads is written into the GPConfig given to the
''' constructor, and the only state it keeps is the running error count.
''' </summary>
Class GPReaderConfig
    ''' <summary>
    ''' Raised once for each problem found, always through Show_ErrorMessage, so every message
    ''' carries the "CONFIG: " prefix. Handlers must be attached before ReadConfigXML is called,
    ''' because the messages are raised during that call.
    ''' </summary>
    Friend Event ErrorMessage(ByVal strMessage As String)
    ''' <summary>
    ''' Raised once, when the licence matches the configured charity. It is informational and does
    ''' not add to CountError.
    ''' </summary>
    Friend Event TimedMessage(ByVal strMessage As String)

    ''' <summary>
    ''' Tells ParseColumnOrder and ParseColumnHeader which GPConfig header list a ColumnOrder
    ''' section feeds, and which text values are accepted for its columns. Unspecified is never
    ''' passed by the code here.
    ''' </summary>
    Private Enum EColumnHeaderType
        Unspecified = 0
        DonationFile = 1
        OtherIncomeFile = 2
        ConnectedCharity = 3
        SmallDonations = 4
        Overclaim = 5
    End Enum

    ''' <summary>
    ''' The configuration object that every Parse routine fills in place and that CrossValidate and
    ''' the licence checks read back. It is the same instance that ObjectConfig returns.
    ''' </summary>
    Private mobjConfig As GPConfig
    ''' <summary>
    ''' Incremented only by Show_ErrorMessage and never reset, so a second ReadConfigXML call on the
    ''' same reader adds to the earlier total.
    ''' </summary>
    Private mintErrorCount As Integer = 0


    ''' <summary>
    ''' Keeps a reference to the caller's GPConfig. Values already in it stay in place unless the
    ''' file supplies a replacement, because parsing only assigns the settings that appear in the
    ''' file.
    ''' </summary>
    Sub New(ByVal objConfig As GPConfig)
        Me.mobjConfig = objConfig
    End Sub


    ''' <summary>
    ''' The only public step. Callers attach the events, call this method, and then check
    ''' CountError. A missing file gives one error and leaves the config untouched. Any exception
    ''' thrown while loading, parsing or cross-validating becomes a single error and ends the
    ''' remaining steps.
    ''' </summary>
    Friend Sub ReadConfigXML()
        'Read the config file specified in the settings, or TorvaRaConfig.xml
        'in the folder of the executable

        Dim strFilename As String
        ' Only Nothing selects the default file beside the executable. Any other value, including
        ' a relative path, is passed to File.Exists and XmlDocument.Load unchanged, so it resolves
        ' against the current directory.
        strFilename = mobjConfig.FilenameConfig
        If strFilename Is Nothing Then
            Dim strPath As String
            Dim intPos As Integer
            Dim strDefaultName As String = "TorvaRaConfig.xml"

            'Probably first time
            strPath = ExecutablePath
            ' Strips the executable name while keeping the final backslash. For example,
            ' "C:\Tools\TorvaRa.exe" becomes "C:\Tools\TorvaRaConfig.xml".
            intPos = strPath.LastIndexOf("\"c)
            strFilename = strPath.Substring(0, intPos + 1) & strDefaultName
        End If


        'Check that it exists, give a nice error message if not
        If Not File.Exists(strFilename) Then
            ' Reports the full path that was tried, so the user can see whether the default name
            ' beside the executable or the configured name was used.
            Call Show_ErrorMessage(String.Format("The file [{0}] could not be found", strFilename))
            Exit Sub
        End If

        'Load XML
        Dim xDoc As New XmlDocument
        ' Load, ParseConfigXML and CrossValidate share one Try. A malformed file therefore never
        ' reaches the parse, and an exception thrown partway through parsing, such as an integer
        ' overflow in ParseInteger, skips CrossValidate.
        Try
            xDoc.Load(strFilename)
            Call ParseConfigXML(xDoc)

            'Check the stuff makes sense in the entirety
            Call CrossValidate()
        Catch ex As Exception
            ' Only the exception text is passed on, prefixed with "CONFIG: " by Show_ErrorMessage.
            Call Show_ErrorMessage(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Walks only the top-level nodes of the document, so the XML declaration and top-level
    ''' comments are passed over silently. Sections may repeat: scalar settings take the last value
    ''' read, while column headers build up through the AddHeader calls.
    ''' </summary>
    Private Sub ParseConfigXML(ByVal xDoc As XmlDocument)
        'Reads the Document. The document element must be called "Config".
        'The individual application elements can be in any order.
        'Attributes are ignored.

        Dim nodChild As XmlNode
        ' Set only when a top-level element named Config is found. The name match is
        ' case-sensitive, so "config" would not count.
        Dim boolConfignode As Boolean = False


        ' Any top-level node other than Config is skipped without a message. If two Config
        ' elements appear, both are parsed in document order.
        For Each nodChild In xDoc.ChildNodes
            Select Case nodChild.Name
                Case "Config"
                    boolConfignode = True
                    ' Each section name is matched exactly and case-sensitively. An unknown name
                    ' is reported and skipped, and the remaining sections are still read.
                    For Each node As XmlNode In nodChild.ChildNodes
                        Select Case node.Name

                            'These app configurations being read
                            Case "Gateway" : Call ParseConfigGateway(node)
                            Case "Proxy" : Call ParseConfigProxy(node)
                            Case "Schema" : Call ParseSchema(node)
                            Case "Charity" : Call ParseConfigCharity(node)
                            Case "DonorFileFormat" : Call ParseConfigDonorFile(node)
                            Case "OtherIncomeFormat" : Call ParseConfigOtherIncomeFile(node)
                            Case "SmallDonationsFormat" : Call ParseConfigSmallDonationsFile(node)
                            Case "ConnectedCharityFormat" : Call ParseConfigConnectedCharityFile(node)
                            Case "OverclaimFormat" : Call ParseConfigOverclaimFile(node)

                            Case "TorvaRa" : Call ParseConfigTorvaRa(node)

                            Case "#comment"
                                'Not interested in comments

                            Case Else
                                ' Names the node as parent/child, for example "Config/Gatway" for
                                ' a misspelt section.
                                Call Show_ErrorMessage(String.Format("The config node [{0}/{1}] is not expected", node.ParentNode.Name, node.Name))
                        End Select
                    Next

            End Select
        Next

        ' The licence checks below run only after every child of Config has been read. The file
        ' may list Charity before or after TorvaRa, and Gateway before or after either, so
        ' CharityNumber and TypeOfGatewayEndpoint are only reliable at this point.
        If Not boolConfignode Then
            ' Stops before the licence checks. ReadConfigXML still runs CrossValidate afterwards,
            ' which then reports each required setting as missing.
            Call Show_ErrorMessage("The configuration file must start with 'Config' as the first node")
            Exit Sub

        Else
            ' Exactly one branch runs. With no licence, or a trial licence, only a Live endpoint
            ' is an error. A full licence whose CharityNumber does not equal the configured one is
            ' reported, and this includes the case where ParseCharityRef left CharityNumber as
            ' Nothing. Only a matching full licence raises the TimedMessage.
            With mobjConfig
                ' The licence is Nothing when the TorvaRa section had no Licence node or when
                ' ParseLicence threw. A placeholder cLicence built from Nothing is stored, so
                ' later code can read ObjectLicence without checking for Nothing.
                If .ObjectLicence Is Nothing Then
                    .ObjectLicence = New cLicence(Nothing)
                    If .TypeOfGatewayEndpoint = EGatewayEndpointType.LiveGateway Then
                        Call Show_ErrorMessage("The Licence is a trial one so submissions cannot be made to the live Gateway")
                    End If

                ' A trial licence gets the same Live-endpoint check as a missing one. For Test,
                ' Local or an unset endpoint, nothing is reported.
                ElseIf .ObjectLicence.IsTrial Then
                    If .TypeOfGatewayEndpoint = EGatewayEndpointType.LiveGateway Then
                        Call Show_ErrorMessage("The Licence is a trial one so submissions cannot be made to the live Gateway")
                    End If

                ElseIf Not .ObjectLicence.CharityNumber.Equals(.CharityNumber) Then
                    'This is a licence for another charity
                    Call Show_ErrorMessage(String.Format("The licence is for charity reference '{0}', but this is charity '{1}'",
                                                         .ObjectLicence.CharityNumber, .CharityNumber))
                Else
                    'Fully licenced, that's nice
                    RaiseEvent TimedMessage(String.Format("Fully licenced version [{0}] for Charity Reference [{1}]", .ObjectLicence.TextVersion, .ObjectLicence.CharityNumber))
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Fills the Gateway credentials and submission settings. A value that fails its helper is
    ''' still assigned, as the helper's fallback: Unspecified for the endpoint, False for the flag,
    ''' -1 for the poll count and Nothing for the folder.
    ''' </summary>
    Private Sub ParseConfigGateway(ByVal nodGateway As XmlNode)
        'Section for parsing the config settings under Gateway
        For Each nodChild As XmlNode In nodGateway.ChildNodes
            Select Case nodChild.Name
                Case "UserID"                : mobjConfig.GatewayUserID = nodChild.InnerText
                Case "Password"              : mobjConfig.GatewayPassword = nodChild.InnerText
                ' The endpoint read here decides which credentials CrossValidate demands and
                ' whether the licence checks in ParseConfigXML report a trial licence.
                Case "EndPoint"              : mobjConfig.TypeOfGatewayEndpoint = ParseEndpointType(nodChild)
                Case "CompressSubmission"    : mobjConfig.IsGatewayCompress = ParseYN(nodChild)
                ' A non-numeric value is stored as -1 after its error has been reported.
                Case "MaxSubmissionPoll"     : mobjConfig.GatewayCountMaxPoll = ParseInteger(nodChild)
                ' A folder that does not exist is stored as Nothing, which CrossValidate then also
                ' reports as "no output folder".
                Case "OutputFolder"          : mobjConfig.GatewayFolderOutput = ParseFolder(nodChild)

                Case "#comment"
                    'Not interested in comments
                Case Else
                    Call Show_ErrorMessage(String.Format("The config node [{0}/{1}] is not expected", nodChild.ParentNode.Name, nodChild.Name))
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Reads the proxy settings without checking them against one another. The URL is only required
    ''' by CrossValidate when UseProxy is Y. Text values are stored exactly as written, without
    ''' trimming.
    ''' </summary>
    Private Sub ParseConfigProxy(ByVal nodProxy As XmlNode)
        'Section for parsing the config settings under proxy
        For Each nodChild As XmlNode In nodProxy.ChildNodes
            Select Case nodChild.Name
                ' Only "Y" or "N" in any letter case is accepted. Anything else is reported and
                ' stored as False, which turns the proxy off.
                Case "UseProxy"        : mobjConfig.IsUseProxy = ParseYN(nodChild)
                Case "URL"             : mobjConfig.ProxyURL = nodChild.InnerText
                Case "UserName"        : mobjConfig.ProxyUsername = nodChild.InnerText
                Case "Domain"          : mobjConfig.ProxyDomain = nodChild.InnerText
                Case "Password"        : mobjConfig.ProxyPassword = nodChild.InnerText

                Case "#comment"
                    'Not interested in comments
                Case Else
                    Call Show_ErrorMessage(String.Format("The config node [{0}/{1}] is not expected", nodChild.ParentNode.Name, nodChild.Name))
            End Select
        Next
    End Sub

    ''' <summary>
    ''' This section has no "#comment" case, so an XML comment placed under Schema is reported as an
    ''' unexpected node just like an unknown element.
    ''' </summary>
    Private Sub ParseSchema(ByVal nodSchema As XmlNode)
        'Section for parsing the config settings under schema

        For Each nodChild As XmlNode In nodSchema.ChildNodes
            Select Case nodChild.Name
                Case "Version" : mobjConfig.TypeOfSchemaVersion = ParseSchemaVersion(nodChild)
                Case Else
                    Call Show_ErrorMessage(String.Format("The config node [{0}/{1}] is not expected", nodChild.ParentNode.Name, nodChild.Name))
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Each text field goes through ParseAlphaNumeric with its own length limit, for example 160
    ''' for names, 20 for the regulator number and 30 for the phone. A value that fails is stored as
    ''' Nothing, and CrossValidate later reports it as missing.
    ''' </summary>
    Private Sub ParseConfigCharity(ByVal nodCharity As XmlNode)
        'Section for parsing the config settings under Charity
        For Each nodChild As XmlNode In nodCharity.ChildNodes
            Select Case nodChild.Name
                Case "Name"                : mobjConfig.CharityName = ParseAlphaNumeric(nodChild, 160)
                ' Stores the trimmed, upper-cased reference. The licence comparison in
                ' ParseConfigXML compares this stored form with the licence's charity number.
                Case "Reference"           : mobjConfig.CharityNumber = ParseCharityRef(nodChild)
                Case "Regulator"           : mobjConfig.TypeOfRegulator = ParseRegulator(nodChild)
                Case "RegulatorOther"      : mobjConfig.RegulatorOtherName = ParseAlphaNumeric(nodChild, 160)
                Case "RegulatorNumber"     : mobjConfig.RegulatorNumberText = ParseAlphaNumeric(nodChild, 20)
                Case "Administrator"       : mobjConfig.TypeOfManager = ParseManagerType(nodChild)

                ' The authorised official's parts are children of this element rather than plain
                ' text, so this case loops over them. Each part is limited to 4, 35 or 35
                ' characters.
                Case "AuthorisedOfficial"
                    'These need to be treated individually
                    For Each nodManager As XmlNode In nodChild.ChildNodes
                        Select Case nodManager.Name
                            Case "Title"      : mobjConfig.AuthOffTitle = ParseAlphaNumeric(nodManager, 4)
                            Case "Forename"   : mobjConfig.AuthOffForename = ParseAlphaNumeric(nodManager, 35)
                            Case "Surname"    : mobjConfig.AuthOffSurname = ParseAlphaNumeric(nodManager, 35)

                            Case "#comment"
                                'Not interested in comments

                            Case Else
                                Call Show_ErrorMessage(
                                        String.Format("The config node [{0}/{1}] is not expected", nodManager.ParentNode.Name, nodManager.Name))
                        End Select
                    Next

                ' The trustee name is read whatever Administrator says. CrossValidate only
                ' requires it when the administrator type is Trustee.
                Case "TrusteeName"         : mobjConfig.TrusteeName = ParseAlphaNumeric(nodChild, 160)
                Case "Phone"               : mobjConfig.PhoneText = ParseAlphaNumeric(nodChild, 30)
                ' Stores the cleansed postcode returned by IsValidCleansePostcode rather than the
                ' raw text, or Nothing if it was rejected.
                Case "PostCode"            : mobjConfig.AddressPostcode = ParsePostcode(nodChild)

                Case "#comment"
                    'Not interested in comments

                Case Else
                    Call Show_ErrorMessage(String.Format("The config node [{0}/{1}] is not expected", nodChild.ParentNode.Name, nodChild.Name))
            End Select
        Next
    End Sub


    ''' <summary>
    ''' Configures the donation extract: its column order, whether the first row is a header, and an
    ''' optional upper limit on a single donation.
    ''' </summary>
    Private Sub ParseConfigDonorFile(ByVal nodDonorFileFormat As XmlNode)
        'Reads the config settings for the donor file

        For Each nodChild As XmlNode In nodDonorFileFormat.ChildNodes
            Select Case nodChild.Name
                ' Col entries are appended in file order, so the order of the Col elements defines
                ' the column positions.
                Case "ColumnOrder"                  : ParseColumnOrder(nodChild, EColumnHeaderType.DonationFile)
                Case "IsFirstRowHeader"             : mobjConfig.IsFirstRowHeaderDonation = ParseYN(nodChild)
                ' An empty or zero value is stored as Double.MaxValue, which means no limit. A
                ' negative value is reported and stored as 0, and non-numeric text is stored as
                ' -1.
                Case "MaximumDonation"              : mobjConfig.AmountMaximumDonation = ParsePositiveDouble(nodChild)

                Case "#comment"
                    'Not interested in comments

                Case Else
                    Call Show_ErrorMessage(String.Format("The config node [{0}/{1}] is not expected", nodChild.ParentNode.Name, nodChild.Name))
            End Select
        Next
    End Sub

    Private Sub ParseConfigOtherIncomeFile(ByVal nodOtherIncomeFileFormat As XmlNode)
        'Reads the config settings for the other income file

        For Each nodChild As XmlNode In nodOtherIncomeFileFormat.ChildNodes
            Select Case nodChild.Name
                Case "ColumnOrder"          : ParseColumnOrder(nodChild, EColumnHeaderType.OtherIncomeFile)
                Case "IsFirstRowHeader"      : mobjConfig.IsFirstRowHeaderOtherIncome = ParseYN(nodChild)

                Case "#comment"
                    'Not interested in comments
                Case Else
                    Call Show_ErrorMessage(String.Format("The config node [{0}/{1}] is not expected", nodChild.ParentNode.Name, nodChild.Name))
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Same pattern as the other file formats, with an extra GASDSLimit amount that is checked here
    ''' rather than by a shared helper.
    ''' </summary>
    Private Sub ParseConfigSmallDonationsFile(ByVal nodSmallDonationsFormat As XmlNode)
        'Reads the config settings for the small donations file

        For Each nodChild As XmlNode In nodSmallDonationsFormat.ChildNodes
            Select Case nodChild.Name
                Case "ColumnOrder"             : ParseColumnOrder(nodChild, EColumnHeaderType.SmallDonations)
                Case "IsFirstRowHeader"        : mobjConfig.IsFirstRowHeaderSmallDonations = ParseYN(nodChild)
                ' The limit is parsed inline with CDec into a Decimal instead of using
                ' ParsePositiveDouble, so zero is kept as zero rather than becoming a maximum.
                Case "GASDSLimit"
                    Dim strValue As String = nodChild.InnerText
                    ' Non-numeric text leaves AmountGASDSLimit at whatever value it already had.
                    If Not IsNumeric(strValue) Then
                        Call Show_ErrorMessage(String.Format("The GASDSLimit given of [{0}] is not a number", strValue))
                    Else
                        ' IsNumeric has already accepted the text, so CDec converts it. For
                        ' example, "2000" is stored as 2000.
                        mobjConfig.AmountGASDSLimit = CDec(strValue)
                        ' The negative value stays stored alongside its error. For example, "-5"
                        ' leaves AmountGASDSLimit at -5 and adds one to CountError.
                        If mobjConfig.AmountGASDSLimit < 0 Then Call Show_ErrorMessage(String.Format("The GASDSLimit given of [{0}] is negative", strValue))
                    End If

                Case "#comment"
                    'Not interested in comments

                Case Else
                    Call Show_ErrorMessage(String.Format("The config node [{0}/{1}] is not expected", nodChild.ParentNode.Name, nodChild.Name))
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Configures the connected charity extract in the same way as the other file formats, with its
    ''' own header list.
    ''' </summary>
    Private Sub ParseConfigConnectedCharityFile(ByVal nodConnectedCharityFormat As XmlNode)
        'Reads the config settings for the connected charity file

        For Each nodChild As XmlNode In nodConnectedCharityFormat.ChildNodes
            Select Case nodChild.Name
                Case "ColumnOrder"          : ParseColumnOrder(nodChild, EColumnHeaderType.ConnectedCharity)
                Case "IsFirstRowHeader"      : mobjConfig.IsFirstRowHeaderConnectedCharity = ParseYN(nodChild)

                Case "#comment"
                    'Not interested in comments

                Case Else
                    Call Show_ErrorMessage(String.Format("The config node [{0}/{1}] is not expected", nodChild.ParentNode.Name, nodChild.Name))
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Configures the overclaim extract in the same way as the other file formats, with its own
    ''' header list.
    ''' </summary>
    Private Sub ParseConfigOverclaimFile(ByVal nodOverclaimFormat As XmlNode)
        'Reads the config settings for the overclaim file

        For Each nodChild As XmlNode In nodOverclaimFormat.ChildNodes
            Select Case nodChild.Name
                Case "ColumnOrder"          : ParseColumnOrder(nodChild, EColumnHeaderType.Overclaim)
                Case "IsFirstRowHeader"      : mobjConfig.IsFirstRowHeaderOverclaim = ParseYN(nodChild)

                Case "#comment"
                    'Not interested in comments

                Case Else
                    Call Show_ErrorMessage(String.Format("The config node [{0}/{1}] is not expected", nodChild.ParentNode.Name, nodChild.Name))
            End Select
        Next
    End Sub


    ''' <summary>
    ''' Application-level settings. The Licence read here is the one ParseConfigXML checks once
    ''' every section has been read.
    ''' </summary>
    Private Sub ParseConfigTorvaRa(ByVal nodTorvaRa As XmlNode)
        'Section for parsing the config settings under TorvaRa
        For Each nodChild As XmlNode In nodTorvaRa.ChildNodes
            Select Case nodChild.Name
                Case "DebugFolder"
                    ' Length is used as a Boolean, so any non-empty text counts, including a
                    ' single space. Empty text leaves FolderDebug unchanged, without a folder
                    ' check or an error.
                    If nodChild.InnerText.Length Then
                        'Leave it blank in the config file if no debug
                        mobjConfig.FolderDebug = ParseFolder(nodChild)
                    End If
                ' ParseLicence returns the licence object even when it is invalid or for the wrong
                ' version. It returns Nothing only when constructing it threw.
                Case "Licence"    : mobjConfig.ObjectLicence = ParseLicence(nodChild)

                Case "#comment"
                    'Not interested in comments
                Case Else
                    Call Show_ErrorMessage(String.Format("The config node [{0}/{1}] is not expected", nodChild.ParentNode.Name, nodChild.Name))
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Returns a full path with no trailing separator, or Nothing after reporting an error, so
    ''' callers can store the result directly.
    ''' </summary>
    Private Function ParseFolder(ByVal nodNode As XmlNode) As String
        'Makes sure the folder exists and returns the full path name
        Dim strPath As String
        Try
            ' A relative value resolves against the current directory. For example, "Out\" with
            ' current directory C:\Work becomes "C:\Work\Out\" here and "C:\Work\Out" after
            ' trimming. Empty text or invalid path characters throw and are handled by the Catch.
            strPath = Path.GetFullPath(nodNode.InnerText)
            ' Only one trailing separator is removed, so stored folders consistently lack the
            ' final backslash.
            If strPath.EndsWith(Path.DirectorySeparatorChar) Then
                'Ensure there's no trailing \
                strPath = strPath.Substring(0, strPath.Length - 1)
            End If
            ' A path that resolves but does not exist is reported here, not in the Catch.
            If Directory.Exists(strPath) Then
                'OK
                Return strPath

            Else
                Dim strExtra As String = String.Format("The folder [{0}] does not exist in config node [{1}/{2}]", nodNode.InnerText, nodNode.ParentNode.Name, nodNode.Name)
                ' The full path is added only when it differs from the raw text. For a relative
                ' entry such as "Out" the message shows both forms, while an absolute entry
                ' written exactly as resolved shows once.
                If strPath.Length Then
                    If strPath <> nodNode.InnerText Then
                        strExtra &= String.Format(" (full path {0})", strPath)
                    End If
                End If

                Call Show_ErrorMessage(strExtra)
                Return Nothing
            End If

        Catch ex As Exception
            ' Reached when GetFullPath throws. The message is the same as for a missing folder but
            ' never includes a full path.
            Call Show_ErrorMessage(String.Format("The folder [{0}] does not exist in config node [{1}/{2}]", nodNode.InnerText, nodNode.ParentNode.Name, nodNode.Name))
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Accepts only Col children, passing each to ParseColumnHeader with the file type so that it
    ''' lands in the right header list.
    ''' </summary>
    Private Sub ParseColumnOrder(ByVal nodColumnOrder As XmlNode, ByVal enmColumnHeaderType As EColumnHeaderType)
        'Parses the information held under the ColumnHeader

        For Each nodChild As XmlNode In nodColumnOrder
            ' Unlike the value parsers, element names here are matched case-sensitively, so "col"
            ' is reported as unexpected.
            Select Case nodChild.Name
                Case "Col"
                    Call ParseColumnHeader(nodChild, enmColumnHeaderType)

                Case "#comment"
                    'Not interested in comments

                Case Else
                    Call Show_ErrorMessage(String.Format("The config node [{0}/{1}] is not expected", nodChild.ParentNode.Name, nodChild.Name))
            End Select
        Next

    End Sub


    ''' <summary>
    ''' Converts one Col's text into that file type's header enum and appends it to the matching
    ''' GPConfig list. Unrecognised text is reported by the parse function, and a value the list
    ''' rejects as a duplicate is reported here.
    ''' </summary>
    Private Sub ParseColumnHeader(ByVal nodCol As XmlNode, ByVal enmColumnHeaderType As EColumnHeaderType)
        'Single column. The column type is the text of the node
        Select Case enmColumnHeaderType
            Case EColumnHeaderType.DonationFile
                Dim enmDonations As GPConfig.EHeaderDonations = ParseColumnHeaderValueDonation(nodCol)
                ' The enum is tested as a Boolean, so a zero value is never added. An unrecognised
                ' value has already been reported by the parse function, so nothing more is
                ' reported for it here.
                If enmDonations Then
                    ' AddHeaderDonations reports a rejected value by returning False. Whether a
                    ' repeated value is rejected is decided inside GPConfig, and this code only
                    ' reports it.
                    If Not mobjConfig.AddHeaderDonations(enmDonations) Then Call MessageIsDuplicateCol(nodCol)
                End If

            Case EColumnHeaderType.OtherIncomeFile
                Dim enmOtherIncome As GPConfig.EHeaderOtherIncome = ParseColumnHeaderValueOtherIncome(nodCol)
                If enmOtherIncome Then
                    If Not mobjConfig.AddHeaderOtherIncome(enmOtherIncome) Then Call MessageIsDuplicateCol(nodCol)
                End If

            Case EColumnHeaderType.SmallDonations
                Dim enmGASDS As GPConfig.EHeaderSmallDonations = ParseColumnHeaderValueGASDS(nodCol)
                If enmGASDS Then
                    If Not mobjConfig.AddHeaderGASDS(enmGASDS) Then Call MessageIsDuplicateCol(nodCol)
                End If

            Case EColumnHeaderType.ConnectedCharity
                Dim enmConnectedCharity As GPConfig.EHeaderConnectedCharities = ParseColumnHeaderValueConnectedCharity(nodCol)
                If enmConnectedCharity Then
                    If Not mobjConfig.AddHeaderConnectedCharity(enmConnectedCharity) Then Call MessageIsDuplicateCol(nodCol)
                End If

            Case EColumnHeaderType.Overclaim
                Dim enmOverclaim As GPConfig.EHeaderOverclaim = ParseColumnHeaderOverclaim(nodCol)
                If enmOverclaim Then
                    If Not mobjConfig.AddHeaderOverclaim(enmOverclaim) Then Call MessageIsDuplicateCol(nodCol)
                End If

        End Select
    End Sub

    ''' <summary>
    ''' The path spans three levels, for example "DonorFileFormat/ColumnOrder/Col", and the message
    ''' ends with the raw text of the Col.
    ''' </summary>
    Private Sub MessageIsDuplicateCol(ByVal nodCol As XmlNode)
        Call Show_ErrorMessage(String.Format("The config node [{0}/{1}/{2}] is duplicate value '{3}'",
                                             nodCol.ParentNode.ParentNode.Name, nodCol.ParentNode.Name, nodCol.Name, nodCol.InnerText))
    End Sub

    ''' <summary>
    ''' Text is trimmed and upper-cased before matching, so " amount " selects Amount. Ignore marks
    ''' a column that is present in the file but not used.
    ''' </summary>
    Private Function ParseColumnHeaderValueDonation(ByVal nodCol As XmlNode) As GPConfig.EHeaderDonations
        'Reads the content of a column header
        Select Case nodCol.InnerText.Trim.ToUpper
            ' Each accepted word maps to the GPConfig header of the same name. Any other text
            ' returns Unspecified.
            Case "TITLE"         : Return GPConfig.EHeaderDonations.Title
            Case "FORENAME"      : Return GPConfig.EHeaderDonations.Forename
            Case "SURNAME"       : Return GPConfig.EHeaderDonations.Surname
            Case "HOUSENUM"      : Return GPConfig.EHeaderDonations.HouseNum
            Case "ADDRESS"       : Return GPConfig.EHeaderDonations.Address
            Case "POSTCODE"      : Return GPConfig.EHeaderDonations.PostCode
            Case "ISOVERSEAS"    : Return GPConfig.EHeaderDonations.IsOverseas
            Case "GIFTDATE"      : Return GPConfig.EHeaderDonations.GiftDate
            Case "AMOUNT"        : Return GPConfig.EHeaderDonations.Amount
            Case "ISSPONSORED"   : Return GPConfig.EHeaderDonations.IsSponsored
            Case "IGNORE"        : Return GPConfig.EHeaderDonations.Ignore

            ' This compares the Col's text, not a node name, so a Col whose text is "#comment"
            ' returns Unspecified without a message.
            Case "#comment"
                'Not interested in comments
            Case Else
                MessageUnexpectedColValue(nodCol)
        End Select
        ' Reached for the "#comment" text and after an unexpected value has been reported, so
        ' ParseColumnHeader receives Unspecified in both cases.
        Return GPConfig.EHeaderDonations.Unspecified
    End Function

    ''' <summary>
    ''' Same matching rules as the donation version: trimmed, case-insensitive, with Ignore allowed
    ''' and Unspecified returned for anything else.
    ''' </summary>
    Private Function ParseColumnHeaderValueOtherIncome(ByVal nodCol As XmlNode) As GPConfig.EHeaderOtherIncome
        'Reads the content of a column header
        Select Case nodCol.InnerText.Trim.ToUpper
            Case "PAYER"         : Return GPConfig.EHeaderOtherIncome.Payer
            Case "INCOMEDATE"    : Return GPConfig.EHeaderOtherIncome.IncomeDate
            Case "GROSSAMOUNT"   : Return GPConfig.EHeaderOtherIncome.GrossAmount
            Case "TAXDEDUCTED"   : Return GPConfig.EHeaderOtherIncome.TaxDeducted
            Case "IGNORE"        : Return GPConfig.EHeaderOtherIncome.Ignore

            Case "#comment"
                'Not interested in comments
            Case Else
                MessageUnexpectedColValue(nodCol)
        End Select
        Return GPConfig.EHeaderOtherIncome.Unspecified
    End Function

    ''' <summary>
    ''' Maps the small-donations column names. These are the five kinds, besides Ignore, that
    ''' CheckHeaderColumnGASDS later requires.
    ''' </summary>
    Private Function ParseColumnHeaderValueGASDS(ByVal nodCol As XmlNode) As GPConfig.EHeaderSmallDonations
        'Reads the content of a column header
        Select Case nodCol.InnerText.Trim.ToUpper
            Case "BUILDINGNAME"        : Return GPConfig.EHeaderSmallDonations.BuildingName
            Case "ADDRESSFIRSTLINE"    : Return GPConfig.EHeaderSmallDonations.AddressFirstLine
            Case "POSTCODE"            : Return GPConfig.EHeaderSmallDonations.Postcode
            Case "DONATIONSTOTAL"      : Return GPConfig.EHeaderSmallDonations.DonationsTotal
            Case "DONATIONSENDDATE"    : Return GPConfig.EHeaderSmallDonations.DonationsEndDate
            Case "IGNORE"              : Return GPConfig.EHeaderSmallDonations.Ignore

            Case "#comment"
                'Not interested in comments
            Case Else
                MessageUnexpectedColValue(nodCol)
        End Select
        Return GPConfig.EHeaderSmallDonations.Unspecified
    End Function

    ''' <summary>
    ''' Maps the connected charity columns. Only the name and reference columns, plus Ignore, are
    ''' accepted.
    ''' </summary>
    Private Function ParseColumnHeaderValueConnectedCharity(ByVal nodCol As XmlNode) As GPConfig.EHeaderConnectedCharities
        'Reads the content of a column header
        Select Case nodCol.InnerText.Trim.ToUpper
            Case "CHARITYNAME"             : Return GPConfig.EHeaderConnectedCharities.CharityName
            Case "CHARITYHMRCREFERENCE"    : Return GPConfig.EHeaderConnectedCharities.CharityHMRCReference
            Case "IGNORE"                  : Return GPConfig.EHeaderConnectedCharities.Ignore

            Case "#comment"
                'Not interested in comments
            Case Else
                MessageUnexpectedColValue(nodCol)
        End Select
        Return GPConfig.EHeaderConnectedCharities.Unspecified
    End Function
    ''' <summary>
    ''' Maps the overclaim columns. The three non-Ignore kinds are all required by
    ''' CheckHeaderColumnOverclaim.
    ''' </summary>
    Private Function ParseColumnHeaderOverclaim(ByVal nodCol As XmlNode) As GPConfig.EHeaderOverclaim
        'Reads the content of a column header
        Select Case nodCol.InnerText.Trim.ToUpper
            Case "MAINDONATIONOVERCLAIM"    : Return GPConfig.EHeaderOverclaim.MainDonationOverclaim
            Case "GASDSOVERCLAIM"           : Return GPConfig.EHeaderOverclaim.GASDSOverclaim
            Case "REASON"                   : Return GPConfig.EHeaderOverclaim.Reason
            Case "IGNORE"                   : Return GPConfig.EHeaderOverclaim.Ignore

            Case "#comment"
                'Not interested in comments
            Case Else
                MessageUnexpectedColValue(nodCol)
        End Select
        Return GPConfig.EHeaderOverclaim.Unspecified
    End Function

    ''' <summary>
    ''' Uses the same three-level path as MessageIsDuplicateCol, for example
    ''' "OverclaimFormat/ColumnOrder/Col", followed by the raw text.
    ''' </summary>
    Private Sub MessageUnexpectedColValue(ByVal nodCol As XmlNode)
        Call Show_ErrorMessage(String.Format("The config node [{0}/{1}/{2}] has unexpected value {3}",
                                             nodCol.ParentNode.ParentNode.Name, nodCol.ParentNode.Name, nodCol.Name, nodCol.InnerText))
    End Sub

    ''' <summary>
    ''' Returns False for anything other than Y or N after reporting it, so a bad value quietly
    ''' turns the setting off.
    ''' </summary>
    Private Function ParseYN(ByVal nodNode As XmlNode) As Boolean
        ' Upper-cased but not trimmed, so "y" is accepted while " Y" is rejected.
        Select Case nodNode.InnerText.ToUpper
            Case "Y" : Return True
            Case "N" : Return False
            Case Else
                Call Show_ErrorMessage(String.Format("The config node [{0}/{1}] must be 'Y' or 'N', not [{2}]", _
                                                     nodNode.ParentNode.Name, nodNode.Name, nodNode.InnerText))
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Returns -1 after reporting non-numeric text, so callers can tell a failure from any value
    ''' that parses.
    ''' </summary>
    Private Function ParseInteger(ByVal nodNode As XmlNode) As Integer
        ' IsNumeric accepts decimals and signs, so "12.7" passes this test.
        If IsNumeric(nodNode.InnerText) Then
            ' Val reads the number and CInt rounds half to even, so "12.7" gives 13 and "12.5"
            ' gives 12. Text that is numeric but beyond the Integer range makes CInt throw, which
            ' ReadConfigXML's Catch turns into one error that ends the parse.
            Return CInt(Val(nodNode.InnerText))
        Else
            Call Show_ErrorMessage(String.Format("The config node [{0}/{1}] must be an integer number, not [{2}]", _
                                                 nodNode.ParentNode.Name, nodNode.Name, nodNode.InnerText))
            ' -1 marks a failed parse rather than a real poll count.
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Gives three outcomes: a positive number is returned unchanged, an empty or zero value
    ''' returns Double.MaxValue to mean unlimited, and bad input returns -1 or 0 after an error.
    ''' </summary>
    Private Function ParsePositiveDouble(ByVal nodNode As XmlNode) As Double
        ' Empty text is let through on purpose, because Val("") is 0 and so maps to the unlimited
        ' case.
        If nodNode.InnerText.Length = 0 OrElse IsNumeric(nodNode.InnerText) Then
            Dim dblValue As Double
            dblValue = Val(nodNode.InnerText)
            ' For example, "250" returns 250, "0" returns Double.MaxValue, and "-3" reports an
            ' error and falls through to return 0.
            Select Case dblValue
                Case Is < 0
                    Call Show_ErrorMessage(String.Format("The config node [{0}/{1}] must be a positive number, not [{2}]", _
                                                         nodNode.ParentNode.Name, nodNode.Name, nodNode.InnerText))
                Case Is = 0
                    ' Double.MaxValue stands for no upper limit, so a comparison against it never
                    ' rejects an amount.
                    Return Double.MaxValue
                Case Is > 0
                    Return dblValue
            End Select
        Else
            Call Show_ErrorMessage(String.Format("The config node [{0}/{1}] must be a number, not [{2}]",
                                                  nodNode.ParentNode.Name, nodNode.Name, nodNode.InnerText))
            Return -1
        End If

        ' Reached only from the negative branch, after its error has been reported.
        Return 0
    End Function

    ''' <summary>
    ''' Matching is case-insensitive but not trimmed. Unspecified from a bad value skips both the
    ''' Live credential checks in CrossValidate and the live-licence warnings.
    ''' </summary>
    Private Function ParseEndpointType(ByVal nodNode As XmlNode) As EGatewayEndpointType
        Select Case nodNode.InnerText.ToUpper
            Case "TEST"  : Return EGatewayEndpointType.TestGateway
            Case "LIVE"  : Return EGatewayEndpointType.LiveGateway
            Case "LOCAL" : Return EGatewayEndpointType.LocalTestService
            Case Else
                Call Show_ErrorMessage(
                    String.Format("The config node [{0}/{1}] must be one of 'Test', 'Live' or 'Local', not [{2}]",
                                  nodNode.ParentNode.Name, nodNode.Name, nodNode.InnerText))
                Return EGatewayEndpointType.Unspecified
        End Select
    End Function

    ''' <summary>
    ''' "Auto" and empty text both leave the schema choice as Unspecified. Any other unknown text is
    ''' reported and also falls back to Unspecified, as its message says.
    ''' </summary>
    Private Function ParseSchemaVersion(ByVal nodNode As XmlNode) As ESchemaVersion
        'Auto means I select, otherwise go with what user says as to some
        'extent we're doing some beta/alpha testing of the V2 schema
        Select Case nodNode.InnerText.ToUpper
            ' Empty text matches here, so an empty Version element means Auto without any error.
            Case "AUTO", ""     : Return ESchemaVersion.Unspecified
            Case "VERSION1"     : Return ESchemaVersion.Version1_20130406
            Case "VERSION2"     : Return ESchemaVersion.Version2_20150406

            Case Else
                Call Show_ErrorMessage(
                    String.Format("The config node [{0}/{1}] must be one of 'Auto', 'Version1' or 'Version2', not [{2}]. 'Auto' has been selected.",
                                  nodNode.ParentNode.Name, nodNode.Name, nodNode.InnerText))
                Return ESchemaVersion.Unspecified
        End Select
    End Function

    ''' <summary>
    ''' Returns the regulator enum, or Unspecified after an error. CrossValidate then reports
    ''' Unspecified as "no Charity Regulator".
    ''' </summary>
    Private Function ParseRegulator(ByVal nodNode As XmlNode) As ERegulator
        Select Case nodNode.InnerText.ToUpper
            Case "CCEW"   : Return ERegulator.CCEW
            Case "CCNI"   : Return ERegulator.CCNI
            Case "OSCR"   : Return ERegulator.OSCR
            Case "NONE"   : Return ERegulator.None
            Case "OTHER" : Return ERegulator.Other
            Case Else
                Call Show_ErrorMessage(
                    String.Format("The config node [{0}/{1}] must be one of 'CCEW', 'CCNI', 'OSCR', 'Other' or 'None', not [{2}]",
                                  nodNode.ParentNode.Name, nodNode.Name, nodNode.InnerText))
                Return ERegulator.Unspecified
        End Select
    End Function

    ''' <summary>
    ''' Accepts either the one-letter or the full form, in any letter case. CrossValidate uses the
    ''' result to decide which name fields are required.
    ''' </summary>
    Private Function ParseManagerType(ByVal nodNode As XmlNode) As EManagerType
        Select Case nodNode.InnerText.ToUpper
            ' Both "A" and "AUTHOFFICIAL" select the authorised official, so CrossValidate then
            ' checks the Title, Forename and Surname fields.
            Case "A", "AUTHOFFICIAL"
                Return EManagerType.AuthorisedOfficial

            Case "T", "TRUSTEE"
                Return EManagerType.Trustee

            Case Else
                Call Show_ErrorMessage(
                    String.Format("The config node [{0}/{1}] must be 'AuthOfficial' or 'Trustee', not [{2}]",
                                  nodNode.ParentNode.Name, nodNode.Name, nodNode.InnerText))
                Return EManagerType.Unspecified
        End Select
    End Function

    ''' <summary>
    ''' Returns the normalised form or Nothing. For example, " ab12 " is checked and, if accepted,
    ''' stored as "AB12".
    ''' </summary>
    Private Function ParseCharityRef(ByVal nodNode As XmlNode) As String
        ' The value is normalised before validation, so IsValidCharityRef never sees surrounding
        ' spaces or lower case.
        Dim strValue As String = nodNode.InnerText.Trim.ToUpper
        If IsValidCharityRef(strValue) Then
            Return strValue
        Else
            Call Show_ErrorMessage(
                    String.Format("The config node [{0}/{1}] must be a valid charity reference, not [{2}]",
                                  nodNode.ParentNode.Name, nodNode.Name, nodNode.InnerText))
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns the trimmed text or Nothing. The whole decision is made by StartsAlphaNumeric with
    ''' the limit, and the branches below only choose the wording of the message.
    ''' </summary>
    Private Function ParseAlphaNumeric(ByVal nodNode As XmlNode, ByVal intMaxLen As Integer) As String
        Dim strValue As String = nodNode.InnerText.Trim
        ' The limit is passed in, so the same test covers length and content. For example, a
        ' 40-character surname against the limit of 35 fails here.
        If StartsAlphaNumeric(strValue, intMaxLen) Then
            Return strValue
        Else
            ' The length test uses the trimmed text, but the message reports the untrimmed
            ' InnerText length, so padded values show a larger count than the one compared.
            If strValue.Length > intMaxLen Then
                Call Show_ErrorMessage(String.Format("The config node [{0}/{1}] is too long ({2} characters). The limit is {3}.",
                                                     nodNode.ParentNode.Name, nodNode.Name, nodNode.InnerText.Length, intMaxLen))
            Else
                Call Show_ErrorMessage(
                    String.Format("The config node [{0}/{1}] contains illegal characters",
                                  nodNode.ParentNode.Name, nodNode.Name))
            End If
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns the postcode in the form IsValidCleansePostcode produced, so the stored value can
    ''' differ from the text in the file.
    ''' </summary>
    Private Function ParsePostcode(ByVal nodNode As XmlNode) As String
        Dim strCleanPostcode As String = Nothing
        ' strCleanPostcode is filled by the call only when validation succeeds. It starts as
        ' Nothing so that a failed call cannot leave a stale value behind.
        If IsValidCleansePostcode(nodNode.InnerText, strCleanPostcode) Then
            Return strCleanPostcode
        Else
            Call Show_ErrorMessage(
                String.Format("The config node [{0}/{1}] value ='{2}' is not a valid postcode",
                              nodNode.ParentNode.Name, nodNode.Name, nodNode.InnerText))
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns a cLicence whenever construction succeeds, even one found invalid or marked invalid
    ''' here. The caller can therefore still read IsTrial and CharityNumber from it. Nothing is
    ''' returned only if an exception is thrown.
    ''' </summary>
    Private Function ParseLicence(ByVal nodNode As XmlNode) As cLicence
        Dim strLicence As String = nodNode.InnerText.Trim

        Try
            Dim objLicence As New cLicence(strLicence)
            ' An invalid licence is reported but is not replaced with Nothing.
            If Not objLicence.IsValid Then
                Call Show_ErrorMessage(
                    String.Format("The config node [{0}/{1}] is not a valid licence",
                                  nodNode.ParentNode.Name, nodNode.Name))

            ElseIf Not objLicence.IsTrial Then
                ' Only full licences are checked against this program's version. Trial licences
                ' skip the check entirely.
                Dim enmTypeOfValidity As ELicenceValidity = TypeOfLicenceVersionValidity(ESoftwareType.TorvaRa, objLicence.TextVersion)
                Select Case enmTypeOfValidity
                    Case ELicenceValidity.IsWrongSoftware
                        objLicence.SetInvalid()
                        ' The text of TextVersion before its first "/" is used to name the
                        ' software the licence is actually for.
                        Dim Xs() As String = objLicence.TextVersion.Split("/"c)
                        Call Show_ErrorMessage(
                            String.Format("The config node [{0}/{1}] is not a licence for TorvaRa, it is a licence for {2}",
                                          nodNode.ParentNode.Name, nodNode.Name,
                                          Xs(0)))

                    Case ELicenceValidity.IsOlder
                        objLicence.SetInvalid()
                        Call Show_ErrorMessage(
                            String.Format("The config node [{0}/{1}] is a licence for an older version of TorvaRa. Please use the website to obtain an updated licence.",
                                          nodNode.ParentNode.Name, nodNode.Name))

                    Case ELicenceValidity.IsNewer
                        objLicence.SetInvalid()
                        Call Show_ErrorMessage(
                            String.Format("The config node [{0}/{1}] is a licence for newer version of TorvaRa.",
                                          nodNode.ParentNode.Name, nodNode.Name))
                End Select
            End If

            ' Returned in every non-throwing case, including after SetInvalid, so the checks in
            ' ParseConfigXML see the same object that was reported on here.
            Return objLicence

        Catch ex As Exception
            Call Show_ErrorMessage(
                String.Format("The config node [{0}/{1}] is not a valid licence",
                              nodNode.ParentNode.Name, nodNode.Name))
            ' A Nothing here makes ParseConfigXML install a placeholder licence, which is then
            ' treated like a missing one.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Runs after parsing, using only values already stored in GPConfig. It reports each missing or
    ''' inconsistent requirement separately, so one run can add many errors, and it then checks all
    ''' five column layouts.
    ''' </summary>
    Private Sub CrossValidate()
        'Once all the info has been obtained from the config file,
        'go thru various consistency checks.
        With mobjConfig
            ' Only the Live endpoint has extra requirements. Test, Local and Unspecified pass
            ' without any checks here.
            Select Case .TypeOfGatewayEndpoint
                Case EGatewayEndpointType.LiveGateway
                    'Make sure we have a Gateway username and Password, also a licence
                    If .GatewayUserID Is Nothing OrElse Trim(.GatewayUserID).Length = 0 Then Call Show_ErrorMessage("There is no Gateway Username")
                    If .GatewayPassword Is Nothing OrElse Trim(.GatewayPassword).Length = 0 Then Call Show_ErrorMessage("There is no Gateway Password")
                    ' This adds to any Live-gateway licence message already raised in
                    ' ParseConfigXML. With no licence, ParseConfigXML has already installed a
                    ' placeholder, so the trial test is the one that applies.
                    If .ObjectLicence Is Nothing OrElse .ObjectLicence.IsTrial Then Call Show_ErrorMessage("The Gateway endpoint is 'Live' but there is no valid licence")

                ' These endpoints need no credentials or licence, so missing Gateway user details
                ' are not reported for them.
                Case EGatewayEndpointType.TestGateway, EGatewayEndpointType.LocalTestService
                    'This is fine for testing
                Case Else
            End Select

            ' Nothing here also covers a folder that ParseFolder rejected, so a bad OutputFolder
            ' produces two errors: the folder error and this one.
            If .GatewayFolderOutput Is Nothing OrElse Trim(.GatewayFolderOutput).Length = 0 Then
                Call Show_ErrorMessage("There is no output folder for the submission and receipt")
            Else
                ' Checked again because the setting may have come from outside the file, since the
                ' config object is not cleared before parsing.
                If Not Directory.Exists(.GatewayFolderOutput) Then
                    Call Show_ErrorMessage(String.Format("The output folder [{0}] does not exist", .GatewayFolderOutput))
                End If
            End If

            'Proxy address if specified
            If .IsUseProxy Then
                ' A URL made only of spaces counts as missing, because the value is trimmed before
                ' its length is tested.
                If .ProxyURL Is Nothing OrElse Trim(.ProxyURL).Length = 0 Then
                    Call Show_ErrorMessage("Use proxy server is specified, but no server address given")
                End If
            End If

            'Charity name
            If .CharityName Is Nothing OrElse Trim(.CharityName).Length = 0 Then Call Show_ErrorMessage("There is no Charity Name")
            ' A reference rejected by ParseCharityRef was stored as Nothing, so it is reported
            ' here again as missing.
            If .CharityNumber Is Nothing OrElse Trim(.CharityNumber).Length = 0 Then Call Show_ErrorMessage("There is no Charity Reference number")

            'Regulator
            Select Case .TypeOfRegulator
                ' Covers both an absent Regulator element and one rejected by ParseRegulator.
                Case ERegulator.Unspecified : Call Show_ErrorMessage("There is no Charity Regulator")
                ' The regulator name is required only when the regulator is Other.
                Case ERegulator.Other
                    If .RegulatorOtherName Is Nothing OrElse Trim(.RegulatorOtherName).Length = 0 Then
                        Call Show_ErrorMessage("The Charity Regulator is 'Other', but no regulator name given")
                    End If
            End Select

            ' Required for every regulator type, including None.
            If .RegulatorNumberText Is Nothing OrElse Trim(.RegulatorNumberText).Length = 0 Then Call Show_ErrorMessage("There is no Charity Regulator number")

            'Admin type
            Select Case .TypeOfManager
                ' For an authorised official, at least one of Title, Forename and Surname must be
                ' non-blank.
                Case EManagerType.AuthorisedOfficial
                    ' String.Format turns Nothing into empty text, so the three parts can be
                    ' joined without null checks. For example, Nothing, "Ann", Nothing gives
                    ' "Ann", which passes.
                    If Trim(String.Format("{0}{1}{2}", .AuthOffTitle, .AuthOffForename, .AuthOffSurname)).Length = 0 Then
                        Call Show_ErrorMessage("The administrator type is 'AuthOfficial', but the name of the authorised official is not given")
                    End If

                Case EManagerType.Trustee
                    If .TrusteeName Is Nothing OrElse Trim(.TrusteeName).Length = 0 Then
                        Call Show_ErrorMessage("The administrator type is 'Trustee', but the name of the trustee is not given")
                    End If

                ' Also reached when the Administrator element was missing or was rejected by
                ' ParseManagerType.
                Case EManagerType.Unspecified
                    Call Show_ErrorMessage("There is no administrator type(authorised official or trustee)")
            End Select


            ' Values rejected by ParseAlphaNumeric or ParsePostcode were stored as Nothing, so
            ' they are reported again here as missing.
            If .PhoneText Is Nothing OrElse Trim(.PhoneText).Length = 0 Then Call Show_ErrorMessage("There is no contact telephone number")
            If .AddressPostcode Is Nothing OrElse Trim(.AddressPostcode).Length = 0 Then Call Show_ErrorMessage("There is no postcode for the authorised official/trustee")

        End With

        'Also check the numbers of column specifications
        CheckHeaderColumnDonation()
        ' Only the donation layout is mandatory. The other four checks return quietly when their
        ' list is Nothing, but still check an empty list.
        CheckHeaderColumnOtherIncome()
        CheckHeaderColumnGASDS()
        CheckHeaderColumnConnectedCharity()
        CheckHeaderColumnOverclaim()

    End Sub

    ''' <summary>
    ''' Counts each header kind in the donation layout, reporting duplicates of any kind other than
    ''' Ignore, and then reports each required kind that is absent.
    ''' </summary>
    Private Sub CheckHeaderColumnDonation()
        Dim enmHeader As GPConfig.EHeaderDonations
        ' Indexed directly by the header's numeric value, giving slots 0 through 11.
        Dim blnColumnFound(11) As Boolean

        With mobjConfig
            ' The donation layout is required, so an absent or empty list is reported once and the
            ' per-column checks are skipped.
            If .ListOfHeaderDonations Is Nothing OrElse .ListOfHeaderDonations.Count = 0 Then
                Call Show_ErrorMessage("There are no column types specified for the donation extract file")
                Exit Sub
            End If

            ' For example, the list Amount, Ignore, Ignore, Amount gives exactly one duplicate
            ' message, for the second Amount.
            For Each enmHeader In .ListOfHeaderDonations
                Select Case enmHeader
                    ' Ignore may appear any number of times, because it only records that an
                    ' unused column is present.
                    Case GPConfig.EHeaderDonations.Ignore : blnColumnFound(enmHeader) = True
                    Case Else
                        ' The header is formatted by its enum name, so the message reads as a
                        ' column type such as Amount.
                        If blnColumnFound(enmHeader) Then Call Show_ErrorMessage(String.Format("There are multiple Donation file columns of type [{0}] specified", enmHeader))
                        blnColumnFound(enmHeader) = True
                End Select
            Next

            'Check those which are needed
            If Not blnColumnFound(GPConfig.EHeaderDonations.Title) Then Call Show_ErrorMessage("There is no Title column specified for the donation extract")
            ' Together with the Title check above, this requires Title, Forename, HouseNum,
            ' Address, Postcode, GiftDate and Amount. Surname, IsOverseas and IsSponsored are not
            ' required by this check.
            If Not blnColumnFound(GPConfig.EHeaderDonations.Forename) Then Call Show_ErrorMessage("There is no Forename column specified for the donation extract")
            If Not blnColumnFound(GPConfig.EHeaderDonations.HouseNum) Then Call Show_ErrorMessage("There is no HouseNum column specified for the donation extract")
            If Not blnColumnFound(GPConfig.EHeaderDonations.Address) Then Call Show_ErrorMessage("There is no Address column specified for the donation extract")
            If Not blnColumnFound(GPConfig.EHeaderDonations.Postcode) Then Call Show_ErrorMessage("There is no Postcode column specified for the donation extract")
            If Not blnColumnFound(GPConfig.EHeaderDonations.GiftDate) Then Call Show_ErrorMessage("There is no GiftDate column specified for the donation extract")
            If Not blnColumnFound(GPConfig.EHeaderDonations.Amount) Then Call Show_ErrorMessage("There is no Amount column specified for the donation extract")

        End With
    End Sub

    ''' <summary>
    ''' Same counting and required-column pattern as the donation check, for the other income
    ''' layout.
    ''' </summary>
    Private Sub CheckHeaderColumnOtherIncome()
        Dim enmHeader As GPConfig.EHeaderOtherIncome
        ' Indexed by the header's numeric value, giving slots 0 through 5.
        Dim blnColumnFound(5) As Boolean

        With mobjConfig
            ' A list that is Nothing means this file type is not configured, so nothing is
            ' reported. An empty but non-Nothing list reports all four required columns as
            ' missing.
            If .ListOfHeaderOtherIncome Is Nothing Then Exit Sub

            For Each enmHeader In .ListOfHeaderOtherIncome
                Select Case enmHeader
                    Case GPConfig.EHeaderOtherIncome.Ignore : blnColumnFound(enmHeader) = True
                    Case Else
                        If blnColumnFound(enmHeader) Then Call Show_ErrorMessage(String.Format("There are multiple Other Income file columns of type [{0}] specified", enmHeader))
                        blnColumnFound(enmHeader) = True
                End Select
            Next

            'Check those which are needed
            If Not blnColumnFound(GPConfig.EHeaderOtherIncome.Payer) Then Call Show_ErrorMessage("There is no Payer column specified for the other income extract")
            ' Along with Payer, these are the four columns the other income layout must contain.
            ' Only Ignore may appear more than once.
            If Not blnColumnFound(GPConfig.EHeaderOtherIncome.IncomeDate) Then Call Show_ErrorMessage("There is no IncomeDate column specified for the other income extract")
            If Not blnColumnFound(GPConfig.EHeaderOtherIncome.GrossAmount) Then Call Show_ErrorMessage("There is no GrossAmount column specified for the other income extract")
            If Not blnColumnFound(GPConfig.EHeaderOtherIncome.TaxDeducted) Then Call Show_ErrorMessage("There is no TaxDeducted column specified for the other income extract")

        End With
    End Sub

    ''' <summary>
    ''' Checks the small-donations layout. Every non-Ignore kind it maps is required.
    ''' </summary>
    Private Sub CheckHeaderColumnGASDS()
        Dim enmHeader As GPConfig.EHeaderSmallDonations
        ' Indexed by the header's numeric value, giving slots 0 through 6.
        Dim blnColumnFound(6) As Boolean

        With mobjConfig
            ' A list that is Nothing means the small-donations file is not configured, so it is
            ' skipped without errors.
            If .ListOfHeaderSmallDonations Is Nothing Then Exit Sub

            For Each enmHeader In .ListOfHeaderSmallDonations
                Select Case enmHeader
                    Case GPConfig.EHeaderSmallDonations.Ignore : blnColumnFound(enmHeader) = True
                    Case Else
                        If blnColumnFound(enmHeader) Then Call Show_ErrorMessage(String.Format("There are multiple columns of type [{0}] specified", enmHeader))
                        blnColumnFound(enmHeader) = True
                End Select
            Next

            'Check those which are needed
            If Not blnColumnFound(GPConfig.EHeaderSmallDonations.BuildingName) Then Call Show_ErrorMessage("There is no BuildingName column specified for the Small Donations extract")
            ' Along with BuildingName, these checks and the DonationsTotal check below require all
            ' five small-donation column kinds.
            If Not blnColumnFound(GPConfig.EHeaderSmallDonations.AddressFirstLine) Then Call Show_ErrorMessage("There is no AddressFirstLine column specified for the Small Donations extract")
            If Not blnColumnFound(GPConfig.EHeaderSmallDonations.Postcode) Then Call Show_ErrorMessage("There is no Postcode column specified for the Small Donations extract")
            If Not blnColumnFound(GPConfig.EHeaderSmallDonations.DonationsEndDate) Then Call Show_ErrorMessage("There is no DonationsEndDate column specified for the Small Donations extract")

            If Not blnColumnFound(GPConfig.EHeaderSmallDonations.DonationsTotal) Then Call Show_ErrorMessage("There is no DonationsTotal column specified for the Small Donations extract")

        End With
    End Sub
    ''' <summary>
    ''' Checks the connected charity layout: the name and HMRC reference columns are both required,
    ''' and neither may repeat.
    ''' </summary>
    Private Sub CheckHeaderColumnConnectedCharity()
        Dim enmHeader As GPConfig.EHeaderConnectedCharities
        ' Indexed by the header's numeric value, giving slots 0 through 3.
        Dim blnColumnFound(3) As Boolean

        With mobjConfig
            ' A list that is Nothing means the connected charity file is not configured.
            If .ListOfHeaderConnectedCharities Is Nothing Then Exit Sub

            For Each enmHeader In .ListOfHeaderConnectedCharities
                Select Case enmHeader
                    Case GPConfig.EHeaderConnectedCharities.Ignore : blnColumnFound(enmHeader) = True
                    Case Else
                        If blnColumnFound(enmHeader) Then Call Show_ErrorMessage(String.Format("There are multiple Connected Charity columns of type [{0}] specified", enmHeader))
                        blnColumnFound(enmHeader) = True
                End Select
            Next

            'Check those which are needed
            If Not blnColumnFound(GPConfig.EHeaderConnectedCharities.CharityName) Then Call Show_ErrorMessage("There is no CharityName column specified for the connected charity extract")
            If Not blnColumnFound(GPConfig.EHeaderConnectedCharities.CharityHMRCReference) Then Call Show_ErrorMessage("There is no HMRC Reference column specified for the connected charity extract")

        End With
    End Sub
    ''' <summary>
    ''' Checks the overclaim layout: each of the three non-Ignore kinds must appear exactly once.
    ''' </summary>
    Private Sub CheckHeaderColumnOverclaim()
        Dim enmHeader As GPConfig.EHeaderOverclaim
        ' Indexed by the header's numeric value, giving slots 0 through 4.
        Dim blnColumnFound(4) As Boolean

        With mobjConfig
            ' A list that is Nothing means the overclaim file is not configured, so nothing is
            ' checked.
            If .ListOfHeaderOverclaim Is Nothing Then Exit Sub

            For Each enmHeader In .ListOfHeaderOverclaim
                Select Case enmHeader
                    Case GPConfig.EHeaderOverclaim.Ignore : blnColumnFound(enmHeader) = True
                    Case Else
                        If blnColumnFound(enmHeader) Then Call Show_ErrorMessage(String.Format("There are multiple Overclaim columns of type [{0}] specified", enmHeader))
                        blnColumnFound(enmHeader) = True
                End Select
            Next

            'Check those which are needed
            If Not blnColumnFound(GPConfig.EHeaderOverclaim.MainDonationOverclaim) Then Call Show_ErrorMessage("There is no MainDonationOverclaim column specified for the overclaim file")
            If Not blnColumnFound(GPConfig.EHeaderOverclaim.GASDSOverclaim) Then Call Show_ErrorMessage("There is no GASDSOverclaim column specified for the overclaim file")
            If Not blnColumnFound(GPConfig.EHeaderOverclaim.Reason) Then Call Show_ErrorMessage("There is no Reason column specified for the overclaim file")

        End With
    End Sub


    ''' <summary>
    ''' The single route for reporting a problem. It raises the event and then increments the count,
    ''' so handlers see the count before the current error is added.
    ''' </summary>
    Private Sub Show_ErrorMessage(ByVal strMessage As String)
        ' The prefix lets listeners that also receive messages from other sources tell
        ' configuration errors apart.
        strMessage = "CONFIG: " & strMessage
        RaiseEvent ErrorMessage(strMessage)
        ' CountError is the only summary of the run. A caller treats a non-zero value after
        ' ReadConfigXML as a configuration that should not be used.
        mintErrorCount += 1
    End Sub


    ''' <summary>
    ''' Returns the same instance passed to the constructor, now filled with whatever values passed
    ''' or fell back during parsing.
    ''' </summary>
    Friend ReadOnly Property ObjectConfig() As GPConfig
        Get
            Return Me.mobjConfig
        End Get
    End Property

    ''' <summary>
    ''' The number of errors raised since this reader was created, which for a single ReadConfigXML
    ''' call is the number of problems found.
    ''' </summary>
    Friend ReadOnly Property CountError() As Integer
        Get
            Return mintErrorCount
        End Get
    End Property

End Class
