' Builds the SQL Server scripts that prepare a database for change-tracking replication and reads
' back the database's replication id. GetDbCreateSql enables CLR and creates the database files,
' GetDbReplicationInitSql turns on change tracking and creates the _SysRepID and _SysRepTables
' tables, and GetTableReplicationInitSql enables tracking for one table. GetSysRepId reads the
' GUID stored by the init script. Names placed in brackets go through EscapeSqlName and values
' inside quotes through EscapeSqlValue. A registry setting, read once per process in the shared
' constructor, can move _SysRepTables into master for every instance.
Imports WellaBex.Synchronization, Microsoft.Win32
Imports System.Globalization
Imports System.IO

Public Class SqlExpressReplicationSqlProvider
    Implements IReplicationSqlProvider
    ''' <summary>
    ''' Stays False unless the shared constructor finds a nonzero registry value, and cannot change
    ''' after type initialization.
    ''' </summary>
    Private Shared ReadOnly UseMasterDB As Boolean = False
    ''' <summary>
    ''' Doubles single quotes so the text can sit inside a '...' literal, e.g. a'b becomes a''b.
    ''' Nothing is not accepted here, because Replace is called on it.
    ''' </summary>
    Private Shared Function EscapeSqlValue(ByVal value As String) As String
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Doubles closing brackets for use inside [...], e.g. a]b becomes a]]b, and passes Nothing
    ''' through unchanged.
    ''' </summary>
    Private Shared Function EscapeSqlName(ByVal value As String) As String
        If value Is Nothing Then
            Return Nothing
        End If
        Return value.Replace("]", "]]")
    End Function

    Shared Sub New()
        ' The key is opened read-only. A missing key, a missing value or a value that is not an
        ' Integer (a DWORD reads as Integer) leaves UseMasterDB False.
        Using rKey = Registry.CurrentUser.OpenSubKey("Software\WellaBex\SqlExpress", False)
            If rKey IsNot Nothing Then
                Dim value = rKey.GetValue("UseMasterDbForSyncTable")
                If TypeOf value Is Integer Then
                    UseMasterDB = CInt(value) <> 0
                End If
            End If
        End Using
    End Sub
    ''' <summary>
    ''' For example, Sales and _SysRepTables give [Sales].dbo.[_SysRepTables], and a null or empty
    ''' dbName gives dbo.[_SysRepTables]. With UseMasterDB set, the result is [master].dbo.[...]
    ''' whatever dbName is. tableName is inserted without escaping.
    ''' </summary>
    Private Shared Function GetDbTableName(ByVal dbName As String, ByVal tableName As String) As String
        If UseMasterDB Then
            dbName = "master"
        End If
        If Not String.IsNullOrEmpty(dbName) Then
            dbName = "[" & EscapeSqlName(dbName) & "]."
        End If
        ' Replace binds to the literal before concatenation, so only the dbo.[%t] part is
        ' substituted.
        Return dbName + "dbo.[%t]".Replace("%t", tableName)
    End Function

    Public ReadOnly Property DbTableName As String Implements IReplicationSqlProvider.DbTableName
        Get
            ' With no database name, this names the table in the connection's current database, or
            ' in master when UseMasterDB is set.
            Return GetDbTableName(Nothing, "_SysRepTables")
        End Get
    End Property

    Public Function GetSysRepId(ByVal command As Common.DbCommand) As System.Guid Implements IReplicationSqlProvider.GetSysRepId
        If command Is Nothing Then
            Throw New ArgumentNullException("command")
        End If
        ' The name is unqualified, so the query reads _SysRepID from the database the command's
        ' connection is currently using.
        command.CommandText = "Select top 1 ID from dbo.[_SysRepID]"
        Try
            ' Any query error and a DBNull result give Guid.Empty. With no rows, ExecuteScalar
            ' gives Nothing, and DirectCast of Nothing to Guid also gives Guid.Empty.
            Dim value = command.ExecuteScalar()
            If Not IsDBNull(value) Then
                Return DirectCast(value, Guid)
            End If
        Catch
        End Try
        Return Guid.Empty
    End Function

    Public Function GetDbReplicationInitSql(ByVal dbName As String) As IEnumerable(Of String) Implements IReplicationSqlProvider.GetDbReplicationInitSql
        Dim lst = New List(Of String)
        ' The very long retention and disabled cleanup keep change-tracking history from being
        ' purged between syncs.
        lst.Add("ALTER DATABASE [%d] SET CHANGE_TRACKING = ON (CHANGE_RETENTION = 40000 DAYS, AUTO_CLEANUP = OFF)".Replace("%d", EscapeSqlName(dbName)))
        ' _SysRepID receives exactly one newid() row, which GetSysRepId reads back with top 1.
        lst.Add("Create table [%d].dbo.[_SysRepID] (ID uniqueidentifier not null) ".Replace("%d", EscapeSqlName(dbName)))
        lst.Add("Insert into [%d].dbo.[_SysRepID] values (newid())".Replace("%d", EscapeSqlName(dbName)))
        ' OBJECT_ID needs a string literal, so %tValue is given a quote-escaped name, while %tID
        ' is given the bracketed table name. For Sales, both become [Sales].dbo.[_SysRepTables].
        ' The key on (ID, TableName) allows one anchor row per replica id and table.
        lst.Add("if OBJECT_ID('%tValue') IS NULL CREATE TABLE %tID ([ID] uniqueidentifier not null, [TableName] [varchar](50) NOT NULL,	[SentTrackingAnchor] [binary](10)  NULL, RecTrackingAnchor [varbinary](1024)  NULL,	[DateUtcSent] [datetime] NULL, [DateUtcRec] [datetime] NULL, CONSTRAINT [PK__SysRepTables] PRIMARY KEY CLUSTERED ([ID] asc, [TableName] Asc))".Replace("%tValue",
                GetDbTableName(EscapeSqlValue(dbName), "_SysRepTables")
                ).Replace("%tID",
                          GetDbTableName(dbName, "_SysRepTables")))
        Return lst

    End Function

    Public Function GetTableReplicationInitSql(ByVal tableName As String) As IEnumerable(Of String) Implements IReplicationSqlProvider.GetTableReplicationInitSql
        ' tableName goes in verbatim, so callers must pass a name that is already bracketed or
        ' qualified as needed.
        Return {"alter table % enable change_tracking".Replace("%", tableName)}
    End Function

    ''' <summary>
    ''' Being an iterator, it builds each statement only as the caller enumerates. CLR is enabled at
    ''' server level before the database is created.
    ''' </summary>
    Public Iterator Function GetDbCreateSql(ByVal dbName As String, ByVal dbPath As String) As IEnumerable(Of String) Implements IReplicationSqlProvider.GetDbCreateSql
        Yield "exec sp_configure 'clr enabled', 1"
        Yield "reconfigure"
        ' For example, D:\db\Sales.mdf becomes D:\db\Sales. after ChangeExtension, and TrimEnd
        ' drops the dot, so the files become D:\db\Sales.mdf and D:\db\Sales_log.ldf.
        Dim dbFile = Path.ChangeExtension(dbPath, "").TrimEnd("."c)
        Yield String.Format(CultureInfo.InvariantCulture, "CREATE DATABASE [{0}] ON  PRIMARY (NAME = N'{1}', FILENAME=N'{2}.mdf' ) LOG ON ( NAME = N'{1}_log', FILENAME = N'{2}_log.ldf' , SIZE = 1024KB , FILEGROWTH = 10%)", EscapeSqlName(dbName), EscapeSqlValue(dbName), EscapeSqlValue(dbFile))
        ' With AUTO_CLOSE off, the database stays open instead of closing when its last connection
        ' ends.
        Yield String.Format(CultureInfo.InvariantCulture, "ALTER DATABASE [{0}] SET AUTO_CLOSE OFF WITH NO_WAIT", EscapeSqlName(dbName))
    End Function
End Class
