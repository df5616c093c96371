Imports System.Net
Imports System.IO
Imports TorvaRa.GPStartup


''' <summary>
''' Drives one run: reads the configured data files into a reclaim, builds and saves the gateway
''' message, then submits it or polls with a correlation ID. The same instance must be kept between
''' the CreateReclaim and SubmitReclaim calls, because it holds the reclaim and message text.
''' </summary>
Friend Class GPManager
	''' <summary>
	''' Enumeration containing the possible runtime types for the GPM Manager class
	''' </summary>
	''' <remarks></remarks>
	Friend Enum EProcessType
		''' <summary>Nothing has been decided about the process type</summary>
		Unspecified=0
		''' <summary>Create a GP compliant XML reclaim file from local config and source data</summary>
		CreateReclaim=1
		''' <summary>convert a local GP compliant XML reclaim file and submit to Gateway</summary>
		SubmitReclaim=2
		''' <summary> Submit a  correlation ID to the Gateway to obtain responses</summary>
		SubmitCorrelationID= 3
	End Enum
	
	#Region " Internal events to subscribed classes"
	Friend Event ErrorMessage( strMessage As String )
	Friend Event InfoMessage( strMessage As String )
	Friend Event ParsingStatus(intRead as Integer, intRejected As Integer)
	Friend Event ProcessComplete(enmProcessType as EProcessType)
	#End Region
	
	#Region "Declarations"
	''' <summary>
	''' Set by HandleXMLError and checked by SendToGateway. It stays True for the rest of the
	''' instance's life.
	''' </summary>
	Private mblnIsXMLError As Boolean = False
	Private menmProcessType as EProcessType
	Private mintErrorCount As Integer = 0
	''' <summary>
	''' Nothing in this class ever clears this list. Each WriteLogFile call writes every message
	''' gathered since construction.
	''' </summary>
	Private mlstLogMessages As List( Of String )
	Private WithEvents mobjConfig As GPConfig
	Private mobjDataPersister As CDataPersister
	Private mobjReclaim As CReclaim = Nothing
	Private mstrGatewayMessageSaveFilename As String
	Private mstrGatewayMessageXML As String
	#End Region

	#Region "Construction"
	''' <summary>
	''' Basic constructor for new manager class
	''' </summary>
	''' <remarks>
	''' Stores the local configuration class
	''' Creates a message list class to hold log messages
	''' </remarks>
	''' <param name="objConfig">The configuration details class</param>
	Public Sub New(objConfig As GPConfig)
		MyBase.New
		'
		mobjConfig = objConfig
		mlstLogMessages = New List( Of String)
		mobjDataPersister = new  CDataPersister()
		'
	End Sub
	#End Region

	#Region "Supplimentary Creation functions"
	''' <summary>
	''' Create Gateway compliant Reclaim Class
	''' </summary>
	''' <remarks></remarks>
	''' <returns>the new reclaim class</returns>
	Private Function CreateReclaim() as CReclaim
		Dim objPeriod As CReclaimPeriod
		'
		CreateReclaim = new  CReclaim(mobjDataPersister)
		'assume this from git issue #39
		CreateReclaim.blnCheckUniqueOnAdd = false
		'create the first period for the supplementary pages SPSC03462
		objPeriod = New CReclaimPeriod(mobjDataPersister)
		' Exactly one period is created. Only period 0 is totalled and checked when deciding
		' whether to submit.
		CreateReclaim.AddReclaimPeriod(objPeriod)
		
	End Function

	''' <summary>
	''' Create Gateway compliant charity class 
	''' </summary>
	''' <remarks></remarks>
	''' <returns>the newly created class</returns>
	Private Function CreateCharity() As CCharity
		Dim objData As CCharityData
		'
		CreateCharity = new  CCharity(mobjDataPersister)
		objData = CreateCharity.Data()
		objData.CharityName = mobjConfig.CharityName
		objData.CharityNumber = mobjConfig.CharityNumber
		objData.TypeOfRegulator = mobjConfig.TypeOfRegulator
		objData.NameRegulatorOther = mobjConfig.RegulatorOtherName
		objData.RegulatorNumber = mobjConfig.RegulatorNumberText
		'
		objData.ManagerType = mobjConfig.TypeOfManager
		objData.ManagerTitle = mobjConfig.AuthOffTitle
		objData.ManagerForename = mobjConfig.AuthOffForename
		objData.ManagerSurname = mobjConfig.AuthOffSurname
		objData.ManagerNameTrustee = mobjConfig.TrusteeName
		objData.ManagerPostCode = mobjConfig.AddressPostcode
		objData.ManagerTelephone = mobjConfig.PhoneText
		'
	End Function

	''' <summary>
	''' Create the gateway authentication details 
	''' </summary>
	''' <remarks>
	''' In test mode, leave the user details blank
	''' </remarks>
	''' <returns> the newly created authentication class</returns>
	Private Function CreateGatewayAuthentication() As CGatewayAuthentication
		'
		CreateGatewayAuthentication = New CGatewayAuthentication
		' Only the live endpoint gets the sender ID and password. For any other endpoint both stay
		' unset.
		If mobjConfig.TypeOfGatewayEndpoint = MEnums.EGatewayEndpointType.LiveGateway Then
			CreateGatewayAuthentication.IDSender = mobjConfig.GatewayUserID
			CreateGatewayAuthentication.Password =  mobjConfig.GatewayPassword
		End If
	End Function
	
	''' <summary>
	''' Create Gateway compliant version details
	''' </summary>
	''' <remarks></remarks>
	''' <returns></returns>
	Private Function CreateVersion() As CVersion
		Dim objData As CVersionData
		'
		CreateVersion = new  CVersion(mobjDataPersister)
		' always use 'this' version, whatever is in the config
		objData = CreateVersion.Data()
		objData.NumberMajor = My.Application.Info.Version.Major
		objData.NumberMinor = My.Application.Info.Version.Minor
		' NumberBuild takes Version.MinorRevision, which is the low 16 bits of the revision
		' number, not Version.Build.
		objData.NumberBuild = My.Application.Info.Version.MinorRevision
		'
	End Function

	''' <summary>
	''' Create Gateway compliant data for configuration
	''' Declarations are created with current settings from config if possible
	''' </summary>
	''' <remarks></remarks>
	Private Sub CreateSubmission()
		Dim objCharity As CCharity
		Dim objGatewayAuthentication as CGatewayAuthentication
		Dim objVersion As CVersion
		Dim objReclaimPeriod As CReclaimPeriod = nothing
		Dim strDonationsFilename, strOtherIncomeFilename, strGASDSfilename,strConnectedCharitiesFilename, strOverclaimAdjustFilename as string 
		
		'Create declaration source information, carrying over from any current declaration data
		mobjReclaim =  CreateReclaim()
		'Create charity records
		objCharity = CreateCharity()
		' create 'this' version
		objVersion =  CreateVersion()
		'
		strDonationsFilename = mobjConfig.FilenameDonations
		' A Nothing or empty file name skips this file silently. A named file that does not exist
		' is reported, and the submission carries on with the other files.
		If strDonationsFilename IsNot Nothing AndAlso strDonationsFilename.Length > 0 Then
			If File.Exists( strDonationsFilename) Then
				' read donations
				ReadDonations(strDonationsFilename)
			Else
				RaiseEvent ErrorMessage( string.Format("Donations file [{0}] does not exist", strDonationsFilename) )
			End If
		End If
		'
		' Other income
		strOtherIncomeFilename = mobjConfig.FilenameOtherIncome
		If strOtherIncomeFilename IsNot Nothing AndAlso strOtherIncomeFilename.Length >0  then
			If File.Exists( strOtherIncomeFilename) then
				ReadOtherIncome( strOtherIncomeFilename)
			else
				RaiseEvent ErrorMessage( string.Format("Other income file [{0}] does not exist", strOtherIncomeFilename) )				
			End IF
		End If
		' GASDS
		strGASDSfilename = mobjConfig.FilenameSmallDonations
		If strGASDSfilename IsNot Nothing AndAlso strGASDSfilename.Length >0 then
			If file.Exists( strGASDSfilename) then
				ReadSmallDonations( strGASDSfilename)
			Else
				RaiseEvent ErrorMessage( string.Format("Other GASDS file [{0}] does not exist", strGASDSfilename) )				
			end if
		end if
		' connected charities
		strConnectedCharitiesFilename = mobjConfig.FilenameConnectedCharities
		If strConnectedCharitiesFilename IsNot Nothing AndAlso strConnectedCharitiesFilename.Length >0  then
			If File.Exists( strConnectedCharitiesFilename) then
				' Connected charities are read into the charity record, not the reclaim.
				' objCharity must already have been created.
				ReadConnectedCharities( strConnectedCharitiesFilename, objCharity)
			else
				RaiseEvent ErrorMessage( string.Format("Connected charities file [{0}] does not exist", strConnectedCharitiesFilename) )				
			End IF
		End If
		' overclaim adjustment
		strOverclaimAdjustFilename = mobjConfig.FilenameOverclaimAdjustment
		if strOverclaimAdjustFilename IsNot Nothing AndAlso strOverclaimAdjustFilename.Length > 0  then
			If File.Exists( strOverclaimAdjustFilename) then
				ReadOverclaimAdjust( strOverclaimAdjustFilename)
			else
				RaiseEvent ErrorMessage( string.Format("Overclaim adjustment file [{0}] does not exist", strOverclaimAdjustFilename) )				
			end IF
		end if
		'
		'check to see if there is anything to submit in the first period
		If   mobjReclaim IsNot Nothing  andalso mobjReclaim.ListOfReclaimPeriod.Count > 0 Then
			' Only the first period is totalled and checked.
			objReclaimPeriod = mobjReclaim.ListOfReclaimPeriod( 0)		' shortcut to current period
			' 
			Dim blnIsWorthSending As Boolean
			Dim blnDonationsFound As Boolean
			Dim blnOtherIncomeFound As Boolean
			dim strLogMessage As String
			'
			blnDonationsFound = False
			blnOtherIncomeFound = False
			'   donations - only first period
			If objReclaimPeriod.ListOfGifts IsNot Nothing AndAlso objReclaimPeriod.ListOfGifts.Count > 0 Then
				Dim lstGifts As List( Of CGift)
				Dim intUpper As Integer
				Dim decTotal As Decimal
				Dim intLoop As Integer
				'
				lstGifts   = objReclaimPeriod.ListOfGifts
				intUpper = objReclaimPeriod.ListOfGifts.Count 
				decTotal = 0
				' The loop runs from 0 to Count - 1. For example, three gifts of 10.00, 5.50 and
				' 2.25 total 17.75.
				For intLoop = 0 To intUpper -1
					decTotal = decTotal + lstGifts( intLoop).Data.AmountGift 
				Next 
				'
				strLogMessage = string.Format("{0} donations will be submitted totalling {1:c}", intUpper, decTotal)
				mlstLogMessages.Add( strLogMessage)
				RaiseEvent InfoMessage(strLogMessage)
				blnIsWorthSending = True ' flag the submission is worth sending
				blnDonationsFound = True
			End If
			'   Other Income
			If objReclaimPeriod.ListOfOtherIncome IsNot Nothing AndAlso objReclaimPeriod.ListOfOtherIncome.Count > 0 Then
				dim decTotalOtherIncome as Decimal
				Dim decTotalTaxDeducted as Decimal
				'
				decTotalOtherIncome = 0
				decTotalTaxDeducted = 0
				For each objOtherIncome As COtherIncome In objReclaimPeriod.ListOfOtherIncome
					decTotalOtherIncome = decTotalOtherIncome + objOtherIncome.Data.AmountGross
					decTotalTaxDeducted  =  decTotalTaxDeducted + objOtherIncome.Data.AmountTaxDeducted
				Next 
				'
				strLogMessage = String.Format( "{0} 'Other Income' items with gross amount {1:c}, tax deducted {2:c} will be submitted",
					objReclaimPeriod.ListOfOtherIncome.Count,  decTotalOtherIncome, decTotalTaxDeducted )
				mlstLogMessages.Add( strLogMessage)
				RaiseEvent InfoMessage(strLogMessage)
				blnIsWorthSending = True	' flag the submission is worth sending
				blnOtherIncomeFound = True
			End If
			'   GASDS
			If objReclaimPeriod.ListOfSmallDonations IsNot Nothing  AndAlso objReclaimPeriod.ListOfSmallDonations.Count > 0 Then
				Dim decTotal As Decimal
				'
				decTotal = 0
				For each objData As CSmallDonations In objReclaimPeriod.ListOfSmallDonations
					decTotal = decTotal + objData.Data.AmountDonation 
				Next 
				'
				strLogMessage =  string.Format("{0} small donation entries will be submitted totalling {1:c}", objReclaimPeriod.ListOfSmallDonations.Count, decTotal)
				mlstLogMessages.Add( strLogMessage)
				RaiseEvent InfoMessage(strLogMessage)
				blnIsWorthSending = True	' flag the submission is worth sending
			End If
			'check to see if there is anything to overclaim adjust
			If mobjReclaim.Data.AmountOverclaimAdjustmentMain > 0 Then
				dim strMessage as string
				' The main overclaim adjustment is only reported as applied when donations or
				' other income exist in the first period. Small donations alone do not count.
				If blnDonationsFound OrElse blnOtherIncomeFound Then
					strMessage = string.Format( "Adjustment of {0:c} will be made for previous main overclaim", mobjReclaim.Data.AmountOverclaimAdjustmentMain)
				else
					strMessage = string.Format( "Attempted adjustment of {0:c} will NOT be made for previous main overclaim as there is no main donation or 'other income' in the same submission", mobjReclaim.Data.AmountOverclaimAdjustmentMain)
				End If
				mlstLogMessages.Add( strMessage)
				RaiseEvent InfoMessage(strMessage)
				blnIsWorthSending = True
			end If
			If mobjReclaim.Data.AmountOverclaimAdjustmentGASDS > 0 Then
				dim strMessage as string
				strMessage = string.Format( "Adjustment of {0:c} will be made for previous Small Donations overclaim", mobjReclaim.Data.AmountOverclaimAdjustmentGASDS)
				mlstLogMessages.Add( strMessage)
				RaiseEvent InfoMessage(strMessage)
				blnIsWorthSending = True
			end If
			'
			If blnIsWorthSending Then
				' create the reclaim message - there is actually  something to submit
				Dim objIRmark As CGatewayIRmarkCreator
				dim objXMLCreator As CGatewayCreateMessage
				dim objStreamWriter as StreamWriter
				dim enmGatewaySchema as MEnums.ESchemaVersion
				'
				RaiseEvent InfoMessage("Creating submission...")
				' set required data items
				mobjReclaim.Data.DateReclaim = mobjConfig.DateReclaim 
				'cheesy ;-)
				mobjReclaim.Data.ReclaimPaymentReceiver = MEnums.EReclaimPaymentReceiver.Charity

				' create objects
				objGatewayAuthentication =  CreateGatewayAuthentication()
				' create the IRmark
				Select Case mobjConfig.TypeOfSchemaVersion
					' An Unspecified setting picks the schema from the system date. Config values
					' other than the three listed leave enmGatewaySchema at the enum's default
					' value.
					Case MEnums.ESchemaVersion.Unspecified ' use the system date to determine schema version
						enmGatewaySchema = TypeOfSchemaVersionFromSystemDate()
					Case MEnums.ESchemaVersion.Version1_20130406, MEnums.ESchemaVersion.Version2_20150406	' take whatever we've got from the config
						enmGatewaySchema  = mobjConfig.TypeOfSchemaVersion
				end Select
				objXMLCreator = New CGatewayCreateMessage( mobjConfig.TypeOfGatewayEndpoint, enmGatewaySchema , objGatewayAuthentication )
				objXMLCreator.ObjectCharity = objCharity
				objXMLCreator.ObjectReclaim  = mobjReclaim
				objXMLCreator.ObjectVersion = objVersion
				objXMLCreator.NameProduct = "NorlaLor|TorvaRa"
				objXMLCreator.IsCompressed = mobjConfig.IsGatewayCompress
				'
				addhandler objXMLCreator.XMLError, AddressOf HandleXMLError
				mstrGatewayMessageXML = objXMLCreator.CreateMessageWithoutIRmark
				'
				objIRmark = New CGatewayIRmarkCreator( mstrGatewayMessageXML)
				' The IRmark is worked out from the complete message built just above, and the
				' result replaces the stored text. The saved file and the later submission both
				' use this version, so the message must be final before this step.
				mstrGatewayMessageXML = objIRmark.strXMLWithIRmark
				' save to the filing folder
				mstrGatewayMessageSaveFilename = string.Format("{0}\{1:yyyy-MM-dd}_Submission.xml", mobjConfig.GatewayFolderOutput, mobjConfig.DateReclaim )
				objStreamWriter = New StreamWriter( mstrGatewayMessageSaveFilename)
				objStreamWriter.Write( mstrGatewayMessageXML)
				' Dispose flushes the writer and closes the file.
				objStreamWriter.Dispose()
			Else
				Show_ErrorMessage("Nothing to reclaim")
			End If
		Else 
			Show_ErrorMessage("Nothing to reclaim")
		End If
	End Sub
	#End Region
	
	#Region " File Reading procedures"
	''' <summary>
	''' Process the donations file into usable loca data 
	''' </summary>
	''' <remarks></remarks>
	''' <param name="strDonationsFilename"></param>
	Private Sub ReadDonations( strDonationsFilename As String)
		Dim objGPReaderDonation as GPReaderDonation
		Dim strMessage As String
		dim strPlural as string = Nothing
		dim strWere as string 
		'
		objGPReaderDonation = new  GPReaderDonation( mobjConfig, mobjReclaim, mobjDataPersister)
		' There is no Nothing check on mobjReclaim here, unlike the other readers. This relies on
		' CreateSubmission assigning mobjReclaim before the donations file is read.
		AddHandler objGPReaderDonation.Progress,  AddressOf HandleProgress
		AddHandler objGPReaderDonation.ErrorMessage, AddressOf Show_ErrorMessage
		'
		objGPReaderDonation.CreateReclaimFrom( strDonationsFilename)
		'
		If objGPReaderDonation.intFailedLineCount > 0 Then
			' strPlural stays Nothing for a single row and formats as empty. One rejected row
			' gives "1 row ... was rejected", and three give "3 rows ... were rejected".
			if objGPReaderDonation.intFailedLineCount <> 1 Then
				strPlural = "s"
				strWere = "were"
			Else
				strWere = "was"
			End If
			'
			strMessage = String.Format( "{0} row{1} in the donations file {2} rejected. see file file '{3}'", objGPReaderDonation.intFailedLineCount, strPlural, strWere, objGPReaderDonation.strFailedFilename)
			'
			mlstLogMessages.Add( strMessage)
			RaiseEvent InfoMessage( strMessage)
		Else
			strMessage= "No rows in the donations file were rejected"
			mlstLogMessages.Add( strMessage)
			RaiseEvent InfoMessage( strMessage)
		end If
		'
	End Sub
	
	
	''' <summary>
	''' procedure to check for other income items and read into the reveal structure 
	''' </summary>
	''' <remarks></remarks>
	''' <param name="strFilename"></param>
	Private Sub ReadOtherIncome( strFilename As String )
		Dim objReader As GPReaderOtherIncome
		Dim strMessage As String
		dim strPlural as string = Nothing
		dim strWere as string 
		'
		If mobjReclaim Is Nothing Then mobjReclaim = new  CReclaim( mobjDataPersister)
		objReader = new  GPReaderOtherIncome(mobjConfig, mobjReclaim, mobjDataPersister)
		addhandler objReader.Progress, AddressOf HandleProgress
		objReader.CreateReclaimFrom( strFilename)
		'
		If objReader.CountFailedLines > 0 Then
			if objReader.CountFailedLines <> 1 Then
				strPlural = "s"
				strWere = "were"
			Else
				strWere = "was"
			End If
			'
			strMessage = String.Format( "{0} row{1} in the Other Income file {2} rejected. see file file '{3}'", objReader.CountFailedLines, strPlural, strWere, objReader.FilenameFailed)
			'
			mlstLogMessages.Add( strMessage)
			RaiseEvent InfoMessage( strMessage)
		Else
			strMessage= "No rows in the Other Income file were rejected"
			mlstLogMessages.Add( strMessage)
			RaiseEvent InfoMessage( strMessage)
		end If
		'	
	End Sub

	''' <summary>
	''' Process the Gift Aid small donations file  into useable local data
	''' </summary>
	''' <remarks></remarks>
	''' <param name="strFilename"> sequential file to process</param>
	private sub ReadSmallDonations( strFilename As String)
		Dim objReader As GPReaderSmallDonations
		Dim strMessage As String
		dim strPlural as string = Nothing
		dim strWere as string 
		'
		If mobjReclaim Is Nothing Then mobjReclaim = new  CReclaim( mobjDataPersister)
		objReader = new  GPReaderSmallDonations(mobjConfig, mobjReclaim, mobjDataPersister)
		addhandler objReader.Progress, AddressOf HandleProgress
		objReader.CreateReclaimFrom( strFilename)
		'
		If objReader.CountFailedLines > 0 Then
			if objReader.CountFailedLines <> 1 Then
				strPlural = "s"
				strWere = "were"
			Else
				strWere = "was"
			End If
			'
			strMessage = String.Format( "{0} row{1} in the GASDS file {2} rejected. see file file '{3}'", objReader.CountFailedLines, strPlural, strWere, objReader.FilenameFailed)
			'
			mlstLogMessages.Add( strMessage)
			RaiseEvent InfoMessage( strMessage)
		Else
			strMessage= "No rows in the GASDS file were rejected"
			mlstLogMessages.Add( strMessage)
			RaiseEvent InfoMessage( strMessage)
		end If
	End Sub
	
	''' <summary>
	''' parse the connected charity file
	''' </summary>
	''' <param name="strFilename">location of the sequential file to read</param>
	''' <param name="objCharity">the description of the host charity</param>
	''' <remarks></remarks>
	Private Sub ReadConnectedCharities( strFilename As String, objCharity As CCharity )
		' 
		Dim objReader As GPReaderConnectedCharity
		Dim strMessage As String
		dim strPlural as string = Nothing
		dim strWere as string 
		'
		
		objReader = new  GPReaderConnectedCharity(mobjConfig, objCharity, mobjDataPersister)
		
		addhandler objReader.Progress, AddressOf HandleProgress
		
		objReader.CreateReclaimFrom( strFilename)
		'
		If objReader.CountFailedLines > 0 Then
			if objReader.CountFailedLines <> 1 Then
				strPlural = "s"
				strWere = "were"
			Else
				strWere = "was"
			End If
			'
			strMessage = String.Format( "{0} row{1} in the connected charities file {2} rejected. see file file '{3}'", objReader.CountFailedLines, strPlural, strWere, objReader.FilenameFailed)
			'
			mlstLogMessages.Add( strMessage)
			RaiseEvent InfoMessage( strMessage)
		Else
			strMessage= "No rows in the connected charities file were rejected"
			mlstLogMessages.Add( strMessage)
			RaiseEvent InfoMessage( strMessage)
		end If
		'
	End Sub
	'
	''' <summary>
	''' read the overclaim collection file  into local data
	''' </summary>
	''' <remarks></remarks>
	''' <param name="strFilename">The location of the sequential file to process</param>
	Private Sub ReadOverclaimAdjust( strFilename As String )
		'
		Dim objReader As GPReaderOverclaimAdjust
		Dim strMessage As String
		dim strPlural as string = Nothing
		dim strWere as string 
		'
		If mobjReclaim Is Nothing  Then mobjReclaim = new  CReclaim( mobjDataPersister)

		' No Progress handler is attached, so reading this file shows no running line count.
		objReader = new  GPReaderOverclaimAdjust(mobjConfig, mobjReclaim, mobjDataPersister)
		objReader.CreateReclaimFrom( strFilename)
		'
		If objReader.CountFailedLines > 0 Then
			if objReader.CountFailedLines <> 1 Then
				strPlural = "s"
				strWere = "were"
			Else
				strWere = "was"
			End If
			'
			strMessage = String.Format( "{0} row{1} in the overclaim adjustment file {2} rejected. see file file '{3}'", objReader.CountFailedLines, strPlural, strWere, objReader.FilenameFailed)
			'
			mlstLogMessages.Add( strMessage)
			RaiseEvent InfoMessage( strMessage)
		Else
			strMessage= "No rows in the overclaim adjustment file were rejected"
			mlstLogMessages.Add( strMessage)
			RaiseEvent InfoMessage( strMessage)
		end If
	End Sub
	#End Region

	#Region "Gateway Result"
	''' <summary>
	''' Submit a given gateway XML message to the live or test environment
	''' </summary>
	''' <remarks>
	''' This function is for general and specific submissions to the gateway, so all parameters must always be set in the 
	''' calling function. 
	''' An object reference is used for log tracability
	''' </remarks>
	''' <param name="enmGatewaySubmissionType">the type of submission to be made</param>
	''' <param name="strGatewayMessageXML">the text-string to be sent to the Gateway </param>
	''' <param name="objReclaim"></param>
	Private Sub GatewaySubmit(enmGatewaySubmissionType As  MEnums.EGatewaySubmissionType, strGatewayMessageXML As String, objReclaim As CReclaim)
		Dim objGatewayResult As CGatewayCommunicate
		'
		'Submit data
		Dim objWebProxy As WebProxy = nothing
		Dim objNetCredentials As NetworkCredential
		Dim enmGatewayEndpointType As MEnums.EGatewayEndpointType = mobjConfig.TypeOfGatewayEndpoint
	
		' A proxy is only built when enabled and a URL is given. Otherwise objWebProxy stays
		' Nothing and is passed as such.
		If mobjConfig.IsUseProxy Then
			Dim strProxyTmp As String = Nothing
			strProxyTmp = mobjConfig.ProxyURL
			If strProxyTmp IsNot Nothing AndAlso strProxyTmp.Length > 0 Then
				objWebProxy = New WebProxy(strProxyTmp)
				strProxyTmp = mobjConfig.ProxyUsername 
				If strProxyTmp IsNot Nothing AndAlso strProxyTmp.Length > 0 Then
					' With a user name the proxy uses these explicit credentials. Without one it
					' uses the default credentials of the process's Windows user.
					objNetCredentials = New NetworkCredential(strProxyTmp, mobjConfig.ProxyPassword , mobjConfig.ProxyDomain )
					objWebProxy.Credentials = objNetCredentials
				Else
					objWebProxy.Credentials = CredentialCache.DefaultCredentials
				End If
			End If
		End If
		'
		objGatewayResult = new  CGatewayCommunicate( mobjConfig.GatewayCountMaxPoll,	enmGatewayEndpointType, objWebProxy, 	mobjConfig.GatewayURL)
	
		' An empty or Nothing message sends nothing and raises no event. This happens when
		' CreateSubmission found nothing to reclaim, because mstrGatewayMessageXML is only
		' assigned when there is something worth sending.
		If strGatewayMessageXML IsNot Nothing  AndAlso strGatewayMessageXML.Length > 0 Then
			' The transaction ID to check is only passed for a DataRequest with a reclaim present.
			If enmGatewaySubmissionType = MEnums.EGatewaySubmissionType.DataRequest AndAlso Not objReclaim Is Nothing Then
				'provided for polling for status - see GD do DataRequest for a more detailed explanation
				objGatewayResult.TextTransactionIDToCheck = objReclaim.Data.TransactionIDText
			End If
			'
			AddHandler objGatewayResult.GatewayMessageStateChange, AddressOf HandleGatewayMessageStateChange
			objGatewayResult.FolderDebug  = mobjConfig.FolderDebug 
			'
			objGatewayResult.Submit(strGatewayMessageXML, enmGatewaySubmissionType)
		End If
	End Sub

	''' <summary>
	''' Handles the state change event from the gateway.
	''' </summary>
	''' <remarks></remarks>
	''' <param name="enmCurrentState">Up-To-Date information on the state of the gateway processing</param>
	Private Sub HandleGatewayMessageStateChange( enmCurrentState As  MEnums.EGatewayCurrentState, objGatewayCommunicate As CGatewayCommunicate)
		Dim strMessage As String
		Dim objGatewayError As CGatewayError
		
		Select Case enmCurrentState
			Case MEnums.EGatewayCurrentState.Acknowledgement   ' this is an interim response
				Show_TimedMessage( "Message Acknowledged by Gateway")
			Case  MEnums.EGatewayCurrentState.ClaimSubmitted 
				Show_TimedMessage( "Claim submitted to Gateway")
			Case MEnums.EGatewayCurrentState.Deleted 
				Show_TimedMessage( "Gateway resources released. Transaction complete.")
			Case MEnums.EGatewayCurrentState.DeleteResources 
				Show_TimedMessage( "Closing Gateway and releasing resources.")
			Case MEnums.EGatewayCurrentState.ErrorOnDelete
				Show_TimedMessage( "Error reported from Gateway on trying to release resources [Delete_Request]")
			Case MEnums.EGatewayCurrentState.IsError  
				Dim intErrorCount As Integer
				'
				If objGatewayCommunicate.ListOfGatewayError Is Nothing OrElse objGatewayCommunicate.ListOfGatewayError.Count = 0 Then
					Show_TimedMessage( "An error occurred, but no details given by Gateway.")
				Else
					Show_TimedMessage( "ERRORS occurred in Gateway:")
					For Each objGatewayError In objGatewayCommunicate.ListOfGatewayError
						' VB starts intErrorCount at zero, so gateway errors are numbered from 1.
						intErrorCount = intErrorCount + 1
						'
						strMessage = String.Format( "  {0}:- {1}", intErrorCount, objGatewayError.ToString)
						'
						If mobjConfig.IsSilent = False Then
							Console.WriteLine(strMessage)
						End If
						' Unlike Show_ErrorMessage, each gateway error is raised as an event even
						' when it has also been written to the console. It is not counted in
						' mintErrorCount.
						RaiseEvent ErrorMessage( strMessage)
						mlstLogMessages.Add(strMessage)
					Next
				End If
			Case MEnums.EGatewayCurrentState.Polling 
				strMessage = String.Format("Waiting {0} seconds before polling for receipt...", objGatewayCommunicate.NumberPollInterval)
				' The attempt count is appended only after the first poll. For example, a
				' NumberPollCount of 2 with a maximum of 10 shows "(attempt 3 of 10)".
				If objGatewayCommunicate.NumberPollCount > 0 Then	strMessage = strMessage & string.Format( "(attempt {0} of {1})", objGatewayCommunicate.NumberPollCount + 1, objGatewayCommunicate.NumberMaxPollCount) 
				Show_TimedMessage( strMessage)
			Case  MEnums.EGatewayCurrentState.Response 
				strMessage = objGatewayCommunicate.TextReceiptMessage
				' An empty receipt text falls back to a fixed message.
				If strMessage Is Nothing OrElse strMessage.Length = 0 Then	strMessage = "Receipt received." 
				Show_TimedMessage( strMessage)
				' save receipt
				SaveReceipt( objGatewayCommunicate.TextXMLResponse)
			Case MEnums.EGatewayCurrentState.StatusAwaitingProcessing
				Show_TimedMessage( "Reclaim is awaiting processing")
			Case MEnums.EGatewayCurrentState.StatusReadyForRetrieval 
				Show_TimedMessage( "Reclaim is ready for retrieval")
			Case MEnums.EGatewayCurrentState.StatusRequest
				Show_TimedMessage( "Query sent to Gateway...")
			Case MEnums.EGatewayCurrentState.StatusSubmissionError
				Show_TimedMessage( "There was a submission error. Try resubmitting the reclaim.")
			Case MEnums.EGatewayCurrentState.StatusSubmissionNotFound
				Show_TimedMessage( "The reclaim could not be located. Try resubmitting the reclaim.")
			Case MEnums.EGatewayCurrentState.TryAgainLater
				' The correlation ID is saved so that a later run can poll with it. A non-empty
				' CorrelationID in the config makes processing take the poll path instead of
				' building a submission.
				Show_TimedMessage( string.Format("The maximum configured poll count of {0} was reached. Try polling again later using CorrelationID=[{1}]",  mobjConfig.GatewayCountMaxPoll, objGatewayCommunicate.TextCorrelationID))
				SaveCorrelationID( objGatewayCommunicate.TextCorrelationID)
			' No correlation ID exists at this stage, so nothing is saved for a later poll.
			Case MEnums.EGatewayCurrentState.SubmissionError
				'we don't want to continue past this point, and do not have a correlation ID
				Show_TimedMessage( objGatewayCommunicate.TextSubmissionError )
		End Select
	End Sub
	''' <summary>
	''' Function to handle events sent from the conversion file readers
	''' </summary>
	''' <remarks>
	''' Updates the display with current numbers of claim lines
	''' A carriage return is issued so that the display is not affected
	''' </remarks>
	''' <param name="intCount">the line being processed</param>
	''' <param name="intRejected">the number of lines which have failed</param>
	Private Sub HandleProgress( intCount As  Integer, intRejected As Integer) 
		If mobjConfig.IsSilent = False Then
			' The carriage return without a line feed moves back to the start of the line, so each
			' count overwrites the previous one. The same text is used for every file reader.
			Console.Write("{0}Read: {1} donation lines ({2} rejected)", ControlChars.Cr, intCount, intRejected)
		Else
			' In silent mode the counts go to subscribers instead of the console.
			RaiseEvent ParsingStatus(intCount, intRejected)
		End If
	End Sub
	''' <summary>
	''' XML message could not be created, so stop the process
	''' </summary>
	''' <param name="strMessage">the error message</param>
	Private Sub HandleXMLError( strMessage As String)
		' This flag is only ever set here and never cleared. Once an XML error occurs, this
		' instance will not submit again.
		mblnIsXMLError = True
		Show_ErrorMessage(strMessage)
	End Sub
	#End Region

	#Region " Correlation ID "
	''' <summary>
	''' If we are sending a correlation ID to the gateway to get the response XDocument
	''' </summary>
	Private Sub ProcessCorrelationID()
		Dim objGatewayCreatePoll As New CGatewayCreatePoll()
		Dim strMessage As String
		'
		strMessage = objGatewayCreatePoll.CreateMessage( mobjConfig.CorrelationID)
		'
		GatewaySubmit( MEnums.EGatewaySubmissionType.SubmissionPoll, strMessage, Nothing)
	End Sub
	#End Region

	#Region " Console Processing"
	''' <summary>
	''' Console procedures
	''' </summary>
	''' <remarks></remarks>
	Friend Sub ProcessFromConsole()
		Dim objConfigReader As New GPReaderConfig(mobjConfig)
		AddHandler objConfigReader.ErrorMessage,  AddressOf Show_ErrorMessage
		AddHandler objConfigReader.TimedMessage,  AddressOf Show_TimedMessage
		'
		objConfigReader.ReadConfigXML()
		' Configuration errors skip all processing, but the log file is still written.
		If objConfigReader.CountError = 0 Then 
			With mobjConfig
				' A non-empty correlation ID takes precedence. The data files are then not read
				' and no submission is created.
				If .CorrelationID IsNot  Nothing AndAlso .CorrelationID.Length > 0 Then
					ProcessCorrelationID( )
				Else
					CreateSubmission()
					' With IsCreateOnly the message is built and saved but never sent.
					If Not  .IsCreateOnly Then 
						SendToGateway()
					End If
				End If
			End With
		Else
			RaiseEvent InfoMessage("There are errors in the configuration file - process stopped")
		End If
		WriteLogFile()
		RaiseEvent InfoMessage("Finished.")
	End Sub
	#End Region

	#Region "Win Gui Processing "
	''' <summary>
	''' Gui processing
	''' </summary>
	''' <remarks></remarks>
	Friend Sub ProcessFromGPMain()
		'Select type of process to REQUEST
		Select Case enmProcessType
			Case EProcessType.CreateReclaim
				CreateSubmission()
				WriteLogFile()
				' signal main the process is complete
				RaiseEvent InfoMessage("Donations processed and ready to send.")
				RaiseEvent ProcessComplete( EProcessType.CreateReclaim)
			Case EProcessType.SubmitReclaim  
				' SubmitReclaim only does anything after CreateReclaim has run on this same
				' instance. Otherwise mobjReclaim is Nothing and the call returns silently.
				If mobjReclaim IsNot Nothing Then
					' Licence results other than IsOlder or IsNewer stop the submission without
					' any message.
					If mobjConfig.ObjectLicence.IsValid Then
						SendToGateway()
						' signal main the process is complete
						RaiseEvent InfoMessage("Finished.")
						RaiseEvent ProcessComplete( EProcessType.SubmitReclaim)
					else
						Select Case 	MUtils.TypeOfLicenceVersionValidity( MEnums.ESoftwareType.TorvaRa, mobjConfig.ObjectLicence.TextVersion)  
							Case MEnums.ELicenceValidity.IsOlder
								RaiseEvent ErrorMessage("The licence is for an older version of TorvaRa.")
							Case MEnums.ELicenceValidity.IsNewer
								RaiseEvent ErrorMessage("The license is for a newer version of TorvaRa")
						End Select
					End If
				End if
			Case EProcessType.SubmitCorrelationID 
				With mobjConfig
					If .CorrelationID IsNot Nothing AndAlso  .CorrelationID.Length > 0 Then
						ProcessCorrelationID( )
					End if
				End With 
		End Select
	End Sub
	''' <summary>
	''' Gateway returned a correlation ID. Grab it for later processing,
	''' from an email to a human message to the processor
	''' </summary>
	''' <param name="strCorrelationID">to be read</param>
	Private Sub SaveCorrelationID( strCorrelationID As String)
		Dim strFilename As  string
		Dim objStreamWriter As System.IO.StreamWriter
		'
		strFilename = string.Format( "{0}\{1:yyyy-MM-dd}_CorrelationID.txt", mobjConfig.GatewayFolderOutput, mobjConfig.DateReclaim, strCorrelationID) 
		' save to the filing folder 
		objStreamWriter = New StreamWriter( strFilename)
		objStreamWriter.WriteLine( strCorrelationID)
		objStreamWriter.Flush()
		objStreamWriter.Dispose()
		RaiseEvent InfoMessage( string.Format("Correlation ID file save as [{0}]", strFilename) )
	End Sub
	''' <summary>
	''' write the reply document to file
	''' </summary>
	''' <remarks>
	''' incorporate a created date in the file name for possible multiple requests 
	''' </remarks>
	''' <param name="strReceipt"> the XDocument to save as an XML file</param>
	Private Sub SaveReceipt( strReceipt As String)
		Dim objStreamWriter As System.IO.StreamWriter
		dim strFilename As  string
	
		' The name uses the reclaim date, so a later receipt for the same reclaim date replaces
		' the earlier file.
		strFilename = string.Format("{0}\{1:yyyy-MM-dd}_Receipt.xml", mobjConfig.GatewayFolderOutput, mobjConfig.DateReclaim)
		'
		objStreamWriter = New StreamWriter(strFilename)
		objStreamWriter.Write(strReceipt)
		objStreamWriter.Flush()
		objStreamWriter.Dispose()
	End Sub
	''' <summary>
	''' Send  a Gateway compliant XML message for a reclaim transaction
	''' </summary>
	''' <remarks></remarks>
	Private Sub SendToGateway()
		
		If mblnIsXMLError Then
			RaiseEvent ErrorMessage( "!!! SUBMISSION NOT SENT !!! Please correct any errors indicated above.")
		Else 
			GatewaySubmit(MEnums.EGatewaySubmissionType.SubmissionRequest, mstrGatewayMessageXML, mobjReclaim)
		End If
	End Sub
	#End Region
	
	#Region "Message procedures"
	''' <summary>
	''' write the error message to the two available centres - log and either console or visible form
	''' </summary>
	''' <remarks></remarks>
	''' <param name="strMessage">the message to write</param>
	Private Sub Show_ErrorMessage(strMessage As String)
		' In console mode errors are printed and no ErrorMessage event is raised. Both paths log
		' the message and add to mintErrorCount.
		If mobjConfig.IsSilent = False Then
			System.Console.WriteLine(strMessage)
		Else
			RaiseEvent ErrorMessage( strMessage) 
		End If
		mlstLogMessages.Add(strMessage)
		mintErrorCount +=1
	End Sub
	''' <summary>
	''' add an informational timestamped  string to the console and log file
	''' </summary>
	Private Sub Show_TimedMessage(strMessage As String)
		Dim strFormatted As String
		' The log and console get the timestamp to hundredths of a second. The InfoMessage event
		' carries the message without it.
		strFormatted = string.Format("{0:yyyy-MM-dd:HH:mm:ss.ff} : {1}", DateTime.Now, strMessage)
		If mobjConfig.IsSilent = False Then
			System.Console.WriteLine(strFormatted)
		Else
			RaiseEvent InfoMessage(strMessage)
		End If
		mlstLogMessages.Add(strFormatted)
	End Sub
	''' <summary>
	''' Write contents of message list to a standard log file that is date stamped
	''' </summary>
	''' <remarks></remarks>
	Private Sub WriteLogFile()
		' Declare current variables
		Dim strFilename As String
		Dim strCurrentLine As String
		Dim objStreamWriter As StreamWriter
		
		' Put a logfile in the outbox 
		strFilename = String.Format("{0}\{1:yyyy-MM-dd}_Log.txt", mobjConfig.GatewayFolderOutput, mobjConfig.DateReclaim)
		
		'Write contents
		objStreamWriter = New StreamWriter(strFilename, True)
		' This writes every message held since the instance was created, not just those from the
		' current process.
		For Each strCurrentLine In mlstLogMessages
			objStreamWriter.WriteLine(strCurrentLine)
		Next
		objStreamWriter.Flush()
		objStreamWriter.Dispose()
	End Sub
	#End Region
	
	#Region "properties"
	Friend Property enmProcessType() As EProcessType
		Set(value As EProcessType)
			menmProcessType = value
		End Set
		Get
			enmProcessType = menmProcessType
		End Get
	End Property
	' property to get the filename that the Gateway message has been saved as 
	Friend ReadOnly Property strGatewayMessageSaveFilename as String 
		Get
			return mstrGatewayMessageSaveFilename
		End Get
	End Property
	#End Region
End Class
