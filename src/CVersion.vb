''' <summary>
''' The version of the software that sends the claim.
''' </summary>
Friend Class CVersion

    Private mobjData As New CVersionData

    Friend Sub New(ByVal objDataPersister As CDataPersister)
        mobjData.ID = objDataPersister.IDNew(MEnums.EDataType.Version)
    End Sub

    Friend ReadOnly Property Data As CVersionData
        Get
            Return mobjData
        End Get
    End Property

End Class

Friend Class CVersionData
    Inherits CBaseData
    Friend NumberMajor As Integer
    Friend NumberMinor As Integer
    Friend NumberBuild As Integer
End Class
