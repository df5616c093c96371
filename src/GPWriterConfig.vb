''' <summary>
''' Object that encapsulates the persitence of the configuration settings of a TorvaRa instance, 
''' and provides access to them
''' </summary>
''' <remarks></remarks>
Friend Class GPWriterConfig
  '== Declarations

  Private mobjConfig As GPConfig

  ''' <summary>
  ''' Shared by Save and every Add helper; it is valid only between XmlWriter.Create and Close in
  ''' Save, so the helpers must be called only from there.
  ''' </summary>
  Private mxwrWriter As System.Xml.XmlWriter


  '== Initialise

  Public Sub New() 'For TorvaRa app load

  End Sub

  ''' <summary>
  ''' A Nothing argument is replaced by the built-in defaults; otherwise the caller's object is kept
  ''' by reference, so Save writes its state as it is when Save runs. The parameterless constructor
  ''' leaves mobjConfig unset, so Save needs an instance made through this overload.
  ''' </summary>
  Public Sub New(objConfig As GPConfig)
    If (objConfig Is Nothing) Then
      SetDefaults()
    Else
      mobjConfig = objConfig
    End If
  End Sub

  ''' <summary>
  ''' Creates a set of minimal valid configuration settings
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub SetDefaults()
    ' Each column list below is assigned a new list, replacing whatever the GPConfig constructor
    ' put there.
    mobjConfig = New GPConfig() 'The constructor should set defaults

    With mobjConfig
      'The below should as minimum provide a valid configuration
      .TypeOfGatewayEndpoint = MEnums.EGatewayEndpointType.TestGateway
      .GatewayCountMaxPoll = 20
      .GatewayFolderOutput = "Output"
      .IsUseProxy = False
      .CharityName = "Test Charity"
      .CharityNumber = "AB12345"
      .TypeOfRegulator = MEnums.ERegulator.CCEW
      .RegulatorNumberText = "123456"
      .TypeOfManager = MEnums.EManagerType.AuthorisedOfficial
      .AuthOffTitle = "Mr"
      .AuthOffForename = "A"
      .AuthOffSurname = "Smith"
      .PhoneText = "01632 960001"
      .AddressPostcode = "AB1 2CD"
      .FolderDebug = "Debug"
      ' Written by AddSmallDonationsFormat with two decimals, as "5000.00".
      .AmountGASDSLimit = New Decimal(5000)

      ' The order of the Add calls is the saved column order; entry 0 is Ignore, so the first CSV
      ' column of a donations file carries no data under these defaults.
      .ListOfHeaderDonations = New List(Of GPConfig.EHeaderDonations)()
      .ListOfHeaderDonations.Add(GPConfig.EHeaderDonations.Ignore)
      .ListOfHeaderDonations.Add(GPConfig.EHeaderDonations.Title)
      .ListOfHeaderDonations.Add(GPConfig.EHeaderDonations.Forename)
      .ListOfHeaderDonations.Add(GPConfig.EHeaderDonations.Surname)
      .ListOfHeaderDonations.Add(GPConfig.EHeaderDonations.HouseNum)
      .ListOfHeaderDonations.Add(GPConfig.EHeaderDonations.Address)
      .ListOfHeaderDonations.Add(GPConfig.EHeaderDonations.PostCode)
      .ListOfHeaderDonations.Add(GPConfig.EHeaderDonations.IsOverseas)
      .ListOfHeaderDonations.Add(GPConfig.EHeaderDonations.GiftDate)
      .ListOfHeaderDonations.Add(GPConfig.EHeaderDonations.Amount)
      .ListOfHeaderDonations.Add(GPConfig.EHeaderDonations.IsSponsored)
      .IsFirstRowHeaderDonation = False

      .ListOfHeaderOtherIncome = New List(Of GPConfig.EHeaderOtherIncome)()
      .ListOfHeaderOtherIncome.Add(GPConfig.EHeaderOtherIncome.Ignore)
      .ListOfHeaderOtherIncome.Add(GPConfig.EHeaderOtherIncome.Payer)
      .ListOfHeaderOtherIncome.Add(GPConfig.EHeaderOtherIncome.IncomeDate)
      .ListOfHeaderOtherIncome.Add(GPConfig.EHeaderOtherIncome.GrossAmount)
      .ListOfHeaderOtherIncome.Add(GPConfig.EHeaderOtherIncome.TaxDeducted)
      .IsFirstRowHeaderOtherIncome = False

      .ListOfHeaderSmallDonations = New List(Of GPConfig.EHeaderSmallDonations)()
      .ListOfHeaderSmallDonations.Add(GPConfig.EHeaderSmallDonations.Ignore)
      .ListOfHeaderSmallDonations.Add(GPConfig.EHeaderSmallDonations.BuildingName)
      .ListOfHeaderSmallDonations.Add(GPConfig.EHeaderSmallDonations.AddressFirstLine)
      .ListOfHeaderSmallDonations.Add(GPConfig.EHeaderSmallDonations.Postcode)
      .ListOfHeaderSmallDonations.Add(GPConfig.EHeaderSmallDonations.DonationsTotal)
      .ListOfHeaderSmallDonations.Add(GPConfig.EHeaderSmallDonations.DonationsEndDate)
      .IsFirstRowHeaderSmallDonations = False

      ' Under this order, GPReaderConnectedCharity treats column 0 as ignored, column 1 as the
      ' name and column 2 as the HMRC reference.
      .ListOfHeaderConnectedCharities = New List(Of GPConfig.EHeaderConnectedCharities)()
      .ListOfHeaderConnectedCharities.Add(GPConfig.EHeaderConnectedCharities.Ignore)
      .ListOfHeaderConnectedCharities.Add(GPConfig.EHeaderConnectedCharities.CharityName)
      .ListOfHeaderConnectedCharities.Add(GPConfig.EHeaderConnectedCharities.CharityHMRCReference)
      .IsFirstRowHeaderConnectedCharity = False

      ' Unlike the other defaults, this list has no leading Ignore entry, so the first column is
      ' the main donation overclaim.
      .ListOfHeaderOverclaim = New List(Of GPConfig.EHeaderOverclaim)()
      .ListOfHeaderOverclaim.Add(GPConfig.EHeaderOverclaim.MainDonationOverclaim)
      .ListOfHeaderOverclaim.Add(GPConfig.EHeaderOverclaim.GASDSOverclaim)
      .ListOfHeaderOverclaim.Add(GPConfig.EHeaderOverclaim.Reason)
      .IsFirstRowHeaderOverclaim = False

    End With
  End Sub


  '== Write out XML file

  ''' <summary>
  ''' Writes the current config settings to the specified file. Expects that the settings have been
  ''' validated before this.
  ''' </summary>
  ''' <param name="strFilePath"></param>
  ''' <remarks></remarks>
  Friend Sub Save(strFilePath As String)
    Dim objSettings As System.Xml.XmlWriterSettings


    objSettings = New System.Xml.XmlWriterSettings()
    ' Document conformance requires a single root element, which the Config element below
    ' provides.
    objSettings.ConformanceLevel = System.Xml.ConformanceLevel.Document
    ' With the declaration omitted, the WriteStartDocument call below emits no XML declaration.
    objSettings.OmitXmlDeclaration = True
    objSettings.CloseOutput = False
    objSettings.Indent = True
    objSettings.NewLineOnAttributes = True

    ' Creating from a path opens the file for writing and overwrites any existing file.
    mxwrWriter = System.Xml.XmlWriter.Create(strFilePath, objSettings)

    mxwrWriter.WriteStartDocument()

    mxwrWriter.WriteStartElement("Config")
    ' Each helper opens and closes exactly one child element, so all of them must run between the
    ' Config start and end calls; their order here is the order of sections in the file.
    AddGateway()
    AddProxy()
    AddSchema()
    AddCharity()
    AddDonorFileFormat()
    AddOtherIncomeFormat()
    AddSmallDonationsFormat()
    AddConnectedCharityFormat()
    AddOverclaimFormat()
    AddTorvaRa()
    mxwrWriter.WriteEndElement()

    mxwrWriter.Flush()
    mxwrWriter.Close()
  End Sub

  Private Sub AddGateway()
    Dim strValue As String

    mxwrWriter.WriteStartElement("Gateway")

    ' WriteElementString escapes XML special characters in the value, and a Nothing value produces
    ' an empty element such as <UserID />.
    mxwrWriter.WriteElementString("UserID", mobjConfig.GatewayUserID)
    mxwrWriter.WriteElementString("Password", mobjConfig.GatewayPassword)

    strValue = Nothing
    ' An endpoint type not listed leaves strValue Nothing, so EndPoint is written empty.
    Select Case mobjConfig.TypeOfGatewayEndpoint
      Case MEnums.EGatewayEndpointType.LiveGateway
        strValue = "Live"
      Case MEnums.EGatewayEndpointType.LocalTestService
        strValue = "Local"
      Case MEnums.EGatewayEndpointType.TestGateway
        strValue = "Test"
    End Select
    mxwrWriter.WriteElementString("EndPoint", strValue)
    ' Booleans are saved as "Y" or "N" in every section of the file.
    If mobjConfig.IsGatewayCompress Then
      strValue = "Y"
    Else
      strValue = "N"
    End If
    mxwrWriter.WriteElementString("CompressSubmission", strValue)
    mxwrWriter.WriteElementString("MaxSubmissionPoll", mobjConfig.GatewayCountMaxPoll.ToString)
    mxwrWriter.WriteElementString("OutputFolder", mobjConfig.GatewayFolderOutput)

    mxwrWriter.WriteEndElement()
  End Sub

  Private Sub AddProxy()
    Dim strValue As String

    mxwrWriter.WriteStartElement("Proxy")

    If mobjConfig.IsUseProxy Then
      strValue = "Y"
    Else
      strValue = "N"
    End If
    mxwrWriter.WriteElementString("UseProxy", strValue)
    mxwrWriter.WriteElementString("URL", mobjConfig.ProxyURL)
    mxwrWriter.WriteElementString("UserName", mobjConfig.ProxyUsername)
    mxwrWriter.WriteElementString("Domain", mobjConfig.ProxyDomain)
    mxwrWriter.WriteElementString("Password", mobjConfig.ProxyPassword)

    mxwrWriter.WriteEndElement()
  End Sub

  Private Sub AddSchema()
    Dim strValue As String

    mxwrWriter.WriteStartElement("Schema")

    ' Unlike the other enum sections, an unknown schema version throws ApplicationException, which
    ' ends Save partway through the document. Unspecified is saved as "Auto".
    Select Case mobjConfig.TypeOfSchemaVersion
      Case MEnums.ESchemaVersion.Unspecified
        strValue = "Auto"
      Case MEnums.ESchemaVersion.Version1_20130406
        strValue = "Version1"
      Case MEnums.ESchemaVersion.Version2_20150406
        strValue = "Version2"
      Case Else
        Throw New ApplicationException(String.Format("Unrecognised schema version [{0}]", mobjConfig.TypeOfSchemaVersion))
    End Select
    mxwrWriter.WriteElementString("Version", strValue)

    mxwrWriter.WriteEndElement()
  End Sub

  Private Sub AddCharity()
    Dim strValue As String

    mxwrWriter.WriteStartElement("Charity")

    mxwrWriter.WriteElementString("Name", mobjConfig.CharityName)
    mxwrWriter.WriteElementString("Reference", mobjConfig.CharityNumber)

    strValue = Nothing
    Select Case mobjConfig.TypeOfRegulator
      Case MEnums.ERegulator.CCEW : strValue = "CCEW"
      Case MEnums.ERegulator.CCNI : strValue = "CCNI"
      Case MEnums.ERegulator.OSCR : strValue = "OSCR"
      Case MEnums.ERegulator.Other : strValue = "Other"
      Case MEnums.ERegulator.None : strValue = "None"
      Case Else : strValue = Nothing
    End Select
    ' RegulatorOther and RegulatorNumber are written whatever the regulator type, so an unused
    ' name is still kept in the file.
    mxwrWriter.WriteElementString("Regulator", strValue)
    mxwrWriter.WriteElementString("RegulatorOther", mobjConfig.RegulatorOtherName)
    mxwrWriter.WriteElementString("RegulatorNumber", mobjConfig.RegulatorNumberText)

    strValue = Nothing
    ' Any manager type other than the two listed is saved as an empty Administrator element.
    Select Case mobjConfig.TypeOfManager
      Case MEnums.EManagerType.AuthorisedOfficial : strValue = "AuthOfficial"
      Case MEnums.EManagerType.Trustee : strValue = "Trustee"
    End Select
    mxwrWriter.WriteElementString("Administrator", strValue)

    ' The authorised official's details and TrusteeName are both written regardless of
    ' TypeOfManager, so both sets of details survive a save.
    mxwrWriter.WriteStartElement("AuthorisedOfficial")
    mxwrWriter.WriteElementString("Title", mobjConfig.AuthOffTitle)
    mxwrWriter.WriteElementString("Forename", mobjConfig.AuthOffForename)
    mxwrWriter.WriteElementString("Surname", mobjConfig.AuthOffSurname)
    mxwrWriter.WriteEndElement()

    mxwrWriter.WriteElementString("TrusteeName", mobjConfig.TrusteeName)
    mxwrWriter.WriteElementString("Phone", mobjConfig.PhoneText)
    mxwrWriter.WriteElementString("PostCode", mobjConfig.AddressPostcode)

    mxwrWriter.WriteEndElement()
  End Sub

  Private Sub AddDonorFileFormat()
    Dim enmColumn As GPConfig.EHeaderDonations
    Dim intIndex As Integer
    Dim strColumn As String
    Dim strValue As String

    mxwrWriter.WriteStartElement("DonorFileFormat")

    ' Column order
    mxwrWriter.WriteStartElement("ColumnOrder")

    ' A Nothing list gives an empty ColumnOrder element. Each entry becomes one Col element in
    ' list order; an entry with no mapping below is skipped, so if the second of three entries had
    ' none, only two Col elements would be saved and the third column would be listed second.
    If (Not mobjConfig.ListOfHeaderDonations Is Nothing) Then
      For intIndex = 0 To mobjConfig.ListOfHeaderDonations.Count - 1
        enmColumn = mobjConfig.ListOfHeaderDonations.Item(intIndex)
        strColumn = Nothing
        Select Case enmColumn
          Case GPConfig.EHeaderDonations.Address : strColumn = "Address"
          Case GPConfig.EHeaderDonations.Amount : strColumn = "Amount"
          Case GPConfig.EHeaderDonations.Forename : strColumn = "Forename"
          Case GPConfig.EHeaderDonations.GiftDate : strColumn = "GiftDate"
          Case GPConfig.EHeaderDonations.HouseNum : strColumn = "HouseNum"
          Case GPConfig.EHeaderDonations.Ignore : strColumn = "Ignore"
          Case GPConfig.EHeaderDonations.IsSponsored : strColumn = "IsSponsored"
          ' The saved text is "Postcode", which differs in case from the enum member's name
          ' PostCode.
          Case GPConfig.EHeaderDonations.PostCode : strColumn = "Postcode"
          Case GPConfig.EHeaderDonations.Surname : strColumn = "Surname"
          Case GPConfig.EHeaderDonations.Title : strColumn = "Title"
          Case GPConfig.EHeaderDonations.IsOverseas : strColumn = "IsOverseas"
        End Select
        If (Not strColumn Is Nothing) Then
          mxwrWriter.WriteElementString("Col", strColumn)
        End If
      Next
    End If

    mxwrWriter.WriteEndElement()


    If mobjConfig.IsFirstRowHeaderDonation Then
      strValue = "Y"
    Else
      strValue = "N"
    End If
    mxwrWriter.WriteElementString("IsFirstRowHeader", strValue)

    ' Maximum donation
    strValue = Nothing
    ' Saved only when strictly between 0 and Double.MaxValue; 0, negatives and Double.MaxValue
    ' give an empty element, while 250 gives "250". ToString without a format uses the current
    ' culture's number formatting.
    If (0 < mobjConfig.AmountMaximumDonation) AndAlso _
       (mobjConfig.AmountMaximumDonation < Double.MaxValue) Then
      strValue = mobjConfig.AmountMaximumDonation.ToString
    End If
    mxwrWriter.WriteElementString("MaximumDonation", strValue)

    mxwrWriter.WriteEndElement()
  End Sub

  Private Sub AddOtherIncomeFormat()
    Dim enmColumn As GPConfig.EHeaderOtherIncome
    Dim intIndex As Integer
    Dim strColumn As String
    Dim strValue As String

    mxwrWriter.WriteStartElement("OtherIncomeFormat")

    ' Column order
    mxwrWriter.WriteStartElement("ColumnOrder")

    If (Not mobjConfig.ListOfHeaderOtherIncome Is Nothing) Then
      For intIndex = 0 To mobjConfig.ListOfHeaderOtherIncome.Count - 1
        enmColumn = mobjConfig.ListOfHeaderOtherIncome.Item(intIndex)
        strColumn = Nothing
        Select Case enmColumn
          Case GPConfig.EHeaderOtherIncome.GrossAmount
            strColumn = "GrossAmount"
          Case GPConfig.EHeaderOtherIncome.Ignore
            strColumn = "Ignore"
          Case GPConfig.EHeaderOtherIncome.IncomeDate
            strColumn = "IncomeDate"
          Case GPConfig.EHeaderOtherIncome.Payer
            strColumn = "Payer"
          Case GPConfig.EHeaderOtherIncome.TaxDeducted
            strColumn = "TaxDeducted"
        End Select
        If (Not strColumn Is Nothing) Then
          mxwrWriter.WriteElementString("Col", strColumn)
        End If
      Next
    End If

    mxwrWriter.WriteEndElement()


    If mobjConfig.IsFirstRowHeaderOtherIncome Then
      strValue = "Y"
    Else
      strValue = "N"
    End If
    mxwrWriter.WriteElementString("IsFirstRowHeader", strValue)

    mxwrWriter.WriteEndElement()
  End Sub

  Private Sub AddSmallDonationsFormat()
    Dim enmColumn As GPConfig.EHeaderSmallDonations
    Dim intIndex As Integer
    Dim strColumn As String
    Dim strValue As String

    mxwrWriter.WriteStartElement("SmallDonationsFormat")


    ' Column order
    mxwrWriter.WriteStartElement("ColumnOrder")
    If (Not mobjConfig.ListOfHeaderSmallDonations Is Nothing) Then
      For intIndex = 0 To mobjConfig.ListOfHeaderSmallDonations.Count - 1
        enmColumn = mobjConfig.ListOfHeaderSmallDonations.Item(intIndex)
        strColumn = Nothing
        Select Case enmColumn
          Case GPConfig.EHeaderSmallDonations.AddressFirstLine
            strColumn = "AddressFirstLine"
          Case GPConfig.EHeaderSmallDonations.BuildingName
            strColumn = "BuildingName"
          Case GPConfig.EHeaderSmallDonations.DonationsTotal
            strColumn = "DonationsTotal"
          Case GPConfig.EHeaderSmallDonations.Ignore
            strColumn = "Ignore"
          Case GPConfig.EHeaderSmallDonations.Postcode
            strColumn = "Postcode"
          Case GPConfig.EHeaderSmallDonations.DonationsEndDate
            strColumn = "DonationsEndDate"
        End Select
        If (Not strColumn Is Nothing) Then
          mxwrWriter.WriteElementString("Col", strColumn)
        End If
      Next
    End If

    mxwrWriter.WriteEndElement()


    If mobjConfig.IsFirstRowHeaderSmallDonations Then
      strValue = "Y"
    Else
      strValue = "N"
    End If
    mxwrWriter.WriteElementString("IsFirstRowHeader", strValue)

    ' The f2 format gives two decimal places, e.g. 5000 becomes "5000.00"; with no format provider
    ' it uses the current culture's decimal separator.
    mxwrWriter.WriteElementString("GASDSLimit", String.Format("{0:f2}", mobjConfig.AmountGASDSLimit))

    mxwrWriter.WriteEndElement()
  End Sub

  Private Sub AddConnectedCharityFormat()
    Dim enmColumn As GPConfig.EHeaderConnectedCharities
    Dim intIndex As Integer
    Dim strColumn As String
    Dim strValue As String

    mxwrWriter.WriteStartElement("ConnectedCharityFormat")


    ' Column order
    mxwrWriter.WriteStartElement("ColumnOrder")
    ' Same pattern as the donor columns: a Nothing list gives an empty ColumnOrder, and unmapped
    ' entries are left out.
    If (Not mobjConfig.ListOfHeaderConnectedCharities Is Nothing) Then
      For intIndex = 0 To mobjConfig.ListOfHeaderConnectedCharities.Count - 1
        enmColumn = mobjConfig.ListOfHeaderConnectedCharities.Item(intIndex)
        strColumn = Nothing
        Select Case enmColumn
          Case GPConfig.EHeaderConnectedCharities.CharityHMRCReference
            strColumn = "CharityHMRCReference"
          Case GPConfig.EHeaderConnectedCharities.CharityName
            strColumn = "CharityName"
          Case GPConfig.EHeaderConnectedCharities.Ignore
            strColumn = "Ignore"
        End Select
        If (Not strColumn Is Nothing) Then
          mxwrWriter.WriteElementString("Col", strColumn)
        End If
      Next
    End If

    mxwrWriter.WriteEndElement()

    If mobjConfig.IsFirstRowHeaderConnectedCharity Then
      strValue = "Y"
    Else
      strValue = "N"
    End If
    mxwrWriter.WriteElementString("IsFirstRowHeader", strValue)

    mxwrWriter.WriteEndElement()
  End Sub

  Private Sub AddOverclaimFormat()
    Dim enmColumn As GPConfig.EHeaderOverclaim
    Dim intIndex As Integer
    Dim strColumn As String
    Dim strValue As String

    mxwrWriter.WriteStartElement("OverclaimFormat")


    ' Column order
    mxwrWriter.WriteStartElement("ColumnOrder")
    If (Not mobjConfig.ListOfHeaderOverclaim Is Nothing) Then
      For intIndex = 0 To mobjConfig.ListOfHeaderOverclaim.Count - 1
        enmColumn = mobjConfig.ListOfHeaderOverclaim.Item(intIndex)
        strColumn = Nothing
        ' Ignore is mapped here even though the default overclaim list contains no Ignore entry.
        Select Case enmColumn
          Case GPConfig.EHeaderOverclaim.MainDonationOverclaim
            strColumn = "MainDonationOverclaim"
          Case GPConfig.EHeaderOverclaim.GASDSOverclaim
            strColumn = "GASDSOverclaim"
          Case GPConfig.EHeaderOverclaim.Reason
            strColumn = "Reason"
          Case GPConfig.EHeaderOverclaim.Ignore
            strColumn = "Ignore"
        End Select
        If (Not strColumn Is Nothing) Then
          mxwrWriter.WriteElementString("Col", strColumn)
        End If
      Next
    End If

    mxwrWriter.WriteEndElement()


    If mobjConfig.IsFirstRowHeaderOverclaim Then
      strValue = "Y"
    Else
      strValue = "N"
    End If
    mxwrWriter.WriteElementString("IsFirstRowHeader", strValue)

    mxwrWriter.WriteEndElement()
  End Sub

  Private Sub AddTorvaRa()
    Dim strValue As String

    mxwrWriter.WriteStartElement("TorvaRa")

    ' Written as it stands; a Nothing folder gives an empty DebugFolder element.
    mxwrWriter.WriteElementString("DebugFolder", mobjConfig.FolderDebug)


    strValue = Nothing
    ' With no licence object, the Licence element is written empty instead of failing on the
    ' missing object.
    If Not mobjConfig.ObjectLicence Is Nothing Then
      strValue = mobjConfig.ObjectLicence.LicenceCode
    End If

    mxwrWriter.WriteElementString("Licence", strValue)

    mxwrWriter.WriteEndElement()
  End Sub
End Class
