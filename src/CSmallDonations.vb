''' <summary>
''' Small donations (GASDS) up to an end date, to the main charity or in a community building.
''' </summary>
Friend Class CSmallDonations

    Private mobjData As New CSmallDonationsData
    ''' <summary>
    ''' Set only for donations taken in a community building.
    ''' </summary>
    Friend ObjectCommunityBuilding As CCommunityBuilding

    Friend Sub New(ByVal objDataPersister As CDataPersister)
        mobjData.ID = objDataPersister.IDNew(MEnums.EDataType.SmallDonations)
    End Sub

    Friend ReadOnly Property Data As CSmallDonationsData
        Get
            Return mobjData
        End Get
    End Property

End Class

Friend Class CSmallDonationsData
    Inherits CBaseData
    Friend AmountDonation As Decimal
    Friend DateEnd As Date
    Friend TypeOfDonationSource As MEnums.ESmallDonationSource
End Class
