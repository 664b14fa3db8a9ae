''' <summary>
''' Implements IReplicationSqlProvider by doing nothing: every SQL list is empty, no command is ever
''' run, and the replication id is Guid.Empty, so code that runs the returned statements has nothing
''' to execute.
''' </summary>
<DefaultService(GetType(IReplicationSqlProvider), False)> _
Public Class DummyReplicationSqlProvider
    Implements IReplicationSqlProvider
    Public Function GetTableReplicationInitSql(ByVal tableName As String) As IEnumerable(Of String) Implements IReplicationSqlProvider.GetTableReplicationInitSql
        Return {}
    End Function
    ''' <summary>
    ''' The command is ignored, and Guid.Empty is the same result SqlExpressReplicationSqlProvider
    ''' gives when its query fails or finds no row.
    ''' </summary>
    Public Function GetSysRepId(ByVal command As Common.DbCommand) As System.Guid Implements IReplicationSqlProvider.GetSysRepId
        Return Guid.Empty
    End Function

    ''' <summary>
    ''' There is no table name here, unlike the SQL Express provider's dbo.[_SysRepTables].
    ''' </summary>
    Public ReadOnly Property DbTableName As String Implements IReplicationSqlProvider.DbTableName
        Get
            Return ""
        End Get
    End Property

    Public Function GetDbCreateSql(ByVal dbName As String, ByVal dbPath As String) As IEnumerable(Of String) Implements IReplicationSqlProvider.GetDbCreateSql
        Return {}
    End Function

    Public Function GetDbReplicationInitSql(ByVal dbName As String) As IEnumerable(Of String) Implements IReplicationSqlProvider.GetDbReplicationInitSql
        Return {}
    End Function
End Class
