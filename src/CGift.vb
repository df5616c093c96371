''' <summary>
''' One gift of a donor in a reclaim period.
''' </summary>
Friend Class CGift

    Private mobjData As New CGiftData
    Friend ObjectDonor As CDonor
    ''' <summary>
    ''' Set only for a gift to a sponsored appeal.
    ''' </summary>
    Friend ObjectDonorReference As CDonorReference

    Friend Sub New(ByVal objDataPersister As CDataPersister)
        mobjData.ID = objDataPersister.IDNew(MEnums.EDataType.Gift)
    End Sub

    Friend ReadOnly Property Data As CGiftData
        Get
            Return mobjData
        End Get
    End Property

End Class

Friend Class CGiftData
    Inherits CBaseData
    Friend AmountGift As Decimal
    Friend DateGift As Date
End Class
