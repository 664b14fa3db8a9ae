Imports WellaBex.Common.MetaData
Imports Microsoft.Synchronization.Data

Public Enum FillExtraTableMode
    DoNotFill = 0
    Fill = 1
    FillIfExists = 2
    ''' <summary>Set by BusinessLayer's SyncAgentFactory with native custom fields (their columns are in the
    ''' main table). EnsureTable has no case for it, so no _ext table is read, as with DoNotFill.</summary>
    ByDescriptors = 3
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
