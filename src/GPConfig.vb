''' <summary>
''' Holds the settings for one run: input filenames, gateway credentials and endpoint, proxy
''' details, charity and authorised-official identity, limits, and, for each input kind, an ordered
''' list of column header types plus a first-row-is-header flag. Callers fill it through the
''' properties and the AddHeader functions. Four setters guard against a second assignment by
''' raising ErrorMessage instead of overwriting, and IsCheckForDuplicates turns that guard on or
''' off. Outside Clone, setting TypeOfGatewayEndpoint is the only way GatewayURL gets a value, so it
''' must be set before the URL is read. Clone builds a copy whose header lists can be extended
''' without touching the source.
''' </summary>
Class GPConfig



    ''' <summary>
    ''' Raised by the guarded setters in place of an exception. The rejected value is dropped, and
    ''' with no handler attached the caller gets no sign that its assignment was ignored.
    ''' </summary>
    Friend Event ErrorMessage(ByVal strMessage As String)

    ''' <summary>
    ''' Nothing here means the value has not been supplied yet. The guarded setters for the
    ''' correlation ID and for the donations, other-income and config filenames test for it.
    ''' </summary>
    Private mstrCorrelationID As String = Nothing
    Private mstrFilenameDonations As String = Nothing
    Private mstrFilenameConfig As String = Nothing
    Private mstrFilenameOtherIncome As String = Nothing
    Private mstrFilenameGASDSCommunityBuildings As String = Nothing
    Private mstrFilenameConnectedCharities As String = Nothing
    Private mstrFilenameOverclaimAdjustment As String = Nothing
    Private mblnIsSilent As Boolean = False
    Private mblnIsCreateOnly As Boolean = False
    ''' <summary>
    ''' Captured once when the instance is built, so a long-running process keeps the start day
    ''' unless DateReclaim is set. Clone carries the source's date rather than today's.
    ''' </summary>
    Private mdtmReclaimDate As Date = Date.Today
    Private mstrGatewayUserID As String
    Private mstrGatewayPassword As String
    ''' <summary>
    ''' Holds the enum's zero value until TypeOfGatewayEndpoint is set. Only SetEndPointURL and the
    ''' copy constructor write mstrGatewayURL, so the URL stays Nothing until then.
    ''' </summary>
    Private menmGatewayEndPointType As MEnums.EGatewayEndpointType
    Private mstrGatewayURL As String
    Private mblnGatewayCompress As Boolean
    ''' <summary>
    ''' Defaults to 20 and is stored unchecked, so zero or negative values pass straight through
    ''' GatewayCountMaxPoll.
    ''' </summary>
    Private mintGatewayMaxPoll As Integer = 20
    Private mstrGatewayOutputFolder As String
    Private menmSchemaVersion As MEnums.ESchemaVersion
    Private mblnUseProxy As Boolean
    Private mstrProxyURL As String
    Private mstrProxyUsername As String
    Private mstrProxyDomain As String
    Private mstrProxyPassword As String
    Private mstrCharityName As String
    Private mstrCharityNumber As String
    Private menmRegulator As MEnums.ERegulator
    Private mstrRegulatorOther As String
    Private mstrRegulatorNumber As String
    Private menmManagerType As MEnums.EManagerType
    Private mstrAuthOffTitle As String
    Private mstrAuthOffForename As String
    Private mstrAuthOffSurname As String
    Private mstrTrusteeName As String
    Private mstrPhone As String
    Private mstrPostcode As String
    ''' <summary>
    ''' Each header list stays Nothing until its AddHeader function or its list setter runs, so
    ''' readers of the ListOf properties must allow for Nothing.
    ''' </summary>
    Private mlstHeaderDonation As Generic.List(Of EHeaderDonations)
    ''' <summary>
    ''' Starts at Double.MaxValue, the largest Double, until AmountMaximumDonation is set.
    ''' </summary>
    Private mdblMaximumDonation As Double = Double.MaxValue
    Private mblnFirstRowIsHeaderDonation As Boolean
    Private mlstHeaderOtherIncome As Generic.List(Of EHeaderOtherIncome)
    Private mblnFirstRowIsHeaderOtherIncome As Boolean
    Private mlstHeaderSmallDonations As Generic.List(Of EHeaderSmallDonations)
    Private mblnFirstRowIsHeaderSmallDonations As Boolean
    Private mlstHeaderConnectedCharity As Generic.List(Of EHeaderConnectedCharities)
    Private mblnFirstRowIsHeaderConnectedCharity As Boolean
    Private mlstHeaderOverclaim As Generic.List(Of EHeaderOverclaim)
    Private mblnFirstRowIsHeaderOverclaim As Boolean
    Private mstrDebugFolder As String
    Private mobjLicence As CLicence
    Private mdecGASDSLimit As Decimal
    ''' <summary>
    ''' True by default, so the guarded setters refuse a second value from the start.
    ''' IsCheckForDuplicates must be set to False before a reassignment, because turning it off
    ''' later does not restore a value that was already rejected.
    ''' </summary>
    Private mblnCheckForDuplicates As Boolean = True

    ''' <summary>
    ''' Enum members number from 0 in order, so Unspecified is 0, the value an unset variable of
    ''' this type holds, and __End is 12. The other header enums follow the same pattern, with
    ''' Ignore next to last and __End last.
    ''' </summary>
    Friend Enum EHeaderDonations
        Unspecified
        Title
        Forename
        Surname
        HouseNum
        Address
        PostCode
        IsOverseas
        GiftDate
        Amount
        IsSponsored
        Ignore
        __End
    End Enum

    Friend Enum EHeaderOtherIncome
        Unspecified
        Payer
        IncomeDate
        GrossAmount
        TaxDeducted
        Ignore
        __End
    End Enum

    Friend Enum EHeaderSmallDonations
        Unspecified
        BuildingName
        AddressFirstLine
        Postcode
        DonationsTotal
        DonationsEndDate
        Ignore
        __End
    End Enum

    Friend Enum EHeaderConnectedCharities
        Unspecified
        CharityName
        CharityHMRCReference
        Ignore
        __End
    End Enum

    Friend Enum EHeaderOverclaim
        Unspecified
        MainDonationOverclaim
        GASDSOverclaim
        Reason
        Ignore
        __End
    End Enum


    ''' <summary>
    ''' Leaves every field at its declared default, with all header lists Nothing and no gateway
    ''' URL.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Backs Clone. The header lists are rebuilt element by element, so adding headers to the clone
    ''' leaves the source lists unchanged. A source list that is Nothing stays Nothing here.
    ''' </summary>
    Private Sub New(ByVal objConfig As GPConfig)

        ' Field initializers run before this body, and then every field is overwritten from the
        ' source. Handlers attached to the source's ErrorMessage event are not carried over, so
        ' the clone raises the event to no one until a handler is added.
        With objConfig
            mblnCheckForDuplicates = .mblnCheckForDuplicates
            mblnFirstRowIsHeaderConnectedCharity = .mblnFirstRowIsHeaderConnectedCharity
            mblnFirstRowIsHeaderDonation = .mblnFirstRowIsHeaderDonation
            mblnFirstRowIsHeaderOtherIncome = .mblnFirstRowIsHeaderOtherIncome
            mblnFirstRowIsHeaderOverclaim = .mblnFirstRowIsHeaderOverclaim
            mblnFirstRowIsHeaderSmallDonations = .mblnFirstRowIsHeaderSmallDonations
            mblnGatewayCompress = .mblnGatewayCompress
            mblnIsCreateOnly = .mblnIsCreateOnly
            mblnIsSilent = .mblnIsSilent
            mblnUseProxy = .mblnUseProxy
            mdblMaximumDonation = .mdblMaximumDonation
            mdecGASDSLimit = .mdecGASDSLimit
            mdtmReclaimDate = .mdtmReclaimDate
            ' Copied into the field rather than through TypeOfGatewayEndpoint, so SetEndPointURL
            ' does not run for the clone.
            menmGatewayEndPointType = .menmGatewayEndPointType
            menmManagerType = .menmManagerType
            menmRegulator = .menmRegulator
            menmSchemaVersion = .menmSchemaVersion
            mintGatewayMaxPoll = .mintGatewayMaxPoll
            If Not .mlstHeaderDonation Is Nothing Then
                mlstHeaderDonation = New Generic.List(Of EHeaderDonations)
                For intIndex As Integer = 0 To .mlstHeaderDonation.Count - 1
                    mlstHeaderDonation.Add(.mlstHeaderDonation(intIndex))
                Next
            End If
            If Not .mlstHeaderOtherIncome Is Nothing Then
                mlstHeaderOtherIncome = New Generic.List(Of EHeaderOtherIncome)
                For intIndex As Integer = 0 To .mlstHeaderOtherIncome.Count - 1
                    mlstHeaderOtherIncome.Add(.mlstHeaderOtherIncome(intIndex))
                Next
            End If
            If Not .mlstHeaderSmallDonations Is Nothing Then
                mlstHeaderSmallDonations = New Generic.List(Of EHeaderSmallDonations)
                For intIndex As Integer = 0 To .mlstHeaderSmallDonations.Count - 1
                    mlstHeaderSmallDonations.Add(.mlstHeaderSmallDonations(intIndex))
                Next
            End If
            If Not .mlstHeaderConnectedCharity Is Nothing Then
                mlstHeaderConnectedCharity = New Generic.List(Of EHeaderConnectedCharities)
                For intIndex As Integer = 0 To .mlstHeaderConnectedCharity.Count - 1
                    mlstHeaderConnectedCharity.Add(.mlstHeaderConnectedCharity(intIndex))
                Next
            End If
            If Not .mlstHeaderOverclaim Is Nothing Then
                mlstHeaderOverclaim = New Generic.List(Of EHeaderOverclaim)
                For intIndex As Integer = 0 To .mlstHeaderOverclaim.Count - 1
                    mlstHeaderOverclaim.Add(.mlstHeaderOverclaim(intIndex))
                Next
            End If

            ' The licence is assigned directly, unlike the header lists above, which are rebuilt.
            mobjLicence = .mobjLicence
            mstrAuthOffForename = .mstrAuthOffForename
            mstrAuthOffSurname = .mstrAuthOffSurname
            mstrAuthOffTitle = .mstrAuthOffTitle
            mstrCharityName = .mstrCharityName
            mstrCharityNumber = .mstrCharityNumber
            mstrFilenameConfig = .mstrFilenameConfig
            mstrCorrelationID = .mstrCorrelationID
            mstrDebugFolder = .mstrDebugFolder
            mstrFilenameConnectedCharities = .mstrFilenameConnectedCharities
            mstrFilenameDonations = .mstrFilenameDonations
            mstrFilenameGASDSCommunityBuildings = .mstrFilenameGASDSCommunityBuildings
            mstrFilenameOtherIncome = .mstrFilenameOtherIncome
            mstrFilenameOverclaimAdjustment = .mstrFilenameOverclaimAdjustment
            mstrGatewayOutputFolder = .mstrGatewayOutputFolder
            mstrGatewayPassword = .mstrGatewayPassword
            ' Copied as the source derived it, not recomputed. A clone made after the cutoff from
            ' a configuration set before it therefore keeps the older address.
            mstrGatewayURL = .mstrGatewayURL
            mstrGatewayUserID = .mstrGatewayUserID
            mstrPhone = .mstrPhone
            mstrPostcode = .mstrPostcode
            mstrProxyDomain = .mstrProxyDomain
            mstrProxyPassword = .mstrProxyPassword
            mstrProxyURL = .mstrProxyURL
            mstrProxyUsername = .mstrProxyUsername
            mstrRegulatorNumber = .mstrRegulatorNumber
            mstrRegulatorOther = .mstrRegulatorOther
            mstrTrusteeName = .mstrTrusteeName

        End With

    End Sub

    ''' <summary>
    ''' Maps the endpoint type to a fixed gateway address. The live and test cases each compare the
    ''' current clock against a fixed cutoff and pick an older or a newer address, so the result
    ''' depends on when the setter runs, not on when the URL is used.
    ''' </summary>
    Private Sub SetEndPointURL()
        Select Case menmGatewayEndPointType
            Case MEnums.EGatewayEndpointType.LiveGateway
                ' Date.Now is local time and DateSerial gives midnight, so the switch happens at
                ' local midnight of the cutoff day.
                If Date.Now < DateSerial(2017, 8, 1) Then
                    mstrGatewayURL = "https://secure.gateway.gov.uk/submission"
                Else
                    mstrGatewayURL = "https://transaction-engine.tax.service.gov.uk/submission"
                End If
            Case MEnums.EGatewayEndpointType.LocalTestService
                mstrGatewayURL = "http://localhost:5665/LTS/LTSPostServlet"
            Case MEnums.EGatewayEndpointType.TestGateway
                If Date.Now < DateSerial(2017, 10, 13) Then
                    mstrGatewayURL = "https://secure.dev.gateway.gov.uk/submission"
                Else
                    mstrGatewayURL = "https://test-transaction-engine.tax.service.gov.uk/submission"
                End If
            ' Unspecified clears the URL. A value that matches no case leaves the previous URL in
            ' place.
            Case MEnums.EGatewayEndpointType.Unspecified
                mstrGatewayURL = Nothing
        End Select

    End Sub

    ''' <summary>
    ''' Returns a new instance built by the private copy constructor, so header lists added to
    ''' afterwards are independent of this one.
    ''' </summary>
    Friend Function Clone() As GPConfig
        Return New GPConfig(Me)
    End Function

    ''' <summary>
    ''' Appends a donations column type and returns True, or returns False without adding when that
    ''' type is already present. Ignore is exempt from the check so that several columns can be
    ''' skipped. For example, Title, Amount, Ignore, Ignore gives four entries, and a further Amount
    ''' returns False and leaves four.
    ''' </summary>
    Friend Function AddHeaderDonations(ByVal enmColumnHeader As GPConfig.EHeaderDonations) As Boolean
        ' Created on first use, so the list is never Nothing after a call.
        If mlstHeaderDonation Is Nothing Then
            mlstHeaderDonation = New Generic.List(Of GPConfig.EHeaderDonations)
        End If

        If enmColumnHeader <> GPConfig.EHeaderDonations.Ignore Then
            If mlstHeaderDonation.Contains(enmColumnHeader) Then
                Return False
            End If
        End If
        ' Appended, never inserted, so the list order is the order of successful calls.
        mlstHeaderDonation.Add(enmColumnHeader)

        Return True
    End Function

    ''' <summary>
    ''' Same rules as AddHeaderDonations for the other-income list: Ignore may repeat, and any other
    ''' repeated type returns False and is not added.
    ''' </summary>
    Friend Function AddHeaderOtherIncome(ByVal enmColumnHeader As GPConfig.EHeaderOtherIncome) As Boolean
        If mlstHeaderOtherIncome Is Nothing Then
            mlstHeaderOtherIncome = New Generic.List(Of GPConfig.EHeaderOtherIncome)
        End If

        If enmColumnHeader <> EHeaderOtherIncome.Ignore Then
            If mlstHeaderOtherIncome.Contains(enmColumnHeader) Then
                Return False
            End If
        End If
        mlstHeaderOtherIncome.Add(enmColumnHeader)

        Return True
    End Function

    ''' <summary>
    ''' Same rules for the small-donations list: a repeated Postcode returns False, while repeated
    ''' Ignore entries are all kept.
    ''' </summary>
    Friend Function AddHeaderGASDS(ByVal enmColumnHeader As GPConfig.EHeaderSmallDonations) As Boolean
        If mlstHeaderSmallDonations Is Nothing Then
            mlstHeaderSmallDonations = New Generic.List(Of GPConfig.EHeaderSmallDonations)
        End If

        If enmColumnHeader <> EHeaderSmallDonations.Ignore Then
            If mlstHeaderSmallDonations.Contains(enmColumnHeader) Then
                Return False
            End If
        End If
        mlstHeaderSmallDonations.Add(enmColumnHeader)

        Return True
    End Function

    ''' <summary>
    ''' Same rules for connected charities. With only CharityName and CharityHMRCReference as real
    ''' types, this function can add at most two non-Ignore entries.
    ''' </summary>
    Friend Function AddHeaderConnectedCharity(ByVal enmColumnHeader As GPConfig.EHeaderConnectedCharities) As Boolean
        If mlstHeaderConnectedCharity Is Nothing Then
            mlstHeaderConnectedCharity = New Generic.List(Of GPConfig.EHeaderConnectedCharities)
        End If

        If enmColumnHeader <> EHeaderConnectedCharities.Ignore Then
            If mlstHeaderConnectedCharity.Contains(enmColumnHeader) Then
                Return False
            End If
        End If
        mlstHeaderConnectedCharity.Add(enmColumnHeader)

        Return True
    End Function

    ''' <summary>
    ''' Same rules for the overclaim list: MainDonationOverclaim, GASDSOverclaim and Reason can each
    ''' be added once here.
    ''' </summary>
    Friend Function AddHeaderOverclaim(ByVal enmColumnHeader As GPConfig.EHeaderOverclaim) As Boolean
        If mlstHeaderOverclaim Is Nothing Then
            mlstHeaderOverclaim = New Generic.List(Of GPConfig.EHeaderOverclaim)
        End If

        If enmColumnHeader <> EHeaderOverclaim.Ignore Then
            If mlstHeaderOverclaim.Contains(enmColumnHeader) Then
                Return False
            End If
        End If
        mlstHeaderOverclaim.Add(enmColumnHeader)

        Return True
    End Function

    Friend Property AmountGASDSLimit As Decimal
        Get
            Return mdecGASDSLimit
        End Get
        Set(ByVal value As Decimal)
            mdecGASDSLimit = value
        End Set
    End Property

    ''' <summary>
    ''' Exit Property here and the If/Else in the filename setters have the same effect. Once a
    ''' value is held and the check is on, the new value is discarded after ErrorMessage is raised.
    ''' </summary>
    Friend Property CorrelationID As String
        Get
            Return mstrCorrelationID
        End Get
        Set(ByVal value As String)
            ' For example, setting A then B with the check on leaves A and raises one
            ' ErrorMessage. Setting Nothing first does not count as supplied, so a later A is
            ' accepted.
            If mblnCheckForDuplicates AndAlso Not (mstrCorrelationID Is Nothing) Then
                RaiseEvent ErrorMessage("Duplicate CorrelationID parameter")
                Exit Property
            End If
            mstrCorrelationID = value
        End Set
    End Property

    ''' <summary>
    ''' Guarded like CorrelationID, as are FilenameOtherIncome and FilenameConfig. The other
    ''' filename setters further down overwrite without raising ErrorMessage.
    ''' </summary>
    Friend Property FilenameDonations As String
        Get
            Return mstrFilenameDonations
        End Get
        Set(ByVal value As String)
            If mblnCheckForDuplicates AndAlso Not (mstrFilenameDonations Is Nothing) Then
                RaiseEvent ErrorMessage("Duplicate donations filename parameter")
            Else
                mstrFilenameDonations = value
            End If
        End Set
    End Property

    Friend Property FilenameOtherIncome As String
        Get
            Return mstrFilenameOtherIncome
        End Get
        Set(ByVal value As String)
            If mblnCheckForDuplicates AndAlso Not (mstrFilenameOtherIncome Is Nothing) Then
                RaiseEvent ErrorMessage("Duplicate other income filename parameter")
            Else
                mstrFilenameOtherIncome = value
            End If
        End Set
    End Property

    Friend Property FilenameConfig As String
        Get
            Return mstrFilenameConfig
        End Get
        Set(ByVal value As String)
            If mblnCheckForDuplicates AndAlso Not (mstrFilenameConfig Is Nothing) Then
                RaiseEvent ErrorMessage("Duplicate configuration filename parameter")
            Else
                mstrFilenameConfig = value
            End If
        End Set
    End Property

    Friend Property GatewayUserID As String
        Get
            Return mstrGatewayUserID
        End Get
        Set(ByVal value As String)
            mstrGatewayUserID = value
        End Set
    End Property

    Friend Property GatewayPassword As String
        Get
            Return mstrGatewayPassword
        End Get
        Set(ByVal value As String)
            mstrGatewayPassword = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this is what fills GatewayURL, so it must be set before the URL is read. Setting the
    ''' same value again recomputes the URL against the current clock.
    ''' </summary>
    Friend Property TypeOfGatewayEndpoint As MEnums.EGatewayEndpointType
        Get
            Return menmGatewayEndPointType
        End Get
        Set(ByVal value As MEnums.EGatewayEndpointType)
            menmGatewayEndPointType = value
            SetEndPointURL()
        End Set
    End Property

    ''' <summary>
    ''' Stored only; unlike the endpoint type, nothing in this class reacts to the schema version.
    ''' </summary>
    Friend Property TypeOfSchemaVersion As MEnums.ESchemaVersion
        Get
            Return menmSchemaVersion
        End Get
        Set(ByVal value As MEnums.ESchemaVersion)
            menmSchemaVersion = value
        End Set
    End Property

    Friend Property IsGatewayCompress As Boolean
        Get
            Return mblnGatewayCompress
        End Get
        Set(ByVal value As Boolean)
            mblnGatewayCompress = value
        End Set
    End Property

    Friend Property GatewayCountMaxPoll As Integer
        Get
            Return mintGatewayMaxPoll
        End Get
        Set(ByVal value As Integer)
            mintGatewayMaxPoll = value
        End Set
    End Property

    Friend Property GatewayFolderOutput As String
        Get
            Return mstrGatewayOutputFolder
        End Get
        Set(ByVal value As String)
            mstrGatewayOutputFolder = value
        End Set
    End Property

    Friend Property IsCreateOnly As Boolean
        Get
            Return mblnIsCreateOnly
        End Get
        Set(ByVal value As Boolean)
            mblnIsCreateOnly = value
        End Set
    End Property

    Friend Property IsUseProxy As Boolean
        Get
            Return mblnUseProxy
        End Get
        Set(ByVal value As Boolean)
            mblnUseProxy = value
        End Set
    End Property

    ''' <summary>
    ''' The IsFirstRowHeader flags are plain switches with no tie to their header lists. Setting one
    ''' does not add or remove header entries.
    ''' </summary>
    Friend Property IsFirstRowHeaderDonation As Boolean
        Get
            Return mblnFirstRowIsHeaderDonation
        End Get
        Set(ByVal value As Boolean)
            mblnFirstRowIsHeaderDonation = value
        End Set
    End Property

    Friend Property IsFirstRowHeaderOtherIncome As Boolean
        Get
            Return mblnFirstRowIsHeaderOtherIncome
        End Get
        Set(ByVal value As Boolean)
            mblnFirstRowIsHeaderOtherIncome = value
        End Set
    End Property

    Friend Property IsFirstRowHeaderSmallDonations As Boolean
        Get
            Return mblnFirstRowIsHeaderSmallDonations
        End Get
        Set(ByVal value As Boolean)
            mblnFirstRowIsHeaderSmallDonations = value
        End Set
    End Property

    Friend Property IsFirstRowHeaderConnectedCharity As Boolean
        Get
            Return mblnFirstRowIsHeaderConnectedCharity
        End Get
        Set(ByVal value As Boolean)
            mblnFirstRowIsHeaderConnectedCharity = value
        End Set
    End Property

    Friend Property IsFirstRowHeaderOverclaim As Boolean
        Get
            Return mblnFirstRowIsHeaderOverclaim
        End Get
        Set(ByVal value As Boolean)
            mblnFirstRowIsHeaderOverclaim = value
        End Set
    End Property

    Friend Property ProxyURL() As String
        Get
            Return mstrProxyURL
        End Get
        Set(ByVal value As String)
            mstrProxyURL = value
        End Set
    End Property

    Friend Property ProxyUsername As String
        Get
            Return mstrProxyUsername
        End Get
        Set(ByVal value As String)
            mstrProxyUsername = value
        End Set
    End Property

    Friend Property ProxyDomain As String
        Get
            Return mstrProxyDomain
        End Get
        Set(ByVal value As String)
            mstrProxyDomain = value
        End Set
    End Property

    Friend Property ProxyPassword As String
        Get
            Return mstrProxyPassword
        End Get
        Set(ByVal value As String)
            mstrProxyPassword = value
        End Set
    End Property

    ''' <summary>
    ''' Has no setter, so a custom URL cannot be supplied. It reflects the endpoint type as of the
    ''' last time that property was set.
    ''' </summary>
    Friend ReadOnly Property GatewayURL As String
        Get
            Return mstrGatewayURL
        End Get
    End Property

    Friend Property CharityNumber As String
        Get
            Return mstrCharityNumber
        End Get
        Set(ByVal value As String)
            mstrCharityNumber = value
        End Set
    End Property

    Friend Property TypeOfRegulator As MEnums.ERegulator
        Get
            Return menmRegulator
        End Get
        Set(ByVal value As MEnums.ERegulator)
            menmRegulator = value
        End Set
    End Property

    Friend Property RegulatorOtherName As String
        Get
            Return mstrRegulatorOther
        End Get
        Set(ByVal value As String)
            mstrRegulatorOther = value
        End Set
    End Property

    Friend Property RegulatorNumberText As String
        Get
            Return mstrRegulatorNumber
        End Get
        Set(ByVal value As String)
            mstrRegulatorNumber = value
        End Set
    End Property

    Friend Property TypeOfManager As MEnums.EManagerType
        Get
            Return menmManagerType
        End Get
        Set(ByVal value As MEnums.EManagerType)
            menmManagerType = value
        End Set
    End Property

    Friend Property AuthOffTitle As String
        Get
            Return mstrAuthOffTitle
        End Get
        Set(ByVal value As String)
            mstrAuthOffTitle = value
        End Set
    End Property

    Friend Property AuthOffForename As String
        Get
            Return mstrAuthOffForename
        End Get
        Set(ByVal value As String)
            mstrAuthOffForename = value
        End Set
    End Property

    Friend Property AuthOffSurname As String
        Get
            Return mstrAuthOffSurname
        End Get
        Set(ByVal value As String)
            mstrAuthOffSurname = value
        End Set
    End Property

    Friend Property TrusteeName As String
        Get
            Return mstrTrusteeName
        End Get
        Set(ByVal value As String)
            mstrTrusteeName = value
        End Set
    End Property

    Friend Property PhoneText As String
        Get
            Return mstrPhone
        End Get
        Set(ByVal value As String)
            mstrPhone = value
        End Set
    End Property

    Friend Property AddressPostcode As String
        Get
            Return mstrPostcode
        End Get
        Set(ByVal value As String)
            mstrPostcode = value
        End Set
    End Property

    ''' <summary>
    ''' The setter stores the caller's list itself, so later AddHeaderDonations calls append to that
    ''' same list. Assigning Nothing returns to lazy creation on the next add.
    ''' </summary>
    Friend Property ListOfHeaderDonations As Generic.List(Of EHeaderDonations)
        Get
            Return mlstHeaderDonation
        End Get
        Set(value As Generic.List(Of EHeaderDonations))
            mlstHeaderDonation = value
        End Set
    End Property

    Friend Property ListOfHeaderOtherIncome As Generic.List(Of EHeaderOtherIncome)
        Get
            Return mlstHeaderOtherIncome
        End Get
        Set(value As Generic.List(Of EHeaderOtherIncome))
            mlstHeaderOtherIncome = value
        End Set
    End Property

    Friend Property FolderDebug As String
        Get
            Return mstrDebugFolder
        End Get
        Set(ByVal value As String)
            mstrDebugFolder = value
        End Set
    End Property

    Friend Property ObjectLicence As CLicence
        Get
            Return mobjLicence
        End Get
        Set(ByVal value As CLicence)
            mobjLicence = value
        End Set
    End Property

    Friend Property DateReclaim As Date
        Get
            Return mdtmReclaimDate
        End Get
        Set(ByVal value As Date)
            mdtmReclaimDate = value
        End Set
    End Property

    Friend Property AmountMaximumDonation As Double
        Get
            Return mdblMaximumDonation
        End Get
        Set(ByVal value As Double)
            mdblMaximumDonation = value
        End Set
    End Property

    Friend Property CharityName As String
        Get
            Return mstrCharityName
        End Get
        Set(ByVal value As String)
            mstrCharityName = value
        End Set
    End Property

    Friend Property IsSilent As Boolean
        Get
            Return mblnIsSilent
        End Get
        Set(ByVal value As Boolean)
            mblnIsSilent = value
        End Set
    End Property

    ''' <summary>
    ''' Affects only later assignments to the four guarded setters. Values already stored are kept
    ''' either way.
    ''' </summary>
    Friend Property IsCheckForDuplicates As Boolean
        Get
            Return mblnCheckForDuplicates
        End Get
        Set(ByVal value As Boolean)
            mblnCheckForDuplicates = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by the GASDS community-buildings field. Unlike FilenameDonations, it never raises
    ''' ErrorMessage on reassignment.
    ''' </summary>
    Friend Property FilenameSmallDonations As String
        Get
            Return mstrFilenameGASDSCommunityBuildings
        End Get
        Set(ByVal value As String)
            mstrFilenameGASDSCommunityBuildings = value
        End Set
    End Property

    Friend Property FilenameConnectedCharities As String
        Get
            Return mstrFilenameConnectedCharities
        End Get
        Set(ByVal value As String)
            mstrFilenameConnectedCharities = value
        End Set
    End Property

    Friend Property FilenameOverclaimAdjustment As String
        Get
            Return mstrFilenameOverclaimAdjustment
        End Get
        Set(ByVal value As String)
            mstrFilenameOverclaimAdjustment = value
        End Set
    End Property

    ''' <summary>
    ''' Like the other list setters, these store the given list reference without checking for
    ''' repeated types.
    ''' </summary>
    Friend Property ListOfHeaderSmallDonations As Generic.List(Of EHeaderSmallDonations)
        Get
            Return mlstHeaderSmallDonations
        End Get
        Set(ByVal value As Generic.List(Of EHeaderSmallDonations))
            mlstHeaderSmallDonations = value
        End Set
    End Property

    Friend Property ListOfHeaderConnectedCharities As Generic.List(Of EHeaderConnectedCharities)
        Get
            Return mlstHeaderConnectedCharity
        End Get
        Set(ByVal value As Generic.List(Of EHeaderConnectedCharities))
            mlstHeaderConnectedCharity = value
        End Set
    End Property

    Friend Property ListOfHeaderOverclaim As Generic.List(Of EHeaderOverclaim)
        Get
            Return mlstHeaderOverclaim
        End Get
        Set(ByVal value As Generic.List(Of EHeaderOverclaim))
            mlstHeaderOverclaim = value
        End Set
    End Property

End Class
