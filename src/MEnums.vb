''' <summary>
''' Enumerations shared across the program. Members without an explicit value number on from the
''' previous one, and blank lines only group members; they do not reset the count.
''' </summary>
Friend Module MEnums

    ''' <summary>
    ''' Unspecified is 0, so an unset action reads as Unspecified. Open is 1 and
    ''' GetLatestVersionInfo 2, and inserting a member shifts every later value.
    ''' </summary>
    Friend Enum EAction As Integer
        'Used in the UI to set what action has been requested
        'or has just been completed.
        'This is the recommended way to work out what code
        'should be executed, and save testing strings (which
        'can 'rot' through changes/ refactoring)
        Unspecified = 0
        Open
        GetLatestVersionInfo

        SaveAll
        SaveAppeal
        SaveCharity
        SaveCommunityBuilding
        SaveConnectedCharity
        SaveDonor
        SaveDonorReference
        SaveDeclaration
        SaveGift
        SaveReclaim
        SaveTax
        SaveAs
        [Delete]
        DeleteReclaim
        DeleteAllGiftsBeforeDate
        ImportDonors

        LookupAppealLongname
        LookupAppealShortname
        LookupBuildingName
        LookupConnectedCharity
        LookupDonorCounty
        LookupDonorLocality
        LookupDonorPostTown
        LookupDonorRoad
        LookupDonorShortname
        LookupDonorSurname
        LookupDonorReference
        LookupReclaim
        LookupReclaimDonorShortname

        GiftPeriodsAll
        GiftPeriodsByAppeal
        GiftPeriodsByDonor
        GiftPeriodsByDonorAndAppeal

        ReclaimCreate
        ReclaimRecalculate

        ReportDonorAddressList
        ReportDonorSummarySingle
        ReportDonorSummaryAll
        ReportSchedule68
        ReportReclaimSplit
        ReportDonorGifts
        ReportGiftAidDeclaration

        GatewayCreateAndSubmitReclaimXML
        GatewayResumePoll
        GatewayCreateAndSubmitStatusQueryXML

    End Enum

    ''' <summary>
    ''' In each Data enum __End stays last. Since members count up from 0, its value is the number
    ''' of fields before it, here 5. New fields go before __End.
    ''' </summary>
    Friend Enum EAppealData As Integer
        ID
        Name
        ShortName
        IsActive
        NoteID
        __End
    End Enum

    ''' <summary>
    ''' __End here is 42.
    ''' </summary>
    Friend Enum ECharityData As Integer
        ID
        CharityName
        CharityNumber
        CharityBuildingName
        CharityRoad
        CharityLocality
        CharityPostTown
        CharityCounty
        CharityPostCode
        CharityTelephone
        CharityEmail
        YearEndDay
        YearEndMonth
        ManagerForename
        ManagerHouseName
        ManagerRoad
        ManagerLocality
        ManagerPostTown
        ManagerPostCode
        ManagerCounty
        ManagerTelephone
        ManagerEmail
        ManagerCountry
        TreasurerName
        TreasurerHouseName
        TreasurerRoad
        TreasurerLocality
        TreasurerPostTown
        TreasurerCounty
        TreasurerPostCode
        TreasurerTelephone
        TreasurerEmail
        Note
        TreasurerSalutation
        Regulator
        RegulatorOther
        RegulatorNumber
        ManagerRefNum
        ManagerTitle
        ManagerSurname
        ManagerType
        ManagerTrustee
        __End
    End Enum

    Friend Enum ECommunityBuildingData As Integer
        ID
        AddressLine
        BuildingName
        PostCode
        NoteID
        DateFirstSmallDonation
        DateLastSmallDonation
        __End
    End Enum

    Friend Enum EConnectedCharityData As Integer
        ID
        CharityName
        CharityRef
        DateStart
        DateEnd
        NoteID
        __End
    End Enum

    Friend Enum EDataType As Integer
        'If we have a value unassigned it should be zero
        Unspecified = 0 'Sometimes used to show no file selected

        Appeal
        Charity
        CommunityBuilding
        ConnectedCharity
        Declaration
        Donor
        DonorReference
        Gift
        Note
        OtherIncome
        Reclaim
        ReclaimPeriod ' Really ReclaimPeriodData
        SmallDonations
        Tax
        Version
        GASDSLimit
        __End
    End Enum

    Friend Enum EDeclarationData As Integer
        ID
        SignedDate
        StartDate
        EndDate
        DonorID
        NoteID
        __End
    End Enum

    ''' <summary>
    ''' __End here is 19.
    ''' </summary>
    Friend Enum EDonorData As Integer
        ID
        Surname
        Title
        Forename
        ShortName
        Salutation
        HouseName
        Road
        Locality
        PostTown
        County
        Postcode
        Telephone
        Email
        NoteID
        DateFirstGift
        DateLastGift
        Country
        IsOverseas
        __End
    End Enum

    Friend Enum EDonorReferenceData As Integer
        ID
        Reference
        DonorID
        IsActive
        NoteID
        Frequency
        Period
        RegularAmount
        StartDate
        AppealID
        IsSponsoredAppeal
        __End
    End Enum

    ''' <summary>
    ''' With no explicit values the first member is 0, so an unassigned EFrequency reads as
    ''' Unspecified.
    ''' </summary>
    Friend Enum EFrequency
        Unspecified
        EveryNWeeks
        EveryNMonths
    End Enum

    ''' <summary>
    ''' __End here is 11.
    ''' </summary>
    Friend Enum EGASDSLimitData As Integer
        ID
        DateFrom
        DateTo
        AmountLimit
        IDCharity
        IDBuilding
        SmallDonationsSource
        IsLimitAssumption
        IDNote
        IDReclaim
        AmountLimitUsed
        __End
    End Enum

    ''' <summary>
    ''' There is no Unspecified member here, so an unassigned value reads as clear.
    ''' </summary>
    Friend Enum EGatewayAuthenticationMethod
        clear
        MD5
        W3Csigned
    End Enum

    ''' <summary>
    ''' Only Unspecified has a fixed value. The rest number on from it, SubmissionError as 1 through
    ''' DebugFolderNotFound as 16.
    ''' </summary>
    Friend Enum EGatewayCurrentState
        Unspecified = 0     'Unused - merely to show no value set

        SubmissionError     'Initial submission failed (then delete)
        ClaimSubmitted      'Initial submission succeeded (then poll)
        Acknowledgement     'Claim OK, acknowledged and being processed (then poll)
        Polling             'Not one of the four polling responses
        Response            'Polling switched to response file (then delete)
        DeleteResources     'Have submitted request to delete resources (then when they are deleted)
        Deleted             'On delete, there are no more files left after the delete response is processed
        IsError             'Generic to cover errors, which should just be noted, not recycled for possible resending
        ErrorOnDelete       'Can't work out how this didn't delete correctly. Look into the debug files. Essentially it's an error.

        StatusRequest           'StatusQuery sent as Poll
        StatusAwaitingProcessing 'SubmissionStatus with StatusEvent AwaitingProcessing (then Poll)
        StatusSubmissionError   'SubmissionStatus with StatusEvent SubmissionError (then Delete)
        StatusReadyForRetrieval 'SubmissionStatus with StatusEvent ReadyForRetrieval (then Delete and process SubmissionResponse)
        StatusSubmissionNotFound 'Error with submission always try again later (in later 18 month window) (then Delete)

        TryAgainLater           'Used in UI to show that the reclaim will be re-tried later in window

        DebugFolderNotFound     'Debug flag set with no folder. Unforgivable error.
    End Enum

    Friend Enum EGatewayEndpointType
        Unspecified
        LiveGateway
        TestGateway
        LocalTestService
    End Enum

    ''' <summary>
    ''' Every member has an explicit value, so reordering changes nothing. An integer with no
    ''' matching member can still be cast in, but it has no name.
    ''' </summary>
    Friend Enum EGatewayErrors
        'Used to identify errors returned from HMRC gateway
        'and translated in the UI
        Unspecified = 0

        Systemfailure_1000 = 1000
        Schema_1001 = 1001
        AuthenticationDigital_1002 = 1002
        CorrelationIDFilled_1020 = 1020
        CorrelationIDInvalid_1035 = 1035
        StartDateInvalid_1038 = 1038
        DateInvalid_1039 = 1039
        InconsistentMethod_1040 = 1040
        NoBody_1042 = 1042
        AuthenticationCredentials_1046 = 1046

        CorrelationIDNotFound_2000 = 2000
        TooLarge_2001 = 2001
        Incomplete_2002 = 2002
        AcknowledgementTimeout_2005 = 2005

        ProcessFail_3000 = 3000
        SubmissionFail_3001 = 3001

    End Enum

    Friend Enum EGatewayFunction
        'Gateway functions that can be passed to the HMRC gateway
        Unspecified = 0 'Used as a check if it's unassigned.
        Submit
        Delete
        List
    End Enum

    ''' <summary>
    ''' SubmissionError is 2 here but 1 in EGatewayCurrentState, so the two enums do not match by
    ''' number.
    ''' </summary>
    Friend Enum EGatewayStatus
        Unspecified = 0     'No value set

        AwaitingProcessing 'Claim OK, acknowledged and being processed (then poll)
        SubmissionError    'Initial submission failed (then delete)
        Ready 'Claim OK, acknowledged and finished (then delete and process)
    End Enum

    Friend Enum EGatewaySubmissionType
        'List of the valid submission types required by the HMRC gateway
        Unspecified = 0     'Unassigned value - not valid

        SubmissionRequest
        SubmissionPoll
        DeleteRequest
        DataRequest
    End Enum

    Friend Enum EGiftData As Integer
        ID
        DateOfGift
        Amount
        AppealID
        DonorID
        DonorReferenceID
        NoteID
        ReclaimID
        ReclaimStatus
        __End
    End Enum

    Friend Enum ELicenceValidity

        Unspecified 'Used as default assignment

        IsWrongSoftware
        IsOlder
        IsNewer
        IsValid
    End Enum

    Friend Enum EManagerType
        Unspecified = 0

        AuthorisedOfficial
        Trustee
    End Enum

    Friend Enum ENoteData As Integer
        ID
        Note
        __End
    End Enum

    Friend Enum EOtherIncomeData As Integer

        ID
        GrossAmount
        TaxDeducted
        DateIncome
        Payer
        ReclaimID
        NoteID
        ReclaimStatus
        AppealID
        __End

    End Enum

    ''' <summary>
    ''' There is no Unspecified member, so an unassigned period type reads as TaxYear.
    ''' </summary>
    Friend Enum EPeriodType
        TaxYear
        AccountYear
        TaxAndAccountDate
        SpecifiedDate
    End Enum

    ''' <summary>
    ''' __End here is 19.
    ''' </summary>
    Friend Enum EReclaimData As Integer
        ID
        ReclaimAmount
        ReclaimReceived
        TotalGifts
        ReclaimDate
        ReclaimPaymentReceiver
        ReclaimStatus
        NomineeName
        NomineeReference
        NoteID
        GASDSThisTaxYear
        OverclaimAdjustmentMain
        GovernmentGatewayResponse
        NomineePostcode
        NomineeTelephone
        OverclaimAdjustmentGASDS
        GatewayCorrelationID
        GatewayTransactionID
        GatewayResponseEndpoint
        __End
    End Enum

    Friend Enum EReclaimPaymentReceiver
        Unspecified = 0
        Charity     'Also default
        Nominee
        Manager
    End Enum

    Friend Enum EReclaimPeriodData As Integer
        ID
        ReclaimID
        PeriodStart
        PeriodEnd
        NoteID
        TaxID
        SmallDonationTotal
        __End
    End Enum

    Friend Enum EReclaimStatus
        Unspecified
        NotReclaimed
        InProcessOfReclaim
        ReclaimReceived
        GatewaySubmitted
        GatewayReceiptReceived
    End Enum

    ''' <summary>
    ''' An unassigned value reads as DonorInPeriod.
    ''' </summary>
    Friend Enum EReclaimSummaryItemType
        DonorInPeriod
        AppealInPeriod
        DonorAndAppealInPeriod
        PeriodTotal
        PeriodHeader
    End Enum

    Friend Enum ERegulator
        Unspecified = 0

        CCEW
        CCNI
        OSCR
        Other
        None
    End Enum

    Friend Enum EReportType
        Unspecified = 0

        DonorSummaryLetter
        DonorAllGiftList
        Schedule68
        ReclaimSplit
    End Enum

    ''' <summary>
    ''' Version1 is 1 and Version2 is 2. TypeOfSchemaVersionFromSystemDate picks one from the clock
    ''' and never returns Unspecified.
    ''' </summary>
    Friend Enum ESchemaVersion
        Unspecified = 0

        Version1_20130406
        Version2_20150406
    End Enum

    ''' <summary>
    ''' An unassigned value reads as Individual. Members number 0 to 9 in the order listed.
    ''' </summary>
    Friend Enum ESender
        Individual
        Company
        Agent
        ''' <summary>
        ''' Only the name changed, so the value stays 3.
        ''' </summary>
        Bureau 'This value has been renamed from "Branch or division"
        Partnership
        Trust
        Employer
        Government
        Acting_in_Capacity
        Other
    End Enum

    ''' <summary>
    ''' Unspecified is first and so 0, the value of an unset field.
    ''' </summary>
    Friend Enum ESmallDonationSource
        'The source of donation - as funds are pooled for GASDS
        'donations from community buildings count against the
        'the main charity so the source needs to be tracked

        Unspecified
        MainCharity
        CommunityBuilding
    End Enum

    Friend Enum ESmallDonationsData As Integer
        ID
        Donation
        DateEnd
        ReclaimPeriodID
        CommunityBuildingID
        AppealID
        TypeOfDonationSource
        ReclaimStatus
        NoteID
        __End
    End Enum

    Friend Enum ESoftwareType
        Unspecified = 0
        MaxMyGift
        TorvaRa
    End Enum

    Friend Enum ETabAction
        'Actions requested for tabs - assigned to many but not all buttons
        'On a number of occasions being added to a "primary" tab will require
        'removal from a secondary tab (e.g. community building)
        Unspecified = 0
        Show
        Remove
    End Enum

    Friend Enum ETaxData As Integer
        ID
        TaxYearStart
        TaxRate
        NoteID
        __End
    End Enum

    Friend Enum EVersionData As Integer
        ID
        Major
        Minor
        Build
        Licence
        __End
    End Enum

End Module
