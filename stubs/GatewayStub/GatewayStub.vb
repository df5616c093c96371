''' <summary>
''' STAND-IN for the tax gateway, which cannot be had here. It listens on the program's Local
''' endpoint and answers submission, poll and delete messages as the gateway does, each answer
''' worked out from what it receives: it checks the message, recomputes the IRmark, keeps each
''' submission under a new CorrelationID until it is deleted and writes the receipt from the claim.
''' </summary>
Friend Class CGatewayStub

    Private Const mstrEnvelope As String = "http://www.govtalk.gov.uk/CM/envelope"
    Friend Const URL As String = "http://localhost:5665/LTS/LTSPostServlet"

    ''' <summary>
    ''' A submission kept until it is deleted: its claim and the polls still needed before the
    ''' response is ready.
    ''' </summary>
    Private Class CSubmission
        Friend Claim As Xml.XmlElement
        Friend IRmark As String
        Friend PollsToGo As Integer
    End Class

    Private ReadOnly mintPollsNeeded As Integer
    Private ReadOnly mintPollInterval As Integer
    Private ReadOnly mobjListener As New Net.HttpListener
    Private ReadOnly mdicSubmissions As New Dictionary(Of String, CSubmission)

    Friend Sub New(ByVal intPollsNeeded As Integer, ByVal intPollInterval As Integer)
        mintPollsNeeded = intPollsNeeded
        mintPollInterval = intPollInterval
        mobjListener.Prefixes.Add("http://localhost:5665/")
    End Sub

    Public Shared Sub Main(ByVal astrArgs() As String)
        Dim intPolls As Integer = 0
        Dim intInterval As Integer = 1
        For intIndex As Integer = 0 To astrArgs.Length - 2
            If astrArgs(intIndex) = "-polls" Then intPolls = CInt(astrArgs(intIndex + 1))
            If astrArgs(intIndex) = "-interval" Then intInterval = CInt(astrArgs(intIndex + 1))
        Next
        Call New CGatewayStub(intPolls, intInterval).Start()
        Console.WriteLine("Gateway stand-in on {0}: {1} polls before a response, poll interval {2} s", URL, intPolls, intInterval)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    ''' <summary>
    ''' Starts answering on a background thread.
    ''' </summary>
    Friend Sub Start()
        mobjListener.Start()
        Call New Threading.Thread(AddressOf Listen) With {.IsBackground = True}.Start()
    End Sub

    Friend Sub [Stop]()
        mobjListener.Close()
    End Sub

    Private Sub Listen()
        Do
            Dim objContext As Net.HttpListenerContext
            Try
                objContext = mobjListener.GetContext
            Catch ex As Exception When TypeOf ex Is Net.HttpListenerException OrElse TypeOf ex Is ObjectDisposedException
                Exit Sub
            End Try
            Dim strRequest As String
            Using objReader As New IO.StreamReader(objContext.Request.InputStream)
                strRequest = objReader.ReadToEnd
            End Using
            Dim abytAnswer() As Byte = Text.Encoding.UTF8.GetBytes(Answer(strRequest))
            objContext.Response.ContentType = "text/xml"
            objContext.Response.OutputStream.Write(abytAnswer, 0, abytAnswer.Length)
            objContext.Response.Close()
        Loop
    End Sub

    ''' <summary>
    ''' The gateway's answer to one message.
    ''' </summary>
    Friend Function Answer(ByVal strRequest As String) As String
        Dim xmlRequest As New Xml.XmlDocument With {.PreserveWhitespace = True}
        Try
            xmlRequest.LoadXml(strRequest)
        Catch ex As Xml.XmlException
            Return ErrorMessage("", "", 1001, "The message is not well-formed XML: " & ex.Message)
        End Try

        Dim strClass As String = Field(xmlRequest, "Class")
        Dim strQualifier As String = Field(xmlRequest, "Qualifier")
        Dim strFunction As String = Field(xmlRequest, "Function")
        Dim strCorrelationID As String = Field(xmlRequest, "CorrelationID").ToUpperInvariant
        Dim objSubmission As CSubmission = Nothing

        If strClass <> "HMRC-CHAR-CLM" Then Return ErrorMessage(strFunction, strCorrelationID, 1001, "Unknown message class [" & strClass & "]")

        ' Nothing in SenderDetails is read here, so any sender ID and password are accepted. The
        ' real gateway authenticates the sender and rejects a message whose credentials fail.
        Select Case strQualifier & "/" & strFunction
            Case "request/submit"
                If strCorrelationID.Length > 0 Then Return ErrorMessage(strFunction, strCorrelationID, 1020, "A submission must not carry a CorrelationID")
                Return Submit(xmlRequest)
            Case "poll/submit", "request/delete"
                If strCorrelationID.Length = 0 OrElse Not mdicSubmissions.TryGetValue(strCorrelationID, objSubmission) Then
                    Return ErrorMessage(strFunction, strCorrelationID, 2000, "The CorrelationID [" & strCorrelationID & "] is not known")
                End If
                If strFunction = "delete" Then
                    mdicSubmissions.Remove(strCorrelationID)
                    Return Message("response", "delete", strCorrelationID, Nothing, "")
                End If
                ' The response is ready after exactly the number of polls given to the
                ' constructor, which Main sets to 0 unless -polls is passed. On the real gateway,
                ' readiness depends on its own processing, so a poll count seen here says nothing
                ' about live timing.
                If objSubmission.PollsToGo > 0 Then
                    objSubmission.PollsToGo -= 1
                    Return Message("acknowledgement", "submit", strCorrelationID, mintPollInterval, "")
                End If
                Return Message("response", "submit", strCorrelationID, Nothing, Receipt(objSubmission))
            Case Else
                Return ErrorMessage(strFunction, strCorrelationID, 1001, "Unexpected qualifier and function [" & strQualifier & "/" & strFunction & "]")
        End Select
    End Function

    ''' <summary>
    ''' Takes a claim: it needs a body, and its IRmark must be the one its body gives.
    ''' </summary>
    Private Function Submit(ByVal xmlRequest As Xml.XmlDocument) As String
        Dim xmlBody As Xml.XmlElement = xmlRequest.GetElementsByTagName("Body", mstrEnvelope)(0)
        Dim xmlClaim As Xml.XmlElement = Nothing
        Dim xmlIRmark As Xml.XmlNode
        Dim strIRmark As String

        If xmlBody IsNot Nothing Then xmlClaim = xmlBody.SelectSingleNode("*[local-name()='IRenvelope' or local-name()='CompressedPart']")
        If xmlClaim Is Nothing Then Return ErrorMessage("submit", "", 1042, "The message has no body")
        If xmlClaim.LocalName = "CompressedPart" Then
            Dim xmlUnpacked As New Xml.XmlDocument With {.PreserveWhitespace = True}
            Using objZip As New IO.Compression.GZipStream(New IO.MemoryStream(Convert.FromBase64String(xmlClaim.InnerText)), IO.Compression.CompressionMode.Decompress),
                  objReader As New IO.StreamReader(objZip)
                xmlUnpacked.LoadXml(objReader.ReadToEnd)
            End Using
            Dim xmlEnvelope As Xml.XmlElement = xmlRequest.ImportNode(xmlUnpacked.DocumentElement, True)
            xmlBody.ReplaceChild(xmlEnvelope, xmlClaim)
            xmlClaim = xmlEnvelope
        End If

        xmlIRmark = xmlClaim.SelectSingleNode(".//*[local-name()='IRmark']")
        strIRmark = IRmark(xmlBody)
        If xmlIRmark Is Nothing OrElse xmlIRmark.InnerText <> strIRmark Then
            Return ErrorMessage("submit", "", 3001, "The IRmark does not match the body of the message")
        End If

        Dim strCorrelationID As String = Guid.NewGuid.ToString("N").ToUpperInvariant
        ' Submissions are held only in this dictionary, so a restart of the process loses every
        ' CorrelationID, and a later poll or delete then gets error 2000. The real gateway keeps a
        ' submission's response on its side until it is deleted.
        mdicSubmissions.Add(strCorrelationID, New CSubmission With {.Claim = xmlClaim, .IRmark = strIRmark, .PollsToGo = mintPollsNeeded})
        Return Message("acknowledgement", "submit", strCorrelationID, mintPollInterval, "")
    End Function

    ''' <summary>
    ''' The IRmark of a Body element that holds its claim uncompressed: SHA-1 of the Body's
    ''' inclusive C14N form, with the envelope's namespace in scope and the IRmark element left out,
    ''' in Base64.
    ''' </summary>
    Friend Shared Function IRmark(ByVal xmlBody As Xml.XmlElement) As String
        Dim xmlAlone As New Xml.XmlDocument With {.PreserveWhitespace = True}
        Dim objTransform As New Security.Cryptography.Xml.XmlDsigC14NTransform(False)

        xmlAlone.AppendChild(xmlAlone.ImportNode(xmlBody, True))
        xmlAlone.DocumentElement.SetAttribute("xmlns", xmlBody.NamespaceURI)
        For Each xmlMark As Xml.XmlNode In xmlAlone.SelectNodes("//*[local-name()='IRmark']")
            xmlMark.ParentNode.RemoveChild(xmlMark)
        Next
        objTransform.LoadInput(xmlAlone)
        Using objCanonical As IO.Stream = objTransform.GetOutput(GetType(IO.Stream)),
              objSHA1 As Security.Cryptography.SHA1 = Security.Cryptography.SHA1.Create
            Return Convert.ToBase64String(objSHA1.ComputeHash(objCanonical))
        End Using
    End Function

    ''' <summary>
    ''' The receipt text, from the claim held: the charity, the IRmark, and the gifts' count and total.
    ''' </summary>
    Private Shared Function Receipt(ByVal objSubmission As CSubmission) As String
        Dim decTotal As Decimal = 0
        Dim intGifts As Integer = 0
        For Each xmlTotal As Xml.XmlNode In objSubmission.Claim.SelectNodes(".//*[local-name()='GAD']/*[local-name()='Total']")
            decTotal += Decimal.Parse(xmlTotal.InnerText, Globalization.CultureInfo.InvariantCulture)
            intGifts += 1
        Next
        Dim strReceipt As String = String.Format(Globalization.CultureInfo.InvariantCulture,
            "HMRC has received the repayment claim of charity {0} with {1} gifts totalling {2:0.00} GBP. Its IRmark is {3}.",
            objSubmission.Claim.SelectSingleNode(".//*[local-name()='HMRCref']").InnerText, intGifts, decTotal, objSubmission.IRmark)
        Return String.Format("<SuccessResponse xmlns=""http://www.inlandrevenue.gov.uk/SuccessResponse""><IRmarkReceipt><Message code=""0000"">{0}</Message></IRmarkReceipt><AcceptedTime>{1:yyyy-MM-ddTHH:mm:ss}</AcceptedTime></SuccessResponse>",
                             Security.SecurityElement.Escape(strReceipt), Date.Now)
    End Function

    Private Shared Function Field(ByVal xmlRequest As Xml.XmlDocument, ByVal strName As String) As String
        Dim xmlField As Xml.XmlNode = xmlRequest.GetElementsByTagName(strName, mstrEnvelope)(0)
        If xmlField Is Nothing Then Return ""
        Return xmlField.InnerText.Trim
    End Function

    Private Shared Function ErrorMessage(ByVal strFunction As String, ByVal strCorrelationID As String, ByVal intNumber As Integer, ByVal strText As String) As String
        Return Message("error", strFunction, strCorrelationID, Nothing, "", String.Format(
            "<GovTalkErrors><Error><RaisedBy>Gateway</RaisedBy><Number>{0}</Number><Type>fatal</Type><Text>{1}</Text><Location></Location></Error></GovTalkErrors>",
            intNumber, Security.SecurityElement.Escape(strText)))
    End Function

    ''' <summary>
    ''' An answer; with a poll interval it names this stand-in as the ResponseEndPoint.
    ''' </summary>
    Private Shared Function Message(ByVal strQualifier As String, ByVal strFunction As String, ByVal strCorrelationID As String,
                                    ByVal intPollInterval As Integer?, ByVal strBody As String, Optional ByVal strErrors As String = "") As String
        Dim strEndPoint As String = ""
        If intPollInterval.HasValue Then strEndPoint = String.Format("<ResponseEndPoint PollInterval=""{0}"">{1}</ResponseEndPoint>", intPollInterval, URL)
        Return String.Format(
            "<GovTalkMessage xmlns=""{0}""><EnvelopeVersion>2.0</EnvelopeVersion><Header><MessageDetails><Class>HMRC-CHAR-CLM</Class>" &
            "<Qualifier>{1}</Qualifier><Function>{2}</Function><CorrelationID>{3}</CorrelationID>{4}<Transformation>XML</Transformation>" &
            "<GatewayTimestamp>{5:yyyy-MM-ddTHH:mm:ss.fff}</GatewayTimestamp></MessageDetails><SenderDetails/></Header>" &
            "<GovTalkDetails><Keys/>{6}</GovTalkDetails><Body>{7}</Body></GovTalkMessage>",
            mstrEnvelope, strQualifier, strFunction, strCorrelationID, strEndPoint, Date.Now, strErrors, strBody)
    End Function

End Class
