' Implements a Microsoft Sync Framework client sync provider over a SQL Server connection and logs
' timing statistics when it is disposed. A shared constructor reads an optional connection timeout
' from the current user's registry, and the ConnectionString setter appends it to any string that
' lacks one. The constructors then hook instrumentation for WCF download calls and create the
' SqlConnection. Events are kept in an EventHandlerList keyed by shared objects, and their args
' give handlers the current connection and transaction. Command helpers call Connect(), enlist in
' the current transaction and build prepared key-lookup statements from the table metadata in
' currentInfo, which must be set first. Dispose logs the accumulated phase timings and WCF totals,
' then releases the connection, transaction and commands under a lock.
Imports System
Imports System.Linq
Imports System.Collections.Generic
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports Microsoft.Synchronization
Imports Microsoft.Synchronization.Data
Imports System.Globalization
Imports System.Text
Imports System.IO
Imports System.Data.SqlClient
Imports System.Data
Imports System.Reflection
Imports System.Security.Permissions
Imports System.ComponentModel
Imports System.Data.Common
Imports Microsoft.Win32
Imports WellaBex.DataLayer


Partial Public Class ClarityDataCacheSqlExpressClientSyncProvider
    Inherits ClientSyncProvider
    Implements IClaritySyncProvider

    ''' <summary>
    ''' Created by the ConnectionString setter, which disposes any previous connection first;
    ''' Dispose(True) releases it and sets it to Nothing.
    ''' </summary>
    Private _sqlConnection As SqlConnection

    ''' <summary>
    ''' The full connection string, with any necessary timeouts.
    ''' </summary>
    ''' <remarks>
    '''  
    ''' This doesn't need to be expunged of prior timeouts, because the <see cref="SyncConnectionTimeout"/> delta is
    ''' determined by the registry at runtime and can not be updated via the .config file
    ''' </remarks>
    Private _useConnectionString As String

    Private _FillExtraTableMode As FillExtraTableMode

    ''' <summary>
    ''' Passed to GCF.GetService once per process by the shared constructor and shared by all
    ''' instances.
    ''' </summary>
    Private Shared replSqlProvider As IReplicationSqlProvider
    ''' <summary>
    ''' Number of seconds the ConnectionString setter appends as Connection Timeout. It is 60 unless
    ''' the registry supplies a value, and ReadOnly still lets the shared constructor assign it.
    ''' </summary>
    Private Shared ReadOnly SyncConnectionTimeout As Integer = 60

    ''' <summary>
    ''' Runs once, before the class is first used. The key is opened read-only. A missing key, a
    ''' missing value, or a value of any type other than Int32 (which is how a DWORD value reads
    ''' back) leaves the default of 60. A negative value turns off the timeout append in the
    ''' ConnectionString setter.
    ''' </summary>
    Shared Sub New()
        GCF.GetService(replSqlProvider)
        Using regkey = Registry.CurrentUser.OpenSubKey("Software\WellaBex\SqlExpress", False)
            If regkey IsNot Nothing Then
                Dim obj = regkey.GetValue("SyncConnectionTimeout")
                If TypeOf obj Is Int32 Then
                    SyncConnectionTimeout = CInt(obj)
                End If
            End If
        End Using
    End Sub

    Public Property FillExtraTableMode() As FillExtraTableMode
        Get
            Return _FillExtraTableMode
        End Get
        Set(ByVal value As FillExtraTableMode)
            _FillExtraTableMode = value
        End Set
    End Property


    ''' <summary>
    ''' Closes the connection unless it is already closed; the SqlConnection object stays valid and
    ''' can be opened again.
    ''' </summary>
    Private Sub Disconnect()
        If _sqlConnection.State <> ConnectionState.Closed Then
            _sqlConnection.Close()
        End If

    End Sub


