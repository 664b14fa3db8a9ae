''' <summary>
''' Supplies an object to bind as a data source through ToDataSource.
''' </summary>
Public Interface IDataSource
	Function ToDataSource() As Object
End Interface
