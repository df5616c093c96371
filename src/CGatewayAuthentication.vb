''' <summary>
''' The sender's gateway credentials; only the live gateway is sent them.
''' </summary>
Friend Class CGatewayAuthentication
    Friend IDSender As String
    Friend Password As String
End Class
