Imports System.Globalization

''' <summary>
''' The packet upload service: each change the data layer registers (table, key, operation) is kept
''' in the local database's table UploadPackets, so it outlives a restart, until a synchronization
''' has sent it. LoadData puts each kept change into the sync DataSet as the server's sync adapters
''' apply it: the local table's current row (Added for an insert, Modified for an update), the key
''' of a delete (a Deleted row), or a record's current child rows for a SubObject registration.
''' The row with an empty TableName keeps the change tracking version of the last committed load:
''' a child row inserted here after it (and not brought by a download) is new to the server.
''' </summary>
<DefaultService(GetType(IDbUploadPacketService), True)>
Public NotInheritable Class DbUploadPacketService
    Implements IDbUploadPacketService

    ''' <summary>TableName, ObjectId and Stamp of each change the last LoadData put in the DataSet.</summary>
    Private ReadOnly loaded As New List(Of Object())
    Private loadedVersion As Object

    ''' <summary>
    ''' True while a local database is open, i.e. the data layer's connection provider gives its
    ''' connection string.
    ''' </summary>
    Public ReadOnly Property Enabled As Boolean Implements IDbUploadPacketService.Enabled
        Get
            Return DatabaseHelper.DbInfoProvider IsNot Nothing AndAlso Not String.IsNullOrEmpty(DatabaseHelper.DbInfoProvider.GetLocalConnectionString(True))
        End Get
    End Property

    Public Sub RegisterOperation(ByVal tableName As String, ByVal id As Guid, ByVal operation As DataOperation, ByVal sourceValue As Object, ByVal fieldContainer As Object) Implements IDbUploadPacketService.RegisterOperation
        Register(tableName, id.ToString(), operation)
    End Sub

    Public Sub RegisterOperation(ByVal tableName As String, ByVal id As Integer, ByVal operation As DataOperation, ByVal sourceValue As Object) Implements IDbUploadPacketService.RegisterOperation
        Register(tableName, id.ToString(CultureInfo.InvariantCulture), operation)
    End Sub

    ''' <summary>
    ''' A later operation on the same key replaces the kept one, except that an insert (0) followed
    ''' by an update (1) stays an insert. The new stamp keeps a change made during a synchronization
    ''' for the next one.
    ''' </summary>
    Private Shared Sub Register(ByVal tableName As String, ByVal id As String, ByVal operation As DataOperation)
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand()
            cmd.AddParameter("@TableName", tableName)
            cmd.AddParameter("@ObjectId", id)
            cmd.AddParameter("@Operation", CInt(operation))
            cmd.AddParameter("@Stamp", Guid.NewGuid())
            If cmd.ExecuteNonQueryAffected("UPDATE [UploadPackets] SET [Operation] = CASE WHEN [Operation] = 0 AND @Operation = 1 THEN 0 ELSE @Operation END, [Stamp] = @Stamp WHERE [TableName] = @TableName AND [ObjectId] = @ObjectId") < 1 Then
                cmd.ExecuteNonQuery("INSERT INTO [UploadPackets] ([TableName], [ObjectId], [Operation], [Stamp]) VALUES (@TableName, @ObjectId, @Operation, @Stamp)")
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Adds the rows of the kept changes (of restrictTableName only, when given) to the tables that
    ''' tableFactory gives, leaving rows already there for the same key alone; returns the number of
    ''' rows added.
    ''' </summary>
    Public Function LoadData(ByVal restrictTableName As String, ByVal tableFactory As Func(Of String, DataOperation, DataTable)) As Integer Implements IDbUploadPacketService.LoadData
        Dim count As Integer = 0
        SyncLock loaded
            loaded.Clear()
            Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand()
                Dim version As Object = cmd.ExecuteScalar("SELECT CHANGE_TRACKING_CURRENT_VERSION()")
                loadedVersion = If(TypeOf version Is Long, version, 0L)
                Dim since As Long = Convert.ToInt64(cmd.ExecuteScalar("SELECT [ObjectId] FROM [UploadPackets] WHERE [TableName] = ''"), CultureInfo.InvariantCulture)
                Dim batchTracked As Boolean = Not IsDBNull(cmd.ExecuteScalar("SELECT OBJECT_ID('_SysBatchTracking')"))
                For Each change As DataRow In cmd.ExecuteDataSet("SELECT [TableName], [ObjectId], [Operation], [Stamp] FROM [UploadPackets] WHERE [TableName] <> ''").Tables(0).Rows
                    Dim tableName As String = CStr(change(0))
                    If restrictTableName IsNot Nothing AndAlso Not tableName.Equals(restrictTableName, StringComparison.OrdinalIgnoreCase) Then Continue For
                    count += LoadChange(cmd, tableFactory, tableName, CStr(change(1)), CType(change(2), DataOperation), since, batchTracked)
                    loaded.Add(New Object() {tableName, change(1), change(3)})
                Next
            End Using
        End SyncLock
        Return count
    End Function

    Private Shared Function LoadChange(ByVal cmd As CommandHelper, ByVal tableFactory As Func(Of String, DataOperation, DataTable), ByVal tableName As String, ByVal id As String, ByVal operation As DataOperation, ByVal since As Long, ByVal batchTracked As Boolean) As Integer
        cmd.ClearParameters()
        cmd.AddParameter("@TableName", tableName)
        Dim keys As String() = (From r As DataRow In cmd.ExecuteDataSet("SELECT k.COLUMN_NAME FROM INFORMATION_SCHEMA.TABLE_CONSTRAINTS c INNER JOIN INFORMATION_SCHEMA.KEY_COLUMN_USAGE k ON k.CONSTRAINT_NAME = c.CONSTRAINT_NAME AND k.TABLE_NAME = c.TABLE_NAME WHERE c.CONSTRAINT_TYPE = 'PRIMARY KEY' AND c.TABLE_NAME = @TableName ORDER BY k.ORDINAL_POSITION").Tables(0).Rows Select CStr(r(0))).ToArray()
        ' A name that is no table of the local database (e.g. "ObjectFeaturesIds") has nothing to send.
        If keys.Length = 0 Then Return 0
        Dim target As DataTable = tableFactory(tableName, operation)
        Dim name As String = "[" & tableName.Replace("]", "]]") & "]"
        cmd.ClearParameters()
        If target.Columns.Count = 0 Then
            target.Merge(cmd.ExecuteDataSet("SELECT * FROM " & name & " WHERE 1 = 0").Tables(0), False, MissingSchemaAction.Add)
            target.PrimaryKey = (From k In keys Select target.Columns(k)).ToArray()
        End If
        Dim guidId As Guid
        Dim idValue As Object = If(Guid.TryParse(id, guidId), CObj(guidId), CObj(Integer.Parse(id, CultureInfo.InvariantCulture)))
        cmd.AddParameter("@Id", idValue)
        Dim where As String
        Select Case operation
            Case DataOperation.Delete
                ' A delete goes as a Deleted row holding the key (of a one-column key).
                If keys.Length > 1 OrElse target.Rows.Find(idValue) IsNot Nothing Then Return 0
                Dim deleted As DataRow = target.NewRow()
                deleted(keys(0)) = idValue
                target.Rows.Add(deleted)
                deleted.AcceptChanges()
                deleted.Delete()
                Return 1
            Case DataOperation.SubObject
                ' The child rows whose parent column (a Guid column other than a one-column key) holds the id.
                where = String.Join(" OR ", From c As DataColumn In target.Columns Where c.DataType Is GetType(Guid) AndAlso Not (keys.Length = 1 AndAlso c.ColumnName.Equals(keys(0), StringComparison.OrdinalIgnoreCase)) Select "t.[" & c.ColumnName & "] = @Id")
                If where.Length = 0 Then Return 0
            Case Else
                where = "t.[" & keys(0) & "] = @Id"
        End Select
        ' An insert goes as an Added row, so does a row that was inserted here since the last committed
        ' load and not brought by a download (an upsert registers an update; a SubObject's new child).
        cmd.AddParameter("@Version", since)
        Dim rows As DataTable = cmd.ExecuteDataSet(String.Format(CultureInfo.InvariantCulture, "SELECT t.*, CASE WHEN c.SYS_CHANGE_OPERATION = 'I'{0} THEN 1 ELSE 0 END AS __sysAdded FROM {1} t LEFT JOIN CHANGETABLE(CHANGES {1}, @Version) c ON {2} WHERE {3}",
            If(batchTracked, " AND NOT c.SYS_CHANGE_CREATION_VERSION IN (SELECT Id FROM _SysBatchTracking)", ""), name,
            String.Join(" AND ", From k In keys Select "t.[" & k & "] = c.[" & k & "]"), where)).Tables(0)
        Dim count As Integer = 0
        For Each row As DataRow In rows.Rows
            If target.Rows.Find((From k In keys Select row(k)).ToArray()) Is Nothing Then
                target.ImportRow(row)
                Dim added As DataRow = target.Rows(target.Rows.Count - 1)
                If operation = DataOperation.Insert OrElse CInt(row("__sysAdded")) = 1 Then
                    added.SetAdded()
                Else
                    added.SetModified()
                End If
                count += 1
            End If
        Next
        Return count
    End Function

    ''' <summary>
    ''' Drops the changes the last LoadData put in the DataSet, unless registered again since, and
    ''' keeps the change tracking version of that load.
    ''' </summary>
    Public Sub LoadDataCommitted() Implements IDbUploadPacketService.LoadDataCommitted
        SyncLock loaded
            If loadedVersion Is Nothing Then Return
            Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand()
                For Each change As Object() In loaded
                    cmd.ClearParameters()
                    cmd.AddParameter("@TableName", CStr(change(0)))
                    cmd.AddParameter("@ObjectId", CStr(change(1)))
                    cmd.AddParameter("@Stamp", CType(change(2), Guid))
                    cmd.ExecuteNonQuery("DELETE FROM [UploadPackets] WHERE [TableName] = @TableName AND [ObjectId] = @ObjectId AND [Stamp] = @Stamp")
                Next
                cmd.ClearParameters()
                cmd.AddParameter("@ObjectId", Convert.ToString(loadedVersion, CultureInfo.InvariantCulture))
                cmd.AddParameter("@Stamp", Guid.NewGuid())
                cmd.ExecuteNonQuery("DELETE FROM [UploadPackets] WHERE [TableName] = ''")
                cmd.ExecuteNonQuery("INSERT INTO [UploadPackets] ([TableName], [ObjectId], [Operation], [Stamp]) VALUES ('', @ObjectId, 0, @Stamp)")
            End Using
            loaded.Clear()
            loadedVersion = Nothing
        End SyncLock
    End Sub

    Public Function HasUncommittedChanges() As Boolean Implements IDbUploadPacketService.HasUncommittedChanges
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand()
            Return cmd.ExecuteExists("From [UploadPackets] Where [TableName] <> ''")
        End Using
    End Function
End Class
