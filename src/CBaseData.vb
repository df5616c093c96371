''' <summary>
''' Base of the data part of every entity: the ID that CDataPersister.IDNew gave it.
''' </summary>
Friend MustInherit Class CBaseData
    Friend ID As Integer
End Class
