''' <summary>
''' A free text note, such as the explanation of an overclaim.
''' </summary>
Friend Class CNote

    Private mobjData As New CNoteData

    Friend Sub New(ByVal objDataPersister As CDataPersister)
        mobjData.ID = objDataPersister.IDNew(MEnums.EDataType.Note)
    End Sub

    Friend ReadOnly Property Data As CNoteData
        Get
            Return mobjData
        End Get
    End Property

End Class

Friend Class CNoteData
    Inherits CBaseData
    Friend TextNote As String
End Class
