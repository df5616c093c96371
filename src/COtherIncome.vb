''' <summary>
''' One other-income item, taxed before it reached the charity.
''' </summary>
Friend Class COtherIncome

    Private mobjData As New COtherIncomeData

    Friend Sub New(ByVal objDataPersister As CDataPersister)
        ' The ID is taken from the persister once, when constructed, under the OtherIncome data
        ' type.
        mobjData.ID = objDataPersister.IDNew(MEnums.EDataType.OtherIncome)
    End Sub

    Friend ReadOnly Property Data As COtherIncomeData
        Get
            ' Callers get this same data object each time and fill its fields directly.
            Return mobjData
        End Get
    End Property

End Class

Friend Class COtherIncomeData
    Inherits CBaseData
    Friend NamePayer As String
    Friend DateIncome As Date
    Friend AmountGross As Decimal
    Friend AmountTaxDeducted As Decimal
End Class
