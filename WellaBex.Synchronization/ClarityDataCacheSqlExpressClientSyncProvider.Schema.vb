' Builds and prepares the local SQL Server store for a client synchronization provider. It turns
' sync schema columns and foreign keys into DDL, creates, clears or drops tables inside the
' provider's transaction, and reads change-tracking versions. CreateSchema opens a transaction,
' uses the table's creation option to decide whether to build the table, then hands off to
' CreateOcsTable, which runs the CREATE statement and adds foreign keys. EndTransaction closes the
' transaction using a nesting count. Per-table column and key metadata is loaded once into
' dictColumns, and EnsureTable caches empty DataTable shapes in the shared sync context DataSet.
#Region "Imports statements"
Option Strict On
Option Explicit On
Imports System.Data
Imports System.Text
Imports System.Data.Common
Imports System.Collections.Generic

Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Globalization
Imports Microsoft.Win32
Imports Microsoft.Synchronization
Imports Microsoft.Synchronization.Data
Imports Microsoft.Synchronization.Data.Server
Imports WellaBex.DataLayer
Imports WellaBex.IntegrationServices
Imports System.ComponentModel

#End Region

Partial Public Class ClarityDataCacheSqlExpressClientSyncProvider
  Inherits ClientSyncProvider
  Implements IClaritySyncProvider

  ''' <summary>
  ''' Backing field for EnableEnumerateExtraInserts; nothing else in this code reads it.
  ''' </summary>
  Private _EnableEnumerateExtraInserts As Boolean

  ''' <summary>
  ''' Returns one column's DDL fragment in the order name, type, optional length or precision,
  ''' DEFAULT, IDENTITY, NULL. For example, an nvarchar column with MaxLength 50 and no default
  ''' becomes the formatted name followed by "nvarchar(50)  NULL ".
  ''' </summary>
  Public Function GetColumnDefinition(ByVal schema As SyncSchema, ByVal tableName As String, ByVal columnName As String) As String
    Dim sb As StringBuilder
    Dim column As SyncSchemaColumn
    Dim defaultValue As String
    Dim maxLength As Integer
    Dim dataType As String = Nothing
    maxLength = 0
    column = Nothing
    ' A missing column is reported as InvalidOperationException rather than flowing on as Nothing.
    column = schema.Tables(tableName).Columns(columnName)
    If column Is Nothing Then
      Throw New InvalidOperationException()
    End If
    sb = New StringBuilder()
    sb.Append(FormatDatabaseObjectName(columnName))
    dataType = column.ProviderDataType
    maxLength = column.MaxLength
    ' An empty provider type is not mapped, so the column text carries no type unless
    ' PromoteDatatype supplies one.
    If Not String.IsNullOrEmpty(dataType) Then
      dataType = MapExtDatatype(dataType)
    Else
      dataType = ""
    End If
    Dim precision, scale As Integer
    ' dataType and maxLength are passed by reference, so this call can change either value in
    ' this method.
    PromoteDatatype(dataType, maxLength)
    sb.Append(dataType)
    ' A length is written only for types ending in char or binary, and only when positive.
    ' Convert.ToInt16 throws OverflowException for lengths above 32767.
    If maxLength > 0 Then
      If dataType.EndsWith("char", StringComparison.OrdinalIgnoreCase) OrElse dataType.EndsWith("binary", StringComparison.OrdinalIgnoreCase) Then
        sb.Append("(").Append(Convert.ToInt16(maxLength)).Append(") ")
      End If
    End If
    ' Numeric columns carry precision and scale instead of a length. Negative values from the
    ' schema are rejected, so a column with unknown precision cannot be created.
    If dataType.Equals("numeric", StringComparison.OrdinalIgnoreCase) Then
      precision = 0
      scale = 0
      precision = column.NumericPrecision
      scale = column.NumericScale
      If precision < 0 OrElse scale < 0 Then
        Throw New NotImplementedException()
      End If
      sb.Append("(").Append(Convert.ToInt16(precision)).Append(", ").Append(Convert.ToInt16(scale)).Append(") ")
    End If
    defaultValue = column.DefaultValue
    If Not String.IsNullOrEmpty(defaultValue) Then
      sb.Append(" DEFAULT ").Append(defaultValue)
    End If
    ' Seed and step are written as given, for example IDENTITY(1,1).
    If column.AutoIncrement Then
      sb.Append(" IDENTITY(").Append(column.AutoIncrementSeed).Append(",").Append(column.AutoIncrementStep).Append(")")
    End If
    ' Every column is declared NULL here, whatever nullability the schema column has.
    sb.Append(" NULL ")
    Return sb.ToString()
  End Function

  ''' <summary>
  ''' Produces an ALTER TABLE ... ADD CONSTRAINT ... FOREIGN KEY statement from a DataSet foreign
  ''' key. Both column lists must be non-empty, and they are emitted in their array order so child
  ''' and parent columns pair up by position.
  ''' </summary>
  Friend Shared Function BuildForeignKeyConstraint(ByVal fk As ForeignKeyConstraint) As String
    Dim sb As StringBuilder
    Dim column As DataColumn
    Dim relatedColumn As DataColumn
    Dim fkRule As Rule
    Dim firstColumn As Boolean = True
    Dim firstRelatedColumn As Boolean = True
    sb = New StringBuilder()
    If fk.Columns.Length <= 0 OrElse fk.RelatedColumns.Length <= 0 Then
      Throw New InvalidOperationException()
    End If
    Dim constraintName As StringBuilder
    ' Unnamed constraints get "FK_<child>_<parent>" from the unformatted table names, for example
    ' FK_Orders_Customers. The name is cut to 128 characters, the SQL Server identifier limit.
    If String.IsNullOrEmpty(fk.ConstraintName) Then
      constraintName = New StringBuilder()
      constraintName.Append("FK_").Append(UnformatDatabaseObjectName(fk.Table.TableName)).Append("_").Append(UnformatDatabaseObjectName(fk.RelatedTable.TableName))
      If constraintName.Length > 128 Then
        constraintName.Remove(128, constraintName.Length - 128)
      End If
      ' The generated name is written back onto the constraint, so later calls for the same
      ' constraint reuse it.
      fk.ConstraintName = constraintName.ToString()
    End If
    sb.Append("ALTER TABLE ").Append(FormatDatabaseObjectName(fk.Table.TableName)).Append(" ADD CONSTRAINT ").Append(FormatDatabaseObjectName(fk.ConstraintName)).Append(" FOREIGN KEY ( ")
    For Each column In fk.Columns
      If Not firstColumn Then
        sb.Append(", ")
      End If
      sb.Append(FormatDatabaseObjectName(column.ColumnName))
      firstColumn = False
    Next
    sb.Append(" ) ").Append(" REFERENCES ")
    sb.Append(FormatDatabaseObjectName(fk.RelatedTable.TableName)).Append(" ( ")
    For Each relatedColumn In fk.RelatedColumns
      If Not firstRelatedColumn Then
        sb.Append(", ")
      End If
      sb.Append(FormatDatabaseObjectName(relatedColumn.ColumnName))
      firstRelatedColumn = False
    Next
    sb.Append(" ) ")
    ' Delete and update rules are mapped the same way; Rule.None and any other value fall through
    ' to NO ACTION.
    fkRule = fk.DeleteRule
    sb.Append(" ON DELETE ")
    If Rule.Cascade = fkRule Then
      sb.Append(" CASCADE ")
    ElseIf Rule.SetDefault = fkRule Then
      sb.Append(" SET DEFAULT ")
    ElseIf Rule.SetNull = fkRule Then
      sb.Append(" SET NULL ")
    Else
      sb.Append(" NO ACTION ")
    End If
    fkRule = fk.UpdateRule
    sb.Append(" ON UPDATE ")
    If Rule.Cascade = fkRule Then
      sb.Append(" CASCADE ")
    ElseIf Rule.SetDefault = fkRule Then
      sb.Append(" SET DEFAULT ")
    ElseIf Rule.SetNull = fkRule Then
      sb.Append(" SET NULL ")
    Else
      sb.Append(" NO ACTION ")
    End If
    Return sb.ToString()
  End Function

  ''' <summary>
  ''' Drops the local table inside the open transaction, before CreateOcsTable makes it anew.
  ''' </summary>
  Private Sub DropOcsTable(ByVal tableName As String)
    Using cmd As SqlCommand = CreateTransactionCommand()
      cmd.CommandText = String.Format(CultureInfo.InvariantCulture, "DROP TABLE {0}", FormatDatabaseObjectName(tableName))
      cmd.ExecuteNonQuery()
    End Using
  End Sub

  ''' <summary>
  ''' Runs the CREATE TABLE statement when createTable is set, then adds foreign keys. It finishes
  ''' by enabling tracking for non-snapshot tables even when the table already existed. All commands
  ''' use the provider's open transaction; cmdUtil serves only the existence checks.
  ''' </summary>
  Friend Sub CreateOcsTable(ByVal fmtTableName As String, ByVal createTable As Boolean, ByVal syncTable As SyncTable, ByVal syncSchema As SyncSchema, ByVal cmdUtil As SqlCommand)
    Dim cmd As SqlCommand
    Dim commandText As String
    Dim constraint As Constraint
    Dim fkConstraint As ForeignKeyConstraint
    Dim fkCommand As SqlCommand
    If createTable Then
      commandText = String.Empty
      CheckArgumentNull(syncSchema, "syncSchema")
      ' Both the schema and its DataTable for this table must exist before any DDL is built from
      ' them.
      CheckArgumentNull(syncSchema.SchemaDataSet.Tables(syncTable.TableName), "syncSchema.Tables[TableName]")
      cmd = CreateTransactionCommand()
      Try
        commandText = BuildCreateCommand(syncSchema, syncTable)
        cmd.CommandText = commandText
        SyncTracer.Verbose("Creating table {0} with command: {1}", syncTable.TableName, cmd.CommandText)
        ' SqlClient returns -1 from ExecuteNonQuery for DDL. Any other count means the text did
        ' more than create a table, and the step fails.
        If cmd.ExecuteNonQuery() <> -1 Then
          Throw New InvalidOperationException()
        End If
      Catch ex As SqlException
        Throw
      Finally
        cmd.Dispose()
      End Try
    End If
    If syncSchema IsNot Nothing Then
      If createTable Then
        For Each constraint In syncSchema.SchemaDataSet.Tables(syncTable.TableName).Constraints
          If constraint.GetType() Is GetType(ForeignKeyConstraint) Then
            fkConstraint = DirectCast(constraint, ForeignKeyConstraint)
            ' A foreign key is added only when both its tables already exist and this table is one
            ' of them. Of a related pair, whichever table is created second adds the constraint.
            If TableExists(cmdUtil, fkConstraint.Table.TableName) AndAlso TableExists(cmdUtil, fkConstraint.RelatedTable.TableName) Then
              If syncTable.TableName.Equals(fkConstraint.Table.TableName, StringComparison.OrdinalIgnoreCase) OrElse syncTable.TableName.Equals(fkConstraint.RelatedTable.TableName, StringComparison.OrdinalIgnoreCase) Then
                fkCommand = CreateTransactionCommand()
                Try
                  fkCommand.CommandText = BuildForeignKeyConstraint(fkConstraint)
                  fkCommand.ExecuteNonQuery()
                Catch ex As SqlException
                  Throw
                Finally
                  If fkCommand IsNot Nothing Then
                    fkCommand.Dispose()
                  End If
                End Try
              End If
            End If
          End If
        Next
      End If
    End If
    ' Snapshot tables are reloaded whole, so only other directions get tracking. The name is
    ' passed unformatted.
    If SyncDirection.Snapshot <> syncTable.SyncDirection Then
      EnableOcsTracking(UnformatDatabaseObjectName(syncTable.TableName))
    End If
  End Sub

  Private Function Connect() As Boolean
    If ConnectionState.Open <> _sqlConnection.State Then
      SyncTracer.Verbose("Connecting to Client database: {0}", _sqlConnection.Database)
      _sqlConnection.Open()
      Using cmd As SqlCommand = _sqlConnection.CreateCommand()
        cmd.CommandText = FormatSyncContextVariable("@ctx") & "SET CONTEXT_INFO @ctx"
        cmd.ExecuteNonQuery()
      End Using
      Return True
    End If
    Return False
  End Function

  ''' <summary>
  ''' Decides by the table's creation option what to do with the local table, then calls
  ''' CreateOcsTable, all inside one transaction. The transaction commits only if every step
  ''' succeeded; any exception rolls it back and is rethrown.
  ''' </summary>
  Public Overrides Sub CreateSchema(ByVal syncTable As SyncTable, ByVal syncSchema As SyncSchema)
    Dim cmd As SqlCommand
    Dim commit As Boolean
    Dim createTable As Boolean = True
    Dim uploadExisting As Boolean = False
    Dim succeeded As Boolean = False
    cmd = Nothing
    Dim tableName As String = Nothing
    commit = False
    Dim creatingArgs As CreatingSchemaEventArgs
    ' The CreatingSchema event is raised before the argument check, so subscribers can see a null
    ' syncTable.
    If AnyEventSubscribers(EventCreatingSchema) Then
      creatingArgs = CreateCreatingSchemaEvent(syncTable, syncSchema)
      OnCreatingSchema(creatingArgs)
    End If
    CheckArgumentNull(syncTable, "syncTable")
    tableName = FormatDatabaseObjectName(syncTable.TableName)
    ' Only UseExistingTableOrFail may proceed without a schema, since it never builds a table.
    If TableCreationOption.UseExistingTableOrFail <> syncTable.CreationOption Then
      CheckArgumentNull(syncSchema, "syncSchema")
    End If
    Dim truncateCommand As SqlCommand
    Dim createdArgs As SchemaCreatedEventArgs
    Try
      BeginTransaction(Nothing)
      cmd = CreateTransactionCommand()
      ' For an existing table: CreateNewTableOrFail throws, Truncate deletes all rows, Drop
      ' removes it and sets createTable again, Upload only marks the flag, and UseExisting keeps
      ' it. A missing table is created unless the option is UseExistingTableOrFail.
      If TableExists(cmd, syncTable.TableName) Then
        createTable = False
        If syncTable.CreationOption = TableCreationOption.CreateNewTableOrFail Then
          Throw New InvalidOperationException()
        End If
        If TableCreationOption.TruncateExistingOrCreateNewTable = syncTable.CreationOption Then
          truncateCommand = CreateTransactionCommand()
          truncateCommand.CommandText = String.Format(CultureInfo.InvariantCulture, "DELETE FROM {0}", tableName)
          truncateCommand.ExecuteNonQuery()
          truncateCommand.Dispose()
        ElseIf TableCreationOption.DropExistingOrCreateNewTable = syncTable.CreationOption Then
          DropOcsTable(syncTable.TableName)
          createTable = True
        ElseIf TableCreationOption.UploadExistingOrCreateNewTable = syncTable.CreationOption Then
          uploadExisting = True
        ElseIf TableCreationOption.UseExistingTableOrFail = syncTable.CreationOption Then
        End If
      ElseIf TableCreationOption.UseExistingTableOrFail = syncTable.CreationOption Then
        Throw New InvalidOperationException()
      End If
      CreateOcsTable(tableName, createTable, syncTable, syncSchema, cmd)
      succeeded = True
      commit = True
    Catch ex As Exception
      succeeded = False
      Throw
    Finally
      If cmd IsNot Nothing Then
        cmd.Dispose()
      End If
      ' SchemaCreated is raised before EndTransaction, so handlers run while the transaction is
      ' still open and uncommitted.
      If succeeded AndAlso AnyEventSubscribers(EventSchemaCreated) Then
        createdArgs = CreateSchemaCreatedEvent(syncTable, syncSchema)
        OnSchemaCreated(createdArgs)
      End If
      EndTransaction(commit, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Nested Begin/End pairs share one SqlTransaction through tranCount. Only the outermost
  ''' EndTransaction, with the count at zero or below, commits or rolls back, disposes, disconnects
  ''' and resets the count to 0.
  ''' </summary>
  Public Overrides Sub EndTransaction(ByVal commit As Boolean, ByVal syncSession As SyncSession)
    tranCount -= 1
    If tranCount <= 0 Then
      If _sqlTransaction IsNot Nothing Then
        If commit Then
          _sqlTransaction.Commit()
          SyncTracer.Verbose("**** Client Provider Commit Transaction ****")
        Else
          ' Rollback throws InvalidOperationException when the transaction is already complete or
          ' the connection is broken. That is logged instead of raised, so Disconnect still runs.
          Try
            _sqlTransaction.Rollback()
            SyncTracer.Verbose("**** Client Provider Rollback Transaction ****")
          Catch ex As InvalidOperationException
            GCF.LogService.Log(ex, "Rollback failed")
          End Try
        End If
        Try
          _sqlTransaction.Dispose()
        Catch ex As Exception
          GCF.LogService.Log(ex, "")
        End Try
        _sqlTransaction = Nothing
      End If
      Disconnect()
      tranCount = 0
    End If
  End Sub

  ''' <summary>
  ''' Turns a version value read from the database into a Long. Null, DBNull and a null SqlBinary
  ''' all become 0; byte arrays go through ToInt64, and anything else through Convert.ToInt64.
  ''' </summary>
  Private Shared Function ResolveTxSn(ByVal v As Object) As Long
    Dim binary As SqlBinary
    If TypeOf v Is SqlBinary Then
      binary = CType(v, SqlBinary)
      If Not binary.IsNull Then
        Return ToInt64(binary.Value)
      End If
      Return 0L
    End If
    If v Is Nothing OrElse IsDBNull(v) Then
      Return 0L
    End If
    If TypeOf v Is Byte() Then
      Return ToInt64(CType(v, Byte()))
    End If
    Return Convert.ToInt64(v, CultureInfo.InvariantCulture)
  End Function

  Private Function GetCurrentTxSn() As Long
    Dim txSn As Long
    Using cmd As SqlCommand = CreateTransactionCommand()
      ' CHANGE_TRACKING_CURRENT_VERSION() returns NULL when change tracking is off for the
      ' database, which ResolveTxSn reports as 0.
      cmd.CommandText = "Select CHANGE_TRACKING_CURRENT_VERSION()"
      Dim result As Object = cmd.ExecuteScalar()
      txSn = ResolveTxSn(result)
    End Using
    SyncTracer.Info("----- Client TxSn {0} -----", txSn)
    Return txSn
  End Function

  ''' <summary>
  ''' An empty or null name clears currentInfo; otherwise the cached metadata for the table is
  ''' selected.
  ''' </summary>
  Private Sub SetCurrentTableInfo(ByVal tableName As String)
    If String.IsNullOrEmpty(tableName) Then
      currentInfo = Nothing
    Else
      currentInfo = GetCurrentTableInfo(tableName)
    End If
  End Sub

  ''' <summary>
  ''' On the first call, when dictColumns is empty, loads columns and row keys for every table in
  ''' one pass. Tables without keys get an empty key array.
  ''' </summary>
  Private Function GetCurrentTableInfo(ByVal tableName As String) As TableMetadataInfo
    If dictColumns.Count = 0 Then
      Using CreateTransactionCommand()
        Using cmd As SqlCommand = CreateTransactionCommand()
          Dim tablesColumns As Dictionary(Of String, SqlTableCollection)
          Dim rowKeys As Dictionary(Of String, List(Of String)) = GetTableRowKeys(cmd)
          tablesColumns = GetTablesColumns(cmd)
          For Each tableKey As String In tablesColumns.Keys
            Dim info As TableMetadataInfo = Nothing
            If rowKeys.ContainsKey(tableKey) Then
              info.KeyColumns = rowKeys(tableKey).ToArray()
            Else
              info.KeyColumns = New String() {}
            End If
            info.AllColumns = tablesColumns(tableKey)
            dictColumns.Add(tableKey, info)
          Next
        End Using
      End Using
    End If
    If dictColumns.ContainsKey(tableName) Then
      Return dictColumns(tableName)
    End If
    ' An unknown table gets an empty placeholder that is cached too, so later calls return the
    ' same entry instead of querying again.
    Dim emptyInfo As TableMetadataInfo = Nothing
    Dim columns As New SqlTableCollection()
    columns.TableName = tableName
    emptyInfo.AllColumns = columns
    emptyInfo.KeyColumns = New String() {}
    dictColumns.Add(tableName, emptyInfo)
    Return emptyInfo
  End Function

  ''' <summary>
  ''' Warms the metadata cache for every table in the group; the returned entries are discarded.
  ''' </summary>
  Private Sub CacheColumns(ByVal groupMetaData As SyncGroupMetadata)
    Dim tableMetadata As SyncTableMetadata
    Dim tableName As String
    For Each tableMetadata In groupMetaData.TablesMetadata
      tableName = tableMetadata.TableName
      GetCurrentTableInfo(tableName)
    Next
  End Sub

  Public Property EnableEnumerateExtraInserts As Boolean
    Get
      Return _EnableEnumerateExtraInserts
    End Get
    Set(ByVal value As Boolean)
      _EnableEnumerateExtraInserts = value
    End Set
  End Property

  ''' <summary>
  ''' Builds options from a per-user registry key on each read, with defaults of PacketSyncMode
  ''' Undefined and 30 fix days. A missing key leaves all defaults.
  ''' </summary>
  Private Shared ReadOnly Property CurrentSyncOptions As SyncOptions
    Get
      Dim options As SyncOptions = Nothing
      options.PacketSyncMode = PacketSyncModeEnum.Undefined
      options.FixMissingDays = 30
      Using key As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\WellaBex\TE_Sync1.0", False)
        If key IsNot Nothing Then
          ' Each value is read in its own Try, so one malformed value keeps its default without
          ' affecting the others.
          Try
            options.PacketSyncMode = CType(Convert.ToInt32(key.GetValue("PacketSyncMode", 0)), PacketSyncModeEnum)
          Catch ex As Exception
          End Try
          Try
            ' A missing value reaches Convert.ToInt32 as Nothing, which gives 0, so the flag stays
            ' False.
            options.FixMissingSyncInfo = Not (Convert.ToInt32(key.GetValue("FixMissingSyncInfo"), CultureInfo.InvariantCulture) = 0)
          Catch
          End Try
          ' FixDays is read only when the fix flag is on, and values of 0 or below keep 30.
          If options.FixMissingSyncInfo Then
            Try
              Dim days As Integer = Convert.ToInt32(key.GetValue("FixDays"), CultureInfo.InvariantCulture)
              If days > 0 Then
                options.FixMissingDays = days
              End If
            Catch ex As Exception
            End Try
          End If
        End If
      End Using
      Return options
    End Get
  End Property

  ''' <summary>
  ''' Returns the DataTable for a table in the sync context DataSet, building an empty one the first
  ''' time and caching it there. Later calls return the cached table untouched, whatever mode they
  ''' pass.
  ''' </summary>
  Private Function EnsureTable(ByVal tableName As String, ByVal dataOperator As DataOperation, ByVal groupMetadata As SyncGroupMetadata, ByVal fillExtraTable As FillExtraTableMode) As DataTable
    Dim fillExtra As Boolean
    Dim table As DataTable
    Dim isSubobject As Boolean = False
    ' Link operations use a separate "<name>_subobject" table, except for names ending in
    ' DetailData and ItemPrices. For example, Link on Orders yields Orders_subobject.
    If dataOperator = DataOperation.Link AndAlso Not tableName.EndsWith("DetailData") AndAlso Not tableName.Equals("ItemPrices", StringComparison.OrdinalIgnoreCase) Then
      tableName &= "_subobject"
      isSubobject = True
    End If
    If Not _syncContext.DataSet.Tables.Contains(tableName) Then
      table = New DataTable()
      table.TableName = tableName
      Dim keyColumns As DataColumn()
      Dim extTableName As String
      Dim extColumn As DataColumn
      Dim columnName As String
      Dim extId As Guid
      Dim addedColumn As DataColumn
      Dim column As DataColumn
      If isSubobject Then
        keyColumns = New DataColumn() {New DataColumn("ParentId", GetType(Guid)), New DataColumn("ChildId", GetType(Guid))}
        table.Columns.AddRange(keyColumns)
        table.PrimaryKey = keyColumns
        table.Columns.Add(New DataColumn("CreationDate", GetType(DateTime)))
      Else
        Using cmd As SqlCommand = CreateTransactionCommand()
          ' TOP 0 reads only the schema, and AddWithKey also brings the primary key. Doubling "]"
          ' keeps the bracketed name intact.
          cmd.CommandText = "Select top 0 * from [" & tableName.Replace("]", "]]") & "]"
          Using adapter As New SqlDataAdapter(cmd)
            adapter.MissingSchemaAction = MissingSchemaAction.AddWithKey
            adapter.Fill(table)
          End Using
          extTableName = tableName & "_ext"
          ' Fill always reads "<name>_ext" and FillIfExists reads it only when object_id returns
          ' an int. object_id yields DBNull for a missing table, and any other mode skips it.
          Select Case fillExtraTable
            Case FillExtraTableMode.Fill
              fillExtra = True
            Case FillExtraTableMode.FillIfExists
              cmd.CommandText = "Select object_id('" & extTableName.Replace("'", "''") & "')"
              fillExtra = TypeOf cmd.ExecuteScalar() Is Integer
          End Select
          If fillExtra Then
            cmd.CommandText = "Select top 0 * from [" & extTableName.Replace("]", "]]") & "]"
            Using extTable As New DataTable()
              Using extAdapter As New SqlDataAdapter(cmd)
                extAdapter.MissingSchemaAction = MissingSchemaAction.Add
                extAdapter.Fill(extTable)
              End Using
              For Each extColumn In extTable.Columns
                columnName = extColumn.ColumnName
                ' "Ext_" plus a 32-digit GUID in "n" format is 36 characters. Only such columns
                ' are added, each with a Boolean "<name>_Exists" companion; other Ext_ columns are
                ' dropped.
                If columnName.StartsWith("Ext_", StringComparison.InvariantCultureIgnoreCase) Then
                  If columnName.Length = 36 Then
                    If Guid.TryParseExact(columnName.Substring(4), "n", extId) Then
                      addedColumn = table.Columns.Add(columnName, extColumn.DataType)
                      addedColumn.AllowDBNull = extColumn.AllowDBNull
                      table.Columns.Add(columnName & "_Exists", GetType(Boolean))
                    End If
                  End If
                Else
                  table.Columns.Add(columnName, extColumn.DataType)
                End If
              Next
            End Using
          End If
          ' Booleans default to False. Non-nullable numerics, Guid, String and DateTime get 0,
          ' Guid.Empty, "" and 1970-01-01, so new rows satisfy NOT NULL without every value being
          ' set.
          For Each column In table.Columns
            If column.DataType = GetType(Boolean) Then
              column.DefaultValue = False
            ElseIf Not column.AllowDBNull Then
              If column.DataType = GetType(Integer) OrElse column.DataType = GetType(Double) OrElse column.DataType = GetType(Single) OrElse column.DataType = GetType(Decimal) OrElse column.DataType = GetType(Byte) OrElse column.DataType = GetType(Short) Then
                column.DefaultValue = 0
              ElseIf column.DataType = GetType(Guid) Then
                column.DefaultValue = Guid.Empty
              ElseIf column.DataType = GetType(String) Then
                column.DefaultValue = ""
              ElseIf column.DataType = GetType(DateTime) Then
                column.DefaultValue = New DateTime(1970, 1, 1)
              End If
            End If
          Next
          SyncUtility.CoerceProperDateTimeMode(table)
        End Using
      End If
      _syncContext.DataSet.Tables.Add(table)
    Else
      table = _syncContext.DataSet.Tables(tableName)
    End If
    Return table
  End Function

  ''' <summary>
  ''' object_id returns NULL for a missing table, seen here as DBNull. The options table is created
  ''' only then, and True reports that it was just created.
  ''' </summary>
  Private Shared Function CreateSysOptions(ByVal cmd As IDbCommand) As Boolean
    cmd.CommandText = "Select object_id('_SysOptions')"
    If IsDBNull(cmd.ExecuteScalar()) Then
      cmd.CommandText = "Create table _SysOptions (OptionId varchar(50), OptionValue varchar(50), CONSTRAINT [_SysOptions_PK] PRIMARY KEY ([OptionId]))"
      cmd.ExecuteNonQuery()
      Return True
    End If
    Return False
  End Function

  ''' <summary>
  ''' Same existence check as CreateSysOptions. dtUtc defaults to the UTC time each row is inserted.
  ''' </summary>
  Private Shared Sub CreateBatchTracking(ByVal cmd As IDbCommand)
    cmd.CommandText = "Select object_id('_SysBatchTracking')"
    If IsDBNull(cmd.ExecuteScalar()) Then
      cmd.CommandText = "Create table _SysBatchTracking (Id bigint, dtUtc datetime null default((getutcdate())), CONSTRAINT [_SysBatchTracking_PK] PRIMARY KEY ([Id]))"
      cmd.ExecuteNonQuery()
    End If
  End Sub

End Class
