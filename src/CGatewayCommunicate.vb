''' <summary>
''' Holds the conversation with the gateway for one claim: posts the submission, polls the
''' ResponseEndPoint at the interval the gateway gives until a response, an error or the maximum
''' number of polls, then asks the gateway to delete the submission's resources. Each step is
''' reported through GatewayMessageStateChange.
''' </summary>
Friend Class CGatewayCommunicate

    Friend Event GatewayMessageStateChange(ByVal enmCurrentState As MEnums.EGatewayCurrentState, ByVal objGatewayCommunicate As CGatewayCommunicate)

    Private Const mstrEnvelope As String = "http://www.govtalk.gov.uk/CM/envelope"

    ''' <summary>
    ''' With a folder set, each message sent and received is written there as a file.
    ''' </summary>
    Friend FolderDebug As String
    Friend TextTransactionIDToCheck As String

    Private mintMaxPollCount As Integer
    Private mobjWebProxy As Net.WebProxy
    Private mstrURL As String
    Private mstrPollURL As String
    Private mintPollCount As Integer = 0
    Private mintPollInterval As Integer = 0
    Private mintDebugCount As Integer = 0
    Private mstrCorrelationID As String
    Private mstrReceiptMessage As String
    Private mstrXMLResponse As String
    Private mstrSubmissionError As String
    Private mlstGatewayError As New List(Of CGatewayError)

    ''' <summary>
    ''' A proxy of Nothing sends straight to the gateway.
    ''' </summary>
    Friend Sub New(ByVal intMaxPollCount As Integer, ByVal enmEndpointType As MEnums.EGatewayEndpointType,
                   ByVal objWebProxy As Net.WebProxy, ByVal strURL As String)
        mintMaxPollCount = intMaxPollCount
        mobjWebProxy = objWebProxy
        mstrURL = strURL
        mstrPollURL = strURL
    End Sub

    ''' <summary>
    ''' SubmissionRequest sends a claim; SubmissionPoll starts at the polling step with the
    ''' CorrelationID in the poll message it is given.
    ''' </summary>
    Friend Sub Submit(ByVal strMessage As String, ByVal enmSubmissionType As MEnums.EGatewaySubmissionType)
        Dim xAnswer As XDocument

        Try
            Select Case enmSubmissionType
                Case MEnums.EGatewaySubmissionType.SubmissionRequest
                    xAnswer = Post(mstrURL, strMessage, "Submission")
                    ChangeState(MEnums.EGatewayCurrentState.ClaimSubmitted)
                    Select Case Qualifier(xAnswer)
                        Case "acknowledgement"
                            ReadAcknowledgement(xAnswer)
                            ChangeState(MEnums.EGatewayCurrentState.Acknowledgement)
                            Poll(New CGatewayCreatePoll().CreateMessage(mstrCorrelationID))
                        Case Else
                            ReadAnswer(xAnswer)
                    End Select

                Case MEnums.EGatewaySubmissionType.SubmissionPoll
                    mstrCorrelationID = XDocument.Parse(strMessage).Descendants(XName.Get("CorrelationID", mstrEnvelope)).First.Value
                    Poll(strMessage)
            End Select
        Catch ex As Exception When TypeOf ex Is Net.WebException OrElse TypeOf ex Is Xml.XmlException
            ' Nothing usable came back from the gateway.
            mstrSubmissionError = String.Format("The gateway could not be reached or gave no usable answer: {0}", ex.Message)
            ChangeState(MEnums.EGatewayCurrentState.SubmissionError)
        End Try
    End Sub

    ''' <summary>
    ''' Polls until the answer is no longer an acknowledgement, or the maximum count is reached.
    ''' </summary>
    Private Sub Poll(ByVal strPollMessage As String)
        Dim xAnswer As XDocument

        Do While mintPollCount < mintMaxPollCount
            ChangeState(MEnums.EGatewayCurrentState.Polling)
            Threading.Thread.Sleep(mintPollInterval * 1000)
            mintPollCount += 1
            xAnswer = Post(mstrPollURL, strPollMessage, "Poll")
            If Qualifier(xAnswer) <> "acknowledgement" Then
                ReadAnswer(xAnswer)
                Exit Sub
            End If
            ReadAcknowledgement(xAnswer)
        Loop
        ChangeState(MEnums.EGatewayCurrentState.TryAgainLater)
    End Sub

    ''' <summary>
    ''' A response gives the receipt and an error its list of errors; either way the resources are
    ''' deleted then.
    ''' </summary>
    Private Sub ReadAnswer(ByVal xAnswer As XDocument)
        If Qualifier(xAnswer) = "response" Then
            mstrXMLResponse = xAnswer.ToString
            mstrReceiptMessage = xAnswer.Descendants.Where(Function(xNode) xNode.Name.LocalName = "Message" AndAlso
                                                            xNode.Parent.Name.LocalName = "IRmarkReceipt").Select(Function(xNode) xNode.Value).FirstOrDefault
            ChangeState(MEnums.EGatewayCurrentState.Response)
        Else
            mlstGatewayError.AddRange(xAnswer.Descendants.Where(Function(xNode) xNode.Name.LocalName = "Error").Select(Function(xNode) New CGatewayError(xNode)))
            ChangeState(MEnums.EGatewayCurrentState.IsError)
        End If
        Dim strCorrelationID As String = CorrelationID(xAnswer)
        If strCorrelationID.Length > 0 Then mstrCorrelationID = strCorrelationID
        If mstrCorrelationID IsNot Nothing AndAlso mstrCorrelationID.Length > 0 Then DeleteResources()
    End Sub

    Private Sub DeleteResources()
        Dim xAnswer As XDocument

        ChangeState(MEnums.EGatewayCurrentState.DeleteResources)
        xAnswer = Post(mstrURL, New CGatewayCreatePoll().CreateMessage(mstrCorrelationID, "request", "delete"), "Delete")
        If Qualifier(xAnswer) = "response" Then
            ChangeState(MEnums.EGatewayCurrentState.Deleted)
        Else
            ChangeState(MEnums.EGatewayCurrentState.ErrorOnDelete)
        End If
    End Sub

    ''' <summary>
    ''' Takes the CorrelationID, where to poll and how long to wait from an acknowledgement.
    ''' </summary>
    Private Sub ReadAcknowledgement(ByVal xAnswer As XDocument)
        Dim xEndPoint As XElement = xAnswer.Descendants(XName.Get("ResponseEndPoint", mstrEnvelope)).FirstOrDefault

        mstrCorrelationID = CorrelationID(xAnswer)
        If xEndPoint IsNot Nothing Then
            If xEndPoint.Value.Trim.Length > 0 Then mstrPollURL = xEndPoint.Value.Trim
            If xEndPoint.Attribute("PollInterval") IsNot Nothing Then mintPollInterval = Val(xEndPoint.Attribute("PollInterval").Value)
        End If
    End Sub

    Private Shared Function Qualifier(ByVal xAnswer As XDocument) As String
        Return xAnswer.Descendants(XName.Get("Qualifier", mstrEnvelope)).Select(Function(xNode) xNode.Value).FirstOrDefault
    End Function

    Private Shared Function CorrelationID(ByVal xAnswer As XDocument) As String
        Return xAnswer.Descendants(XName.Get("CorrelationID", mstrEnvelope)).Select(Function(xNode) xNode.Value.Trim).DefaultIfEmpty("").First
    End Function

    ''' <summary>
    ''' Posts one message as text/xml and reads the answer, keeping both in the debug folder.
    ''' </summary>
    Private Function Post(ByVal strURL As String, ByVal strMessage As String, ByVal strStep As String) As XDocument
        Dim objRequest As Net.HttpWebRequest = Net.WebRequest.Create(strURL)
        Dim objResponse As Net.WebResponse
        Dim strAnswer As String

        WriteDebug(strStep & "_Sent", strMessage)
        objRequest.Method = "POST"
        objRequest.ContentType = "text/xml"
        objRequest.Proxy = mobjWebProxy
        Using objWriter As New IO.StreamWriter(objRequest.GetRequestStream, New Text.UTF8Encoding(False))
            objWriter.Write(strMessage)
        End Using
        Try
            objResponse = objRequest.GetResponse
        Catch ex As Net.WebException When ex.Response IsNot Nothing
            objResponse = ex.Response
        End Try
        Using objReader As New IO.StreamReader(objResponse.GetResponseStream)
            strAnswer = objReader.ReadToEnd
        End Using
        objResponse.Close()
        WriteDebug(strStep & "_Received", strAnswer)

        Return XDocument.Parse(strAnswer)
    End Function

    Private Sub WriteDebug(ByVal strName As String, ByVal strText As String)
        If FolderDebug Is Nothing OrElse FolderDebug.Length = 0 Then Exit Sub
        mintDebugCount += 1
        IO.File.WriteAllText(IO.Path.Combine(FolderDebug, String.Format("{0:yyyyMMdd-HHmmss}_{1:000}_{2}.xml", Date.Now, mintDebugCount, strName)), strText)
    End Sub

    Private Sub ChangeState(ByVal enmCurrentState As MEnums.EGatewayCurrentState)
        RaiseEvent GatewayMessageStateChange(enmCurrentState, Me)
    End Sub

    Friend ReadOnly Property ListOfGatewayError As List(Of CGatewayError)
        Get
            Return mlstGatewayError
        End Get
    End Property

    Friend ReadOnly Property NumberPollCount As Integer
        Get
            Return mintPollCount
        End Get
    End Property

    Friend ReadOnly Property NumberPollInterval As Integer
        Get
            Return mintPollInterval
        End Get
    End Property

    Friend ReadOnly Property NumberMaxPollCount As Integer
        Get
            Return mintMaxPollCount
        End Get
    End Property

    Friend ReadOnly Property TextCorrelationID As String
        Get
            Return mstrCorrelationID
        End Get
    End Property

    Friend ReadOnly Property TextReceiptMessage As String
        Get
            Return mstrReceiptMessage
        End Get
    End Property

    Friend ReadOnly Property TextXMLResponse As String
        Get
            Return mstrXMLResponse
        End Get
    End Property

    Friend ReadOnly Property TextSubmissionError As String
        Get
            Return mstrSubmissionError
        End Get
    End Property

End Class
