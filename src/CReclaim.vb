''' <summary>
''' One repayment claim: its periods, its overclaim adjustments and the note explaining them.
''' </summary>
Friend Class CReclaim

    Private mobjData As New CReclaimData
    Friend ReadOnly ListOfReclaimPeriod As New List(Of CReclaimPeriod)
    Friend ObjectNote As CNote
    ''' <summary>
    ''' With this set, a period already in the reclaim is not added again.
    ''' </summary>
    Friend blnCheckUniqueOnAdd As Boolean = True

    Friend Sub New(ByVal objDataPersister As CDataPersister)
        mobjData.ID = objDataPersister.IDNew(MEnums.EDataType.Reclaim)
    End Sub

    Friend ReadOnly Property Data As CReclaimData
        Get
            Return mobjData
        End Get
    End Property

    Friend Sub AddReclaimPeriod(ByVal objReclaimPeriod As CReclaimPeriod)
        If blnCheckUniqueOnAdd AndAlso ListOfReclaimPeriod.Contains(objReclaimPeriod) Then Exit Sub
        ListOfReclaimPeriod.Add(objReclaimPeriod)
    End Sub

End Class

Friend Class CReclaimData
    Inherits CBaseData
    Friend AmountOverclaimAdjustmentMain As Decimal
    Friend AmountOverclaimAdjustmentGASDS As Decimal
    Friend DateReclaim As Date
    Friend ReclaimPaymentReceiver As MEnums.EReclaimPaymentReceiver
    Friend TransactionIDText As String
End Class
