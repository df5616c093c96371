''' <summary>
''' A community building where small donations were taken.
''' </summary>
Friend Class CCommunityBuilding

    Private mobjData As New CCommunityBuildingData

    Friend Sub New(ByVal objDataPersister As CDataPersister)
        ' The ID is taken from the persister when the building is made, under the
        ' CommunityBuilding data type.
        mobjData.ID = objDataPersister.IDNew(MEnums.EDataType.CommunityBuilding)
    End Sub

    Friend ReadOnly Property Data As CCommunityBuildingData
        Get
            Return mobjData
        End Get
    End Property

End Class

Friend Class CCommunityBuildingData
    Inherits CBaseData
    ''' <summary>
    ''' The claim groups small donations by these three fields, so two buildings with equal name,
    ''' first line and postcode share one Building entry.
    ''' </summary>
    Friend AddressBuildingName As String
    Friend AddressFirstLine As String
    Friend AddressPostCode As String
End Class
