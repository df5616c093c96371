''' <summary>
''' A donor's link to an appeal; marks a gift to a sponsored appeal.
''' </summary>
Friend Class CDonorReference

    Private mobjData As New CDonorReferenceData
    Friend ObjectDonor As CDonor

    Friend Sub New(ByVal objDataPersister As CDataPersister)
        mobjData.ID = objDataPersister.IDNew(MEnums.EDataType.DonorReference)
    End Sub

    Friend ReadOnly Property Data As CDonorReferenceData
        Get
            Return mobjData
        End Get
    End Property

End Class

Friend Class CDonorReferenceData
    Inherits CBaseData
    Friend IsSponsoredAppeal As Boolean
End Class
