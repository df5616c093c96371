''' <summary>
''' The claiming charity, its authorised official or trustee, and its connected charities.
''' </summary>
Friend Class CCharity

    ''' <summary>
    ''' The one data object, made with the charity and returned by Data, so edits made through Data
    ''' change this charity's own fields.
    ''' </summary>
    Private mobjData As New CCharityData
    Friend ReadOnly ListOfConnectedCharity As New List(Of CConnectedCharity)

    Friend Sub New(ByVal objDataPersister As CDataPersister)
        ' The ID is taken from the persister when the charity is made, under the Charity data
        ' type.
        mobjData.ID = objDataPersister.IDNew(MEnums.EDataType.Charity)
    End Sub

    Friend ReadOnly Property Data As CCharityData
        Get
            Return mobjData
        End Get
    End Property

    ''' <summary>
    ''' Connected charities keep the order they were added in and are not checked for duplicates;
    ''' the claim message lists each one.
    ''' </summary>
    Friend Sub AddConnectedCharity(ByVal objConnectedCharity As CConnectedCharity)
        ListOfConnectedCharity.Add(objConnectedCharity)
    End Sub

End Class

Friend Class CCharityData
    Inherits CBaseData
    Friend CharityName As String
    Friend CharityNumber As String
    Friend TypeOfRegulator As MEnums.ERegulator
    Friend NameRegulatorOther As String
    Friend RegulatorNumber As String
    Friend ManagerType As MEnums.EManagerType
    Friend ManagerTitle As String
    Friend ManagerForename As String
    Friend ManagerSurname As String
    Friend ManagerNameTrustee As String
    Friend ManagerPostCode As String
    Friend ManagerTelephone As String
End Class
