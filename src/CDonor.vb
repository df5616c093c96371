''' <summary>
''' A donor as the claim names them: name, house and postcode, or overseas.
''' </summary>
Friend Class CDonor

    Private mobjData As New CDonorData

    Friend Sub New(ByVal objDataPersister As CDataPersister)
        mobjData.ID = objDataPersister.IDNew(MEnums.EDataType.Donor)
    End Sub

    Friend ReadOnly Property Data As CDonorData
        Get
            Return mobjData
        End Get
    End Property

End Class

Friend Class CDonorData
    Inherits CBaseData
    Friend NameTitle As String
    Friend NameForename As String
    Friend NameSurname As String
    Friend AddressHouseName As String
    Friend AddressRoad As String
    Friend AddressPostcode As String
    Friend IsOverseas As Boolean
End Class
