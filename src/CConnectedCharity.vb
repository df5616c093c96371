''' <summary>
''' A charity connected to the claiming one for small donations.
''' </summary>
Friend Class CConnectedCharity

    Private mobjData As New CConnectedCharityData

    Friend Sub New(ByVal objDataPersister As CDataPersister)
        mobjData.ID = objDataPersister.IDNew(MEnums.EDataType.ConnectedCharity)
    End Sub

    Friend ReadOnly Property Data As CConnectedCharityData
        Get
            Return mobjData
        End Get
    End Property

End Class

Friend Class CConnectedCharityData
    Inherits CBaseData
    Friend NameConnectedCharity As String
    Friend RefConnectedCharity As String
End Class
