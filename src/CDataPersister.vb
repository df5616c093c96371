''' <summary>
''' Hands out increasing integer IDs from a counter kept per instance. The loading, saving and
''' deletion members keep no state: IsLoading always reads True, IsForceSaveInsert always False, and
''' both setters discard the value.
''' </summary>
Friend Class CDataPersister

  Public Sub New()
    mintID = 0
  End Sub

#Region " IDs of new entities "

  Private mintID As Integer

  ''' <summary>
  ''' The counter is shared by every data type and the argument is not read, so the first call
  ''' returns 1, the next 2, whatever type is asked for.
  ''' </summary>
  Friend Function IDNew(ByVal enmDataType As MEnums.EDataType) As Integer
    mintID += 1
    Return mintID
  End Function

#End Region

#Region " Loading "

	Friend Property IsLoading() As Boolean
		Get
			Return True
		End Get
		Set(Value As Boolean)
			'nop
		End Set
	End Property


#End Region


#Region " Saving "

	Friend Sub Delete(ByRef objDataNow As CBaseData, ByRef objDataOriginal As CBaseData)
		'nop 
	End Sub

	Friend Property IsForceSaveInsert() As Boolean
		Get
			Return False
		End Get
		Set(Value As Boolean)
			'nop
		End Set
	End Property

	Friend Sub SaveData(ByRef objDataNow As CBaseData, ByRef objDataOriginal As CBaseData)
		'nop
	End Sub

#End Region

End Class
