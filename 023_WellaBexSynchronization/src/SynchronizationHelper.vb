Imports WellaBex.Common.MetaData
Imports Microsoft.Synchronization.Data

Public Enum FillExtraTableMode
    DoNotFill = 0
    Fill = 1
    FillIfExists = 2
End Enum
Public Interface IClaritySyncProvider
    Property FirstSync As Boolean
End Interface
''' <summary>
''' Supplies the scripts, run in list order, that create a database and enable change tracking. It
''' also supplies the sync table name and the replication ID lookup.
''' </summary>
Public Interface IReplicationSqlProvider
    Function GetTableReplicationInitSql(ByVal tableName As String) As IEnumerable(Of String)
    Function GetSysRepId(ByVal command As Common.DbCommand) As System.Guid
    ReadOnly Property DbTableName As String
    Function GetDbCreateSql(ByVal dbName As String, ByVal dbPath As String) As IEnumerable(Of String)
    Function GetDbReplicationInitSql(ByVal dbName As String) As IEnumerable(Of String)
End Interface
Public Interface ISyncTableProperties
    ReadOnly Property NoDownload As Boolean

End Interface
