''' <summary>
''' Works out a gateway message's IRmark and writes it into the message: the SHA-1 of the Body,
''' with the envelope's namespace in scope, the uncompressed claim in it and the IRmark element
''' left out, canonicalised by inclusive XML C14N 1.0 without comments, given in Base64. A
''' compressed claim is unpacked for the IRmark and packed again with it.
''' </summary>
Friend Class CGatewayIRmarkCreator

    Private Const mstrEnvelope As String = "http://www.govtalk.gov.uk/CM/envelope"

    Private mstrXMLWithIRmark As String

    Friend Sub New(ByVal strMessage As String)
        Dim xmlMessage As New Xml.XmlDocument With {.PreserveWhitespace = True}
        Dim xmlBody As Xml.XmlElement
        Dim xmlCompressed As Xml.XmlElement
        Dim xmlEnvelope As Xml.XmlNode
        Dim xmlBodyAlone As New Xml.XmlDocument With {.PreserveWhitespace = True}
        Dim objTransform As New Security.Cryptography.Xml.XmlDsigC14NTransform(False)

        xmlMessage.LoadXml(strMessage)
        xmlBody = xmlMessage.GetElementsByTagName("Body", mstrEnvelope)(0)
        xmlCompressed = xmlBody.GetElementsByTagName("CompressedPart", mstrEnvelope)(0)
        If xmlCompressed IsNot Nothing Then
            Dim xmlUnpacked As New Xml.XmlDocument With {.PreserveWhitespace = True}
            xmlUnpacked.LoadXml(Decompress(xmlCompressed.InnerText))
            xmlBody.ReplaceChild(xmlMessage.ImportNode(xmlUnpacked.DocumentElement, True), xmlCompressed)
        End If
        xmlEnvelope = xmlBody.SelectSingleNode("*[local-name()='IRenvelope']")

        ' The Body's own text declares the namespaces in scope on it.
        xmlBodyAlone.LoadXml(xmlBody.OuterXml)
        For Each xmlIRmark As Xml.XmlNode In xmlBodyAlone.SelectNodes("//*[local-name()='IRmark']")
            xmlIRmark.ParentNode.RemoveChild(xmlIRmark)
        Next
        objTransform.LoadInput(xmlBodyAlone)
        Using objSHA1 As Security.Cryptography.SHA1 = Security.Cryptography.SHA1.Create,
              objCanonical As IO.Stream = objTransform.GetOutput(GetType(IO.Stream))
            xmlEnvelope.SelectSingleNode("//*[local-name()='IRmark']").InnerText = Convert.ToBase64String(objSHA1.ComputeHash(objCanonical))
        End Using

        If xmlCompressed IsNot Nothing Then
            xmlCompressed.InnerText = CGatewayCreateMessage.Compress(xmlEnvelope.OuterXml)
            xmlBody.ReplaceChild(xmlCompressed, xmlEnvelope)
        End If
        mstrXMLWithIRmark = xmlMessage.OuterXml
    End Sub

    ''' <summary>
    ''' The message with its IRmark.
    ''' </summary>
    Friend ReadOnly Property strXMLWithIRmark As String
        Get
            Return mstrXMLWithIRmark
        End Get
    End Property

    Private Shared Function Decompress(ByVal strBase64 As String) As String
        Using objZip As New IO.Compression.GZipStream(New IO.MemoryStream(Convert.FromBase64String(strBase64)), IO.Compression.CompressionMode.Decompress),
              objReader As New IO.StreamReader(objZip, Text.Encoding.UTF8)
            Return objReader.ReadToEnd
        End Using
    End Function

End Class
