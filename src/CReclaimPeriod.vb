''' <summary>
''' One period of a reclaim, holding its gifts, other income and small donations.
''' </summary>
Friend Class CReclaimPeriod

    Private mobjData As New CReclaimPeriodData
    ''' <summary>
    ''' These lists are read-only references, but their contents are not; the Add methods below
    ''' append with no duplicate check, unlike CReclaim.AddReclaimPeriod, so adding one gift twice
    ''' stores it twice.
    ''' </summary>
    Friend ReadOnly ListOfGifts As New List(Of CGift)
    Friend ReadOnly ListOfOtherIncome As New List(Of COtherIncome)
    Friend ReadOnly ListOfSmallDonations As New List(Of CSmallDonations)

    Friend Sub New(ByVal objDataPersister As CDataPersister)
        ' Each period takes its own ID from the persister when constructed.
        mobjData.ID = objDataPersister.IDNew(MEnums.EDataType.ReclaimPeriod)
    End Sub

    Friend ReadOnly Property Data As CReclaimPeriodData
        Get
            Return mobjData
        End Get
    End Property

    Friend Sub AddGift(ByVal objGift As CGift)
        ListOfGifts.Add(objGift)
    End Sub

    Friend Sub AddOtherIncome(ByVal objOtherIncome As COtherIncome)
        ListOfOtherIncome.Add(objOtherIncome)
    End Sub

    Friend Sub AddSmallDonations(ByVal objSmallDonations As CSmallDonations)
        ListOfSmallDonations.Add(objSmallDonations)
    End Sub

End Class

Friend Class CReclaimPeriodData
    Inherits CBaseData
End Class