#Region "Constructors"

    ''' <summary>
    ''' Ensure any class level Object variables are cleaned up here
    ''' </summary>
    Protected Overrides Sub Finalize()
        ' Finalizer path: with disposing False, Dispose(Boolean) releases no managed fields and
        ' only takes the lock.
        Dispose(False)
    End Sub

    ''' <summary>
    ''' User callable dispose method, ensures Dispose(boolean) is called and suppresses Garbage Collection
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Dispose()

        ' Builds and logs a report before releasing resources. The report gives the total time
        ' since construction, the ApplyChanges attempt count, the WCF download time from the
        ' hooked instrumentation, and then one line per phase.
        Dim s As New StringBuilder

        Dim now As Date = Date.Now
        Dim totalDuration As TimeSpan = now.Subtract(started)

        ' Creates one StatisticsPhaseInfo per enum value, sorted by numeric value so report lines
        ' follow the enum's order; infoDict lets the loop below find each accumulator by stage.
        Dim orderedPhases = DirectCast([Enum].GetValues(GetType(StatisticsPhase)), StatisticsPhase())

        Array.Sort(orderedPhases)

        Dim infoPhases = (From phase In orderedPhases Select (New StatisticsPhaseInfo(phase))).ToArray
        Dim infoDict = infoPhases.ToDictionary(Function(info) info.Stage)

        '' aggregate totals for super accumulated phases - i.e. ApplyChanges
        For Each p1 In AllPhaseInfo
            ' A stage can appear many times in AllPhaseInfo, and each entry's duration and record
            ' count is summed into the single per-stage accumulator. For example, ApplyChanges
            ' entries of 30s/100 records and 45s/50 records yield 75s/150 records.
            If infoDict.ContainsKey(p1.Stage) Then
                Dim p2 = infoDict(p1.Stage)
                p2.Duration = p2.Duration.Add(p1.Duration)
                p2.RecordCount += p1.RecordCount
            End If
        Next

        ' Minutes are floored and seconds are the remaining seconds component, so a total of
        ' 125.7s prints as 2min 5s.
        s.AppendFormat("Synchronization complete, total time {0:0}min {1:0}s",
                       Math.Floor(totalDuration.TotalMinutes), totalDuration.Seconds)

        If infoDict.ContainsKey(StatisticsPhase.ApplyChanges) Then
            ' The attempt figure is the number of ApplyChanges entries accumulated, not the summed
            ' record count.
            s.AppendFormat(" - in {0:#,##0} attempts", AllPhaseInfo.Where(Function(info) info.Stage = StatisticsPhase.ApplyChanges).Count())
            s.AppendLine()
        End If

        s.AppendLine()

        ' Records gathered under the hook id that the constructor registered. The result may be
        ' Nothing or empty, and in that case no WCF line is written.
        Dim AllServiceInstruments = GCF.LogService.GetHookedInstrumentations(HOOKID_GETCHANGESFROMSERVER)

        Dim totalWcfDuration = TimeSpan.Zero
        Dim totalWcfCount As Integer = 0
        If AllServiceInstruments IsNot Nothing AndAlso AllServiceInstruments.Any() Then
            ' For example, three hooked calls of 20s, 40s and 70s print as 2min 10s in 3 efforts.
            For Each hook In AllServiceInstruments
                totalWcfDuration = totalWcfDuration.Add(hook.Duration)
                totalWcfCount = totalWcfCount + 1
            Next
            s.AppendFormat("WCF download calls: total time {0:0}min {1:0}s in {2} efforts",
                           Math.Floor(totalWcfDuration.TotalMinutes),
                           totalWcfDuration.Seconds, totalWcfCount)
            s.AppendLine()
        End If

        ' The hook is released only after its records were read above, and clearing the field
        ' keeps a later call from disposing it again.
        If hookedInstrumentation IsNot Nothing Then
            hookedInstrumentation.Dispose()
            hookedInstrumentation = Nothing
        End If

        For Each pm In infoPhases
            s.AppendLine(pm.GetTimeInfo)
        Next

        GCF.LogService.Log(s.ToString)

        ' Resources are released only after the report has been logged.
        Dispose(True)

        ' Managed cleanup is already done, so the finalizer does not need to run.
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Disposes a field passed ByRef and ignores any exception it throws. It then sets the caller's
    ''' field to Nothing, so repeated calls skip it; a Nothing argument does nothing.
    ''' </summary>
    Private Shared Overloads Sub Dispose(Of T As IDisposable)(ByRef obj As T)
        If obj IsNot Nothing Then
            Try
                obj.Dispose()
            Catch
            End Try
            obj = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Class level Object variables are expunged here
    ''' </summary>
    ''' <param name="disposing"></param>
    ''' <remarks></remarks>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' The lock serializes concurrent Dispose calls; with disposing False nothing is released.
        SyncLock thisLock
            If disposing Then

                ' Checking for Nothing and clearing the field afterwards makes a second
                ' Dispose(True) skip the connection.
                If _sqlConnection IsNot Nothing Then
                    Disconnect()
                    _sqlConnection.Dispose()
                    _sqlConnection = Nothing
                End If

                Dispose(events)
                Dispose(_sqlDeleteCommand)
                Dispose(_sqlExistsCommand)
                Dispose(_sqlInsertCommand)
                Dispose(_sqlSelectCommand)
                Dispose(_sqlTransaction)
                Dispose(_sqlUpdateCommand)

            End If
        End SyncLock
    End Sub


    ''' <summary>
    ''' Lock object held by Dispose(Boolean).
    ''' </summary>
    Private thisLock As New Object

    ''' <summary>
    ''' Set when the instance is constructed; Dispose measures the reported total time from this
    ''' value.
    ''' </summary>
    Private started As Date = Date.Now()

    Private _CreateDatabaseIfNotExists As Boolean

    ''' <summary>
    ''' Specifies whether the database will be automatically created by the provider
    ''' </summary>
    Public Property CreateDatabaseIfNotExists() As Boolean
        Get
            Return _CreateDatabaseIfNotExists
        End Get
        Set(ByVal value As Boolean)
            _CreateDatabaseIfNotExists = value
        End Set
    End Property

    ''' <summary>
    ''' The connection string of the underlying SqlConnection.
    ''' </summary>
    ''' <remarks> sets the underlying SqlConnection, appending the connection timeout when it is missing </remarks>
    Public Property ConnectionString() As String

        Get
            ' Returns an empty string, not Nothing, until a connection string has been set.
            If _sqlConnection Is Nothing Then
                Return ""
            Else
                Return _sqlConnection.ConnectionString
            End If

        End Get
        Set(ByVal value As String)
            ' Assigning a new value disposes the previous connection; the new connection is
            ' created but not opened.
            If _sqlConnection IsNot Nothing Then
                _sqlConnection.Dispose()
            End If
            Dim adjustedconn = value
            ' The timeout is appended only when the registry value is not negative and the text
            ' does not already contain ';Connection Timeout='. For example, 'Data Source=.\x'
            ' becomes 'Data Source=.\x;Connection Timeout=60'.
            If SyncConnectionTimeout >= 0 AndAlso Not adjustedconn.Contains(";Connection Timeout=") Then
                adjustedconn = adjustedconn & ";Connection Timeout=" & SyncConnectionTimeout.ToString("0", CultureInfo.InvariantCulture)
            End If

            _useConnectionString = adjustedconn
            _sqlConnection = New SqlConnection(adjustedconn)
        End Set
    End Property

    Private _fileInfo As FileInfo

    Private hookedInstrumentation As IDisposable
    ''' <summary>
    ''' Hook id that the constructor registers and that Dispose queries for the WCF download
    ''' summary.
    ''' </summary>
    Const HOOKID_GETCHANGESFROMSERVER As String = "WcfSyncWrapper::GetChangesFromServer"

    ''' <summary>
    ''' Instrumentation is enabled and hooked before anything else, so WCF download calls made
    ''' during this provider's lifetime are recorded for the report in Dispose. The connection
    ''' string goes through the property so that the timeout is appended.
    ''' </summary>
    Public Sub New(ByVal connectionString As String, ByVal filePath As String)
        GCF.LogService.EnableInstrumentation = True

        hookedInstrumentation = GCF.LogService.HookInstrumentation(HOOKID_GETCHANGESFROMSERVER)

        _fileInfo = New FileInfo(filePath)
        Me.ConnectionString = connectionString
        Me.EnableEnumerateExtraInserts = True
    End Sub

    ''' <summary>
    ''' Runs the two-argument constructor, then sets CreateDatabaseIfNotExists.
    ''' </summary>
    Public Sub New(ByVal connStr As String, ByVal filePath As String, ByVal autoCreate As Boolean)
        Me.New(connStr, filePath)
        Me.CreateDatabaseIfNotExists = autoCreate
    End Sub


