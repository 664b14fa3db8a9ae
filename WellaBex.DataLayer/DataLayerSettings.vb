''' <summary>
''' Holds the data-layer settings as a single shared instance, created once and reachable only
''' through Instance because the constructor is private. It holds a local database connection
''' description and two names. Each name setter stores the value and calls RaisePropertyChanged only
''' when the new value differs from the current one.
''' </summary>
Public NotInheritable Class DataLayerSettings
	Public Shared ReadOnly Property Instance() As DataLayerSettings
		Get
			Return _instance
		End Get
	End Property
	Public LocalDbConnection As WellaBex.LocalDbInfo
	Private Sub New()
	End Sub
	Private Shared _instance As New DataLayerSettings

	Private _localDbName As String
	Public Property LocalDbName() As String
		Get
			Return _localDbName
		End Get
		Set(ByVal value As String)
			If _localDbName <> value Then
				_localDbName = value
				RaisePropertyChanged("LocalDbName")
			End If
		End Set
	End Property

	Private _localDatabase As String
	Public Property LocalDatabase() As String
		Get
			Return _localDatabase
		End Get
		Set(ByVal value As String)
			If _localDatabase <> value Then
				_localDatabase = value
				RaisePropertyChanged("LocalDatabase")
			End If
		End Set
	End Property

	Private Sub RaisePropertyChanged(ByVal propName As String)
	End Sub
End Class
