''' <summary>
''' Marks a data source that is a query over a LINQ table (binding code treats it as a LINQ table).
''' </summary>
Public Interface IQueryBasedDataSource
End Interface