#End Region

#Region "Events"

    ' Events
    Private events As New ComponentModel.EventHandlerList()

    ''' <summary>
    ''' Each event stores its handlers in the events list under its own private shared key object;
    ''' adding the same handler twice registers it twice.
    ''' </summary>
    Private Shared ReadOnly EventCreatingSchema As New Object()
    Public Custom Event CreatingSchema As EventHandler(Of CreatingSchemaEventArgs)
        AddHandler(ByVal value As EventHandler(Of CreatingSchemaEventArgs))
            Me.events.AddHandler(EventCreatingSchema, value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler(Of CreatingSchemaEventArgs))
            Me.events.RemoveHandler(EventCreatingSchema, value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As CreatingSchemaEventArgs)
            CType(Me.events(EventCreatingSchema), EventHandler(Of CreatingSchemaEventArgs)).Invoke(sender, e)
        End RaiseEvent
    End Event

    Private Shared ReadOnly EventSchemaCreated As New Object()
    ' Fired after the local table schema is created
    Public Custom Event SchemaCreated As EventHandler(Of SchemaCreatedEventArgs)
        AddHandler(ByVal value As EventHandler(Of SchemaCreatedEventArgs))
            Me.events.AddHandler(EventSchemaCreated, value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler(Of SchemaCreatedEventArgs))
            Me.events.RemoveHandler(EventSchemaCreated, value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As SchemaCreatedEventArgs)
            CType(Me.events(EventSchemaCreated), EventHandler(Of SchemaCreatedEventArgs)).Invoke(sender, e)
        End RaiseEvent
    End Event

    ''' <summary>
    ''' The args carry the current connection and transaction so handlers can run SQL inside the
    ''' same transaction.
    ''' </summary>
    Friend Overridable Function CreateSchemaCreatedEvent(ByVal syncTable As SyncTable, ByVal syncSchema As SyncSchema) As SchemaCreatedEventArgs
        Return New SchemaCreatedEventArgs(syncTable, syncSchema, _sqlConnection, _sqlTransaction)
    End Function

    Friend Overridable Function CreateCreatingSchemaEvent(ByVal syncTable As SyncTable, ByVal syncSchema As SyncSchema) As CreatingSchemaEventArgs
        Return New CreatingSchemaEventArgs(syncTable, syncSchema, _sqlConnection, _sqlTransaction)
    End Function

    ''' <summary>
    ''' Reads the delegate stored for the event and calls it, with this provider as sender, only
    ''' when one is registered.
    ''' </summary>
    Protected Overridable Sub OnSchemaCreated(ByVal value As SchemaCreatedEventArgs)
        Dim handler As EventHandler(Of SchemaCreatedEventArgs) = CType(Me.events(EventSchemaCreated), EventHandler(Of SchemaCreatedEventArgs))
        If handler IsNot Nothing Then handler(Me, value)
    End Sub

    Protected Overridable Sub OnCreatingSchema(ByVal value As CreatingSchemaEventArgs)
        Dim handler As EventHandler(Of CreatingSchemaEventArgs) = CType(Me.events(EventCreatingSchema), EventHandler(Of CreatingSchemaEventArgs))
        If handler IsNot Nothing Then handler(Me, value)
    End Sub


    Private Shared ReadOnly EventChangesSelected As New Object()
    ' Fires after changes are selected
    Public Custom Event ChangesSelected As EventHandler(Of ChangesSelectedEventArgs)
        AddHandler(ByVal value As EventHandler(Of ChangesSelectedEventArgs))
            Me.events.AddHandler(EventChangesSelected, value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler(Of ChangesSelectedEventArgs))
            Me.events.RemoveHandler(EventChangesSelected, value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As ChangesSelectedEventArgs)
            CType(Me.events(EventChangesSelected), EventHandler(Of ChangesSelectedEventArgs)).Invoke(sender, e)
        End RaiseEvent
    End Event

    Private Shared ReadOnly EventSelectingChanges As New Object()
    ' Fires before changes are selected
    Public Custom Event SelectingChanges As EventHandler(Of SelectingChangesEventArgs)
        AddHandler(ByVal value As EventHandler(Of SelectingChangesEventArgs))
            Me.events.AddHandler(EventSelectingChanges, value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler(Of SelectingChangesEventArgs))
            Me.events.RemoveHandler(EventSelectingChanges, value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As SelectingChangesEventArgs)
            CType(Me.events(EventSelectingChanges), EventHandler(Of SelectingChangesEventArgs)).Invoke(sender, e)
        End RaiseEvent
    End Event

    Private Shared ReadOnly EventApplyChangeFailed As New Object()
    Public Custom Event ApplyChangeFailed As EventHandler(Of ApplyChangeFailedEventArgs)
        AddHandler(ByVal value As EventHandler(Of ApplyChangeFailedEventArgs))
            Me.events.AddHandler(EventApplyChangeFailed, value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler(Of ApplyChangeFailedEventArgs))
            Me.events.RemoveHandler(EventApplyChangeFailed, value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As ApplyChangeFailedEventArgs)
            CType(Me.events(EventApplyChangeFailed), EventHandler(Of ApplyChangeFailedEventArgs)).Invoke(sender, e)
        End RaiseEvent
    End Event

    Private Shared ReadOnly EventChangesApplied As New Object()
    ''' <summary>
    ''' The event is named ChangedApplied and is stored under the EventChangesApplied key.
    ''' </summary>
    Public Custom Event ChangedApplied As EventHandler(Of ChangesAppliedEventArgs)
        AddHandler(ByVal value As EventHandler(Of ChangesAppliedEventArgs))
            Me.events.AddHandler(EventChangesApplied, value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler(Of ChangesAppliedEventArgs))
            Me.events.RemoveHandler(EventChangesApplied, value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As ChangesAppliedEventArgs)
            CType(Me.events(EventChangesApplied), EventHandler(Of ChangesAppliedEventArgs)).Invoke(sender, e)
        End RaiseEvent
    End Event

    Private Shared ReadOnly EventApplyingChanges As New Object()
    Public Custom Event ApplyingChanges As EventHandler(Of ApplyingChangesEventArgs)
        AddHandler(ByVal value As EventHandler(Of ApplyingChangesEventArgs))
            Me.events.AddHandler(EventApplyingChanges, value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler(Of ApplyingChangesEventArgs))
            Me.events.RemoveHandler(EventApplyingChanges, value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As ApplyingChangesEventArgs)
            CType(Me.events(EventApplyingChanges), EventHandler(Of ApplyingChangesEventArgs)).Invoke(sender, e)
        End RaiseEvent
    End Event

    Private Shared ReadOnly EventSyncProgress As New Object()
    Public Custom Event SyncProgress As EventHandler(Of SyncProgressEventArgs)
        AddHandler(ByVal value As EventHandler(Of SyncProgressEventArgs))
            Me.events.AddHandler(EventSyncProgress, value)
        End AddHandler
        RemoveHandler(ByVal value As EventHandler(Of SyncProgressEventArgs))
            Me.events.RemoveHandler(EventSyncProgress, value)
        End RemoveHandler
        RaiseEvent(ByVal sender As Object, ByVal e As SyncProgressEventArgs)
            CType(Me.events(EventSyncProgress), EventHandler(Of SyncProgressEventArgs)).Invoke(sender, e)
        End RaiseEvent
    End Event

#End Region

#Region "private Members"


    Private _syncContext As SyncContext
    ''' <summary>
    ''' Current local transaction, if any. New commands and event args pick it up, and Dispose(True)
    ''' disposes it.
    ''' </summary>
    Private _sqlTransaction As SqlTransaction
    ''' <summary>
    ''' Metadata for the table being processed. The key and column properties and the Prepare
    ''' commands read it, so it must be set before they are used.
    ''' </summary>
    Private currentInfo As TableMetadataInfo


    Dim _sqlSelectCommand As SqlCommand
    Dim _sqlExistsCommand As SqlCommand
    Dim _sqlDeleteCommand As SqlCommand

    ''' <summary>
    ''' Each context value has a matching T-SQL literal, cast to varbinary(128), for use inside SQL
    ''' text.
    ''' </summary>
    Private Const SYNC_CONTEXT_NORMTRIGGER As String = "NormTrigger"
    Private Const SYNC_CONTEXT_NORMTRIGGER_CAST As String = "CAST('NormTrigger' as varbinary(128))"
    Private Const SYNC_CONTEXT_SYNCAPPLYINTERNAL As String = "CLARITY_SYNC_APPLY"
    Private Const SYNC_CONTEXT_SYNCAPPLYINTERNAL_CAST As String = "CAST('CLARITY_SYNC_APPLY' as varbinary(128))"


    Private _conflictResolver As New SyncConflictResolver

    ' Accumulates each instance of a stage here
    Private ReadOnly AllPhaseInfo As New HashSet(Of StatisticsPhaseInfo)

    ''' <summary>
    ''' A name beginning with # is a SQL Server local temporary table, visible only to the session
    ''' that created it.
    ''' </summary>
    Private Const BULK_UPDATE_TABLE_NAME As String = "#t1"
    Private _FillClientTableOnConflict As Boolean
    Private _fClientSchemaNotMatchError As Boolean
    Dim _sqlUpdateCommand As SqlCommand
    Dim _sqlInsertCommand As SqlCommand

    ''' <summary>
    ''' Equals Long.MaxValue, 9223372036854775807, the largest value a signed 64-bit integer can
    ''' hold.
    ''' </summary>
    Const max_anchor As ULong = &H7FFFFFFFFFFFFFFFUL

    Dim tranCount As Integer
    Dim _ClientId As Guid
    ''' <summary>
    ''' Keys compare case-insensitively, so 'Orders' and 'ORDERS' share one entry.
    ''' </summary>
    Private ReadOnly dictColumns As New Dictionary(Of String, TableMetadataInfo)(StringComparer.InvariantCultureIgnoreCase)

#End Region

    Private packetUploadSvc As IDbUploadPacketService

    Private _extraTsnCreated As SyncSession
    Private _extraTsn As Long
    Private _FirstSync As Boolean

#Region "Commands"

    ''' <summary>
    ''' Connect() runs first so the command is built on the connection in use. SqlClient refuses to
    ''' run a command on a connection with a pending local transaction unless the command is
    ''' enlisted in it, which is why Transaction is assigned. The timeout is 3600 seconds, one hour.
    ''' </summary>
    Private Function CreateTransactionCommand() As SqlCommand
        Connect()
        Dim cmd As SqlCommand = _sqlConnection.CreateCommand()
        cmd.Connection = _sqlConnection
        If _sqlTransaction IsNot Nothing Then
            cmd.Transaction = _sqlTransaction
        End If
        cmd.CommandType = CommandType.Text
        cmd.CommandTimeout = 3600
        Return cmd
    End Function

    ''' <summary>
    ''' True when at least one handler is stored under the given key.
    ''' </summary>
    Private Function AnyEventSubscribers(ByVal eventObject As Object) As Boolean
        Dim handler As [Delegate] = Me.events(eventObject)
        Return Not (handler Is Nothing)
    End Function

    ''' <summary>
    ''' The args include the sync context, connection and transaction, so handlers see the same
    ''' database state as the apply step.
    ''' </summary>
    Friend Overridable Function CreateApplyingChangesEventArgs(ByVal groupMetadata As SyncGroupMetadata, ByVal dataSet As DataSet, ByVal syncSession As SyncSession) As ApplyingChangesEventArgs
        Return New ApplyingChangesEventArgs(groupMetadata, dataSet, syncSession, _syncContext, _sqlConnection, _sqlTransaction)
    End Function

    Protected Overridable Sub OnApplyingChanges(ByVal value As ApplyingChangesEventArgs)
        Dim handler As EventHandler(Of ApplyingChangesEventArgs) = CType(Me.events(EventApplyingChanges), EventHandler(Of ApplyingChangesEventArgs))
        If handler IsNot Nothing Then handler(Me, value)
    End Sub

    ''' <summary>
    ''' Reads the primary-key columns of every base table through INFORMATION_SCHEMA and groups them
    ''' by table name, case-insensitively. The caller's command is reused and its CommandText is
    ''' overwritten. Tables without a primary key get no entry.
    ''' </summary>
    Private Shared Function GetTableRowKeys(ByVal cmdUtil As SqlCommand) As Dictionary(Of String, List(Of String))
        Dim tableKeys As New Dictionary(Of String, List(Of String))(StringComparer.InvariantCultureIgnoreCase)
        ' Rows are ordered by table and then by column position in the table, so each list holds
        ' the key columns in table column order. For example, Orders with key columns OrderId at
        ' position 1 and LineNo at position 3 gives Orders -> [OrderId, LineNo]. In the LIKE
        ' pattern '_sys%', the underscore matches any single character.
        cmdUtil.CommandText = "select c.Table_Name,c.column_name from [INFORMATION_SCHEMA].[COLUMNS] c inner join ( select Table_name, COLUMN_NAME from   [INFORMATION_SCHEMA].[CONSTRAINT_COLUMN_USAGE] where constraint_name in  (  select constraint_name from [INFORMATION_SCHEMA].[TABLE_CONSTRAINTS] where constraint_type='PRIMARY KEY')   and table_name in (select table_name from information_schema.tables where table_type='base table' and not table_name like '_sys%' )) t on c.table_name = t.table_name and c.column_name = t.column_name order by c.table_name, c.ordinal_position"
        Using reader As SqlDataReader = cmdUtil.ExecuteReader()
            While reader.Read()
                Dim columnName As String
                Dim tableName As String = reader.GetString(0)
                columnName = reader.GetString(1)
                Dim keys As List(Of String)
                ' The first row for a table creates its list; later rows for that table append to
                ' it.
                If tableKeys.ContainsKey(tableName) Then
                    keys = tableKeys(tableName)
                Else
                    keys = New List(Of String)
                    tableKeys(tableName) = keys
                End If
                keys.Add(columnName)
            End While
        End Using
        Return tableKeys
    End Function

    ''' <summary>
    ''' Leaves names already wrapped in brackets or double quotes unchanged and wraps any other name
    ''' in brackets: Orders becomes [Orders], while [Orders] stays as it is. An empty string throws
    ''' when its first character is read.
    ''' </summary>
    Friend Shared Function FormatDatabaseObjectName(ByVal dbObjName As String) As String
        If "["c = dbObjName(0) AndAlso "]"c = dbObjName(dbObjName.Length - 1) Then
            Return dbObjName
        End If
        If """"c = dbObjName(0) AndAlso """"c = dbObjName(dbObjName.Length - 1) Then
            Return dbObjName
        End If
        Dim sb As New StringBuilder
        sb.Append("[").Append(dbObjName).Append("]")
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Key column names of the current table; currentInfo must be set before this is read.
    ''' </summary>
    Private ReadOnly Property _rowKeyColumnsCache() As String()
        Get
            Return currentInfo.KeyColumns
        End Get
    End Property

    Private ReadOnly Property _tableColumnsCache() As SqlTableCollection
        Get
            Return currentInfo.AllColumns
        End Get
    End Property

    ''' <summary>
    ''' Builds and prepares a query that returns 1 when a row with the given key values exists and 0
    ''' otherwise. A table with no key columns gets Nothing, which callers must handle.
    ''' </summary>
    Private Function PrepareExistsCommand(ByVal tableName As String) As SqlCommand
        If _rowKeyColumnsCache.Length = 0 Then
            _sqlExistsCommand = Nothing
            Return _sqlExistsCommand
        End If
        _sqlExistsCommand = CreateTransactionCommand()
        Dim sb As New StringBuilder
        Dim first As Boolean = True
        sb.Append(" if exists ( SELECT * FROM ").Append(FormatDatabaseObjectName(tableName)).Append(" WHERE ")
        ' On the first key column, the '*' placeholder in the SELECT list is replaced by that
        ' column's name. For keys Id and Ver the text becomes ' if exists ( SELECT [Id] FROM [T]
        ' WHERE [Id] = p1 AND [Ver] = p2) SELECT 1 ELSE SELECT 0 ; ', where p1 and p2 are each
        ' column's own parameter name.
        For i As Integer = 0 To _rowKeyColumnsCache.Length - 1
            Dim keyColumn As String = _rowKeyColumnsCache(i)
            Dim col As SqlInfoSchemaColumn = _tableColumnsCache.GetValueByColumnName(keyColumn)
            Dim colName As String = FormatDatabaseObjectName(col.ColumnName)
            If Not first Then
                sb.Append(" AND ")
            Else
                sb = sb.Replace("*", colName)
                first = False
            End If
            sb.Append(colName).Append(" = ").Append(col.ParameterName)
            ' Type and size are set on each parameter because Prepare requires an explicit size
            ' for variable-length parameters.
            _sqlExistsCommand.Parameters.Add(col.ParameterName, col.SqlDbType, col.MaxLength)
        Next
        sb.Append(") SELECT 1 ELSE SELECT 0 ")
        sb.Append(" ; ")
        _sqlExistsCommand.CommandText = sb.ToString
        ' Preparing lets the same command run for many rows, with only the parameter values
        ' changing.
        _sqlExistsCommand.Prepare()
        Return _sqlExistsCommand
    End Function

    ''' <summary>
    ''' Built the same way as PrepareExistsCommand, but returns the whole matching row with SELECT
    ''' *; returns Nothing when the table has no key columns.
    ''' </summary>
    Private Function PrepareSelectCommand(ByVal tableName As String) As SqlCommand
        If _rowKeyColumnsCache.Length = 0 Then
            _sqlSelectCommand = Nothing
            Return _sqlSelectCommand
        End If
        _sqlSelectCommand = CreateTransactionCommand()
        Dim sb As New StringBuilder
        Dim first As Boolean = True
        sb.Append(" SELECT * FROM ").Append(FormatDatabaseObjectName(tableName)).Append(" WHERE ")
        ' Adds one equality predicate per key column, in KeyColumns order, joined with AND.
        For i As Integer = 0 To _rowKeyColumnsCache.Length - 1
            Dim keyColumn As String = _rowKeyColumnsCache(i)
            Dim col As SqlInfoSchemaColumn = _tableColumnsCache.GetValueByColumnName(keyColumn)
            Dim colName As String = FormatDatabaseObjectName(col.ColumnName)
            If Not first Then
                sb.Append(" AND ")
            Else
                first = False
            End If
            sb.Append(colName).Append(" = ").Append(col.ParameterName)
            _sqlSelectCommand.Parameters.Add(col.ParameterName, col.SqlDbType, col.MaxLength)
        Next
        sb.Append(" ; ")
        _sqlSelectCommand.CommandText = sb.ToString
        _sqlSelectCommand.Prepare()
        Return _sqlSelectCommand
    End Function

#End Region

End Class
