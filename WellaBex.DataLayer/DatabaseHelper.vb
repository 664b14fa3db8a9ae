' Acts as a per-thread data-access hub: GetInstance gives each managed thread its own helper with
' a provider connection and command, and CommandHelper objects from CreateCommand run SQL against
' it. The class builds SQL text for id filters, select lists, extension tables and their views,
' including per-user restricted views. It also tracks which object ids may be deleted, through
' authorization scopes and a short memory of recent deletions. It computes per-user visibility
' sets of user, account and contact ids and keeps them in a shared cache. LockOpenConnection nests
' a counter: while the counter is above zero, GetConnection opens the shared connection and keeps
' it open, and the last release closes it. Shared state, namely the provider factory from the
' shared constructor, the per-thread instance map and the visibility cache, is guarded by
' SyncLock.
Imports System
Imports System.Data.Common
Imports System.Collections.Generic
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Linq
Imports System.Data

Imports System.Text
Imports System.Text.RegularExpressions

Imports WellaBex
Imports WellaBex.CommonData
Imports WellaBex.CommonData.Objects

Partial Public NotInheritable Class DatabaseHelper
    Inherits System.ComponentModel.Component
    Implements IDatabaseHelper, IDbEngineHandler,
        IDbCommandFactory

    '================================================================
    '*** Public Static Methods
    '================================================================

    Public Shared Property CacheObject() As IDbCacheObject

    ''' <summary>
    ''' Filled lazily by the property below from the service locator. If the lookup leaves it
    ''' Nothing, the next access tries the lookup again.
    ''' </summary>
    Private opCache As IOperationTrackingService
    Public ReadOnly Property OperationTrackingService As IOperationTrackingService
        Get
            If opCache Is Nothing Then
                GCF.GetService(Of IOperationTrackingService)(opCache)
            End If
            Return opCache
        End Get
    End Property

    ''' <summary>
    ''' Both engine calls forward to the shared DbFactory and touch none of this instance's fields.
    ''' </summary>
    Public Sub StopEngine() Implements IDbEngineHandler.StopEngine
        DbFactory.StopEngine()
    End Sub

    Public Sub StartEngine() Implements IDbEngineHandler.StartEngine
        DbFactory.StartEngine()
    End Sub

    ''' <summary>
    ''' Fixed to False, so GetCachedData never returns early on this check.
    ''' </summary>
    Public Shared ReadOnly Property IsSingle As Boolean
        Get
            Return False
        End Get
    End Property

#Region "CmdProfiler"
    ''' <summary>
    ''' Shared sequence number, raised atomically by each profiler. The "SID{n}:" prefix lets a
    ''' start line and its finish line be matched in the log.
    ''' </summary>
    Private Shared _profileSeed As Integer
    ''' <summary>
    ''' Timing helper returned as an IDisposable. With a positive ProfileDALThreshold, the start
    ''' text is kept in Info and logged only at Dispose, and only when the call was slow. With a
    ''' zero threshold, the start text is logged at once and the finish line is always logged,
    ''' because any duration is at least zero.
    ''' </summary>
    Friend Structure CmdProfiler
        Implements IDisposable

        Public Property Seed As Integer
        Public Property DtStart As DateTime
        Public Property Info As String

        ''' <summary>
        ''' Example: seed 7 and description "x" give "SID7:x". Seeds are unique across threads
        ''' because of Interlocked.Increment.
        ''' </summary>
        Public Shared Function CreateNew(ByVal description As String) As CmdProfiler
            Dim res As New CmdProfiler
            res.Seed = Threading.Interlocked.Increment(_profileSeed)
            Dim msg As String =
                String.Format("SID{0}:", res.Seed) & description
            ' A positive threshold defers the text to Dispose, so fast calls produce no log line
            ' at all.
            If GCF.LogParameters.ProfileDALThreshold > TimeSpan.Zero Then
                res.Info = msg
            Else
                GCF.LogService.Log(msg)
            End If
            ' The start time is taken after the logging call, so the cost of logging is not
            ' counted in the measured duration.
            res.DtStart = DateTime.Now
            Return res
        End Function

        Public Shared Function CreateNew(objCommand As IDbCommand,
                withOpen As Boolean) As CmdProfiler

            Dim sb As New System.Text.StringBuilder()
            If withOpen Then
                sb.AppendFormat("exec nq WITH OPEN {0}",
                                objCommand.CommandText)
            Else
                sb.AppendFormat("exec nq {0}",
                                objCommand.CommandText)
            End If
            ' Values are formatted with their default ToString, so a Guid or date shows in its
            ' default text form.
            For Each item As DbParameter In objCommand.Parameters
                sb.AppendFormat("/{0}={1}", item.ParameterName, item.Value)
            Next
            Return CreateNew(sb.ToString())
        End Function

        ''' <summary>
        ''' Example: with a threshold of 0.5 s, a 0.2 s call logs nothing and a 0.8 s call logs one
        ''' line that carries the deferred Info text. With a zero threshold Info is Nothing, so the
        ''' finish line shows only the SID and the seconds.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Dim dur As System.TimeSpan =
                DateTime.Now.Subtract(DtStart)
            If dur >= GCF.LogParameters.ProfileDALThreshold Then
                GCF.LogService.Log(
                    "SID{0}: {2} finished in, sec:{1:0.000}",
                    Seed, dur.TotalSeconds, Info)
            End If
        End Sub
    End Structure

    ''' <summary>
    ''' Convenience overload that profiles without the WITH OPEN marker.
    ''' </summary>
    Public Shared Function CreateCmdProfiler(objCommand As IDbCommand) As IDisposable
        Return CreateCmdProfiler(objCommand, False)
    End Function

    Public Shared Function CreateCmdProfiler(objCommand As IDbCommand,
            withOpen As Boolean) As IDisposable
        ' Returns Nothing when profiling is off. A VB Using block accepts Nothing and skips
        ' Dispose, so callers can wrap code in Using unconditionally.
        If Not GCF.LogParameters.ProfileDAL Then Return Nothing
        Return CmdProfiler.CreateNew(objCommand, withOpen)
    End Function

    Public Shared Function CreateCmdProfiler(description As String) As IDisposable
        If Not GCF.LogParameters.ProfileDAL Then Return Nothing
        Return CmdProfiler.CreateNew(description)
    End Function

#End Region

    ''' <summary>
    ''' Builds a comma-separated select list from custom fields that have a non-empty Caption,
    ''' ordered by Name. Repeated captions get a numeric suffix, and the resulting column names are
    ''' made unique again without regard to case. With useValueStubs it emits literal strings in
    ''' place of columns. A Nothing or empty array yields "".
    ''' </summary>
    Friend Shared Function DoSelect(prefix As String,
                    customFields As DAL.DatabaseFieldInfo(),
                    useValueStubs As Boolean) As String
        ' usedNames ignores case, while usedCaptions below uses the default case-sensitive
        ' comparer. Captions "a" and "A" therefore both survive the first step, and the second one
        ' is renamed in the column-name step.
        Dim usedNames As New HashSet(Of String)(
                StringComparer.OrdinalIgnoreCase)
        Dim strSelect As System.Text.StringBuilder
        If customFields IsNot Nothing AndAlso customFields.Length > 0 Then
            strSelect = New StringBuilder()
            Dim usedCaptions As New HashSet(Of String)

            For Each cf In customFields.OrderBy(Function(x) x.Name)
                Dim caption As String = cf.Caption
                If Not String.IsNullOrEmpty(caption) Then
                    ' The comma goes in before the caption is adjusted. Each field that passes the
                    ' caption check appends exactly one item, so the list stays well formed.
                    If strSelect.Length > 0 Then strSelect.Append(",")

                    ' Example: captions "A", "A", "A" become "A", "A1", "A2". If "A1" is already
                    ' taken by a real caption, the loop moves on to "A2".
                    If Not usedCaptions.Add(caption) Then
                        Dim i As Integer = 1
                        While True
                            Dim s As String = caption + (i.ToString())
                            If usedCaptions.Add(s) Then
                                caption = s
                                Exit While
                            End If
                            i = i + 1
                        End While
                    End If

                    Dim columnName As String = prefix + caption
                    Dim baseColumnName As String = columnName
                    Dim uniqueCount As Integer = 1
                    ' Suffixes start at 2. With prefix "x_", the names come out as "x_A", then
                    ' "x_A2", then "x_A3".
                    While Not usedNames.Add(columnName)
                        uniqueCount += 1
                        columnName = baseColumnName + (uniqueCount.ToString())
                    End While
                    If useValueStubs Then
                        ' The stub comes from the original caption, not from the suffixed one,
                        ' with non-word characters removed, so "Due Date!" becomes "DueDate". A
                        ' caption made only of symbols falls back to the stripped column name.
                        Dim valueStub As String = Regex.Replace(cf.Caption, "\W+", "")
                        If String.IsNullOrEmpty(valueStub) Then
                            valueStub = Regex.Replace(columnName, "\W+", "")
                        End If
                        strSelect.Append(String.Format("'{0}' As [{1}]", valueStub, columnName))
                    Else
                        strSelect.Append(String.Format("[{0}] As [{1}]", cf.Name, columnName))
                    End If
                End If
            Next

            Return strSelect.ToString()
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Tri-state answer: True when the id is listed in DeletedObjects. On SqlServer the
    ''' change-tracking result decides True or False. Otherwise, and on any exception, the result is
    ''' Nothing, meaning undetermined.
    ''' </summary>
    Public Function DetectRecordExisted(tableName As String, fieldId As String, id As Guid) As Boolean?
        Try
            Using command As CommandHelper = CreateCommand(False)
                command.AddParameter("@id", id)

                Dim objectID As Object
                Dim found As Boolean = False

                objectID = command.ExecuteScalar("select ObjectId from DeletedObjects where ObjectId=@id")
                If TypeOf objectID Is Guid And CType(objectID, Guid) = id Then
                    Return True
                End If

                If DbFactory.DbFactoryType = DbFactoryType.SqlServer Then
                    ' %f and %t are replaced textually with the field and table names. The found
                    ' flag from this ExecuteScalar overload says whether a value came back, and
                    ' only then does the result give a definite answer.
                    Dim rows As Integer = Convert.ToInt32(command.ExecuteScalar("Select %f from ChangeTable(changes %t,0) t where %f=@id".Replace("%f", fieldId).Replace("%t", tableName), found))
                    If found Then
                        Return rows > 0
                    End If
                End If

                Return Nothing
            End Using
        Catch
        End Try
        Return Nothing
    End Function

#Region "Strongly typed extensions"

    ''' <summary>
    ''' Wraps the single id in an array and reuses the batching overload.
    ''' </summary>
    Public Function ReadExtendedFields(tableName As String,
                                       id As Guid,
                                       fields As IEnumerable(Of IDescriptorInfo)
                                       ) As IEnumerable(Of IFieldWithDescription)

        Return ReadExtendedFields(tableName, New Guid() {id}, fields)
    End Function

    ''' <summary>
    ''' Iterator, so no query runs until the result is enumerated, and each new enumeration queries
    ''' again. Null ids or fields, or an empty field list, give an empty sequence. Ids are
    ''' de-duplicated and read in batches of MAX_BATCH_SIZE, keyed on the column tableName &amp;
    ''' "Id".
    ''' </summary>
    Public Iterator Function ReadExtendedFields(tableName As String,
                                       ids As IEnumerable(Of Guid),
                                       fields As IEnumerable(Of IDescriptorInfo)
                                       ) As IEnumerable(Of IFieldWithDescription)

        If ids Is Nothing OrElse fields Is Nothing Then Return

        Dim fieldList As IDescriptorInfo() = fields.ToArray()
        If fieldList.Length = 0 Then Return

        ' Field names go into the SQL as they are, without brackets or quoting.
        Dim query As String = String.Join(",", fieldList.Select(Function(x) String.Format("{0}", x.Name)))
        Dim idList As Guid() = ids.Distinct().ToArray()

        ' Example: 2000 distinct ids give batches starting at 0, 980 and 1960, of 980, 980 and 40
        ' ids. Each batch stays under MAX_COUNT_OF_IDS, so AppendWhereIDs never refuses it. No ids
        ' means no iterations and so no query.
        For start As Integer = 0 To idList.Length - 1 Step MAX_BATCH_SIZE
            Dim where As String = ""
            AppendWhereIDs(where, tableName & "Id", idList.Skip(start).Take(MAX_BATCH_SIZE))
            If Not String.IsNullOrEmpty(where) Then
                where = " WHERE " & where
            End If

            Using command As CommandHelper = CreateCommand(False)
                ' Column 0 is the key and columns 1 to n follow the order of fieldList, which is
                ' why values are read by position below.
                Using dr As ExclusiveDataReader = command.ExecuteReader(String.Format("select {1}Id,{0} from {1}{2}", query, tableName, where))
                    While dr.Reader.Read()
                        Dim objectId As Guid = dr.Reader.GetGuid(0)
                        Dim pos As Integer = 1
                        For i As Integer = 0 To fieldList.Length - 1
                            ' Yields one item per requested field for each row, so 3 rows and 2
                            ' fields give 6 items.
                            Yield New FieldWithDescription(objectId, fieldList(i), dr.Reader.GetValue(pos))
                            pos += 1
                        Next
                    End While
                End Using
            End Using
        Next
    End Function

    ''' <summary>
    ''' treatAsNew is True only when key has a value and that value appears in newObjectIds. A key
    ''' that is Nothing, or a newObjectIds that is Nothing, gives False.
    ''' </summary>
    Public Function UpdateExtensionTable(key As Guid?, parentTable As String, extensionType As String, pkFieldName As String,
                                         fields As IEnumerable(Of DatabaseFieldAndValue), ignoreNullFields As Boolean,
                                         newObjectIds As Guid()) As Boolean
        Return UpdateExtensionTable(key, parentTable, extensionType, pkFieldName, fields, ignoreNullFields,
                                    key.HasValue AndAlso newObjectIds IsNot Nothing AndAlso newObjectIds.Contains(key.Value))
    End Function

    Public Function UpdateExtensionTable(key As Guid?, parentTable As String, extensionType As String, pkFieldName As String,
                                         fields As IEnumerable(Of DatabaseFieldAndValue), ignoreNullFields As Boolean,
                                         treatAsNew As Boolean) As Boolean
        ' extensionTableManager is resolved in Initialize, so this needs an initialized instance.
        Return extensionTableManager.UpdateExtensionTable(key, parentTable, extensionType, pkFieldName, fields, ignoreNullFields, treatAsNew)
    End Function

    ''' <summary>
    ''' Example: "Accounts" and "Ext" give "Accounts_Ext".
    ''' </summary>
    Public Function GetExtensionTableName(parentTable As String, extensionType As String) As String
        Return parentTable & "_" & extensionType
    End Function

    Public Function PrepareSelectFromExtensionTableSql(parentTable As String, extensionType As String, pkFieldName As String) As String
        ' Example: "Accounts", "Ext", "AccountId" give "Select * from Accounts_Ext where
        ' Ext_AccountId". The prefix is the literal "Ext_", not extensionType.
        Return String.Format("Select * from {0} where Ext_{1}", GetExtensionTableName(parentTable, extensionType), pkFieldName)
    End Function

    ''' <summary>
    ''' Three modes come from createPar. ViewOnly skips all table work. NativeCustomFields keeps an
    ''' existing table and adds only missing columns. Otherwise the table is dropped and created
    ''' again. Indexes are built only when the create statement reports success, and the view is
    ''' rebuilt last when the engine supports views. Exceptions go to HandleExceptions, and the
    ''' result (Nothing if building the info failed) is still returned when that call does not
    ''' rethrow.
    ''' </summary>
    Public Function CreateExtensionTable(parentTable As String, extensionType As String, pkFieldName As String,
                                         fields As IEnumerable(Of DAL.DatabaseFieldInfo),
                                         extraSelect As String, extraJoin As String, extraWhere As String,
                                         extraFields As IEnumerable(Of DAL.DatabaseFieldInfo),
                                         createRestrictView As RestrictViewParameters?,
                                         createPar As CreateTableParameters) As ExtensionTableInfo
        Dim res As ExtensionTableInfo = Nothing
        Dim created As Boolean
        Dim viewOnly As Boolean = createPar.ViewOnly
        Dim nativeCustomFields As Boolean = createPar.NativeCustomFields

        Try
            res = extensionTableManager.CreateExtensionTableInfo(parentTable, extensionType, pkFieldName, fields, extraFields)
            ' The alias mappings replace the parent table's field list in the field-information
            ' service, so later lookups by field name see the extension columns.
            If res.FieldAliasMappings IsNot Nothing Then
                Dim fieldInfoService As DAL.IDatabaseFieldInformationService = Nothing
                GCF.GetService(Of DAL.IDatabaseFieldInformationService)(fieldInfoService)
                Dim tableInfo As DAL.LocalDatabaseTable = fieldInfoService.GetTableInfo(parentTable)
                tableInfo.Fields = res.FieldAliasMappings
                fieldInfoService.SetTableInfo(tableInfo)
            End If

            ' The drop runs while an ignore-error scope is registered, so a failure that goes
            ' through HandleExceptions (for example, a table that does not exist yet) is not
            ' rethrown and the rebuild continues.
            If Not viewOnly AndAlso Not nativeCustomFields Then
                Using CreateIgnoreErrorScope(Nothing)
                    Using command As CommandHelper = CreateCommand(True)
                        command.ExecuteNonQuery(String.Format("Drop table {0}", res.TableName), True)
                    End Using
                End Using
            End If

            ' In view-only mode created is True, but the index step also requires Not viewOnly, so
            ' no indexes are built.
            If viewOnly Then
                created = True
            Else
                ' The names are compared without regard to case. If the table does not exist,
                ' object_id yields NULL, no rows are read, and the set stays empty, which leads to
                ' a full CREATE below.
                Dim existingColumns As New HashSet(Of String)(StringComparer.InvariantCultureIgnoreCase)
                If nativeCustomFields Then
                    Using command As CommandHelper = CreateCommand(False)
                        Using dr As ExclusiveDataReader = command.ExecuteReader("select name from sys.columns where object_id=object_id('" & res.TableName & "')")
                            While dr.Reader.Read()
                                existingColumns.Add(dr.Reader.GetString(0))
                            End While
                        End Using
                    End Using
                End If

                ' A native table that already has columns is extended in place. Each mapping gets
                ' its column plus a companion nvarchar(max) column named "<name>_f"; for example,
                ' mapping "Cf1" needs "Cf1" and "Cf1_f". On this path created stays False, so no
                ' indexes are created.
                If Not nativeCustomFields OrElse existingColumns.Count = 0 Then
                    Using command As CommandHelper = CreateCommand(True)
                        command.ExecuteNonQuery(res.CreateTableSql, created)
                    End Using
                Else
                    For Each mapping As DAL.FieldAliasMapping In res.FieldAliasMappings
                        If Not existingColumns.Contains(mapping.FieldName) Then
                            Using command As CommandHelper = CreateCommand(True)
                                command.ExecuteNonQuery("Alter table " & res.TableName & " Add " & mapping.FieldName & " " & mapping.SqlDbFieldType & " NULL")
                            End Using
                        End If

                        Dim formatFieldName As String = mapping.FieldName & "_f"
                        If Not existingColumns.Contains(formatFieldName) Then
                            Using command As CommandHelper = CreateCommand(True)
                                command.ExecuteNonQuery("Alter table " & res.TableName & " Add " & formatFieldName & " nvarchar(max) NULL")
                            End Using
                        End If
                    Next

                    If extraFields IsNot Nothing Then
                        For Each field As DAL.DatabaseFieldInfo In extraFields
                            If Not existingColumns.Contains(field.Name) Then
                                ' The SQL type of each extra column comes from the manager's field
                                ' worker for that field.
                                Dim worker As ExtendedFieldInfoWorker = extensionTableManager.CreateExtensionTableFieldInfoWorker(res, field)
                                Using command As CommandHelper = CreateCommand(True)
                                    command.ExecuteNonQuery("Alter table " & res.TableName & " Add " & field.Name & " " & worker.FieldType & " NULL")
                                End Using
                            End If
                        Next
                    End If
                End If
            End If

            ' created is the ByRef flag set by ExecuteNonQuery for the CREATE TABLE statement.
            If created AndAlso Not viewOnly Then
                For Each indexSql As String In res.CreateIndexesSql
                    Using command As CommandHelper = CreateCommand(True)
                        command.ExecuteNonQuery(indexSql, created)
                    End Using
                Next
            End If

            ' viewFields is the StringBuilder held by res itself, so appending extraSelect here
            ' also changes res.ViewFieldsSqlBuilder as the caller sees it.
            If DbFactory.SupportsViews Then
                Dim viewFields As System.Text.StringBuilder = res.ViewFieldsSqlBuilder
                If Not String.IsNullOrEmpty(extraSelect) Then
                    viewFields.Append(","c)
                    viewFields.Append(extraSelect)
                End If
                CreateExtensionView(parentTable, viewFields.ToString(), extensionType, pkFieldName, extraJoin, extraWhere, createRestrictView)
            End If
        Catch ex As Exception
            ' Rethrows unless an ignore-error scope is registered, in which case execution
            ' continues to the return.
            HandleExceptions(ex)
        End Try

        Return res
    End Function

    ''' <summary>
    ''' (Re)creates the view of a parent table with its extension columns, e.g. AccountsView:
    ''' every Accounts column, then viewFields, from Accounts left joined to Accounts_Ext on the
    ''' key, plus extraJoin and, when given, extraWhere. With createRestrictView the per-user view
    ''' is made from it too.
    ''' </summary>
    Public Sub CreateExtensionView(parentTable As String, viewFields As String, extensionType As String, pkFieldName As String,
                                   extraJoin As String, extraWhere As String, createRestrictView As RestrictViewParameters?)
        Dim success As Boolean
        ' The unescaped name goes to ExecuteCreateView, and the bracketed form is used inside the
        ' SQL text.
        Dim viewName As String = CreateViewName(parentTable, Nothing)
        Dim escapedViewName As String = EscapeObjectName(viewName)
        Dim extensionTable As String = GetExtensionTableName(parentTable, extensionType)

        Using command As CommandHelper = CreateCommand(True)
            ' The existing view is dropped first so the CREATE VIEW below does not fail. The
            ' OBJECT_ID check makes the drop a no-op when no such view exists.
            command.ExecuteNonQuery(String.Format("if not OBJECT_ID('{0}') IS NULL DROP VIEW {0}", escapedViewName), success)
        End Using

        ' The join column on the extension side is extensionType & "_" & pkFieldName. For example,
        ' Accounts.AccountId=Accounts_Ext.Ext_AccountId when extensionType is "Ext".
        Dim sql As String = String.Format("CREATE VIEW {0} As Select {1}.*,{2} From {1} LEFT JOIN {3} on {1}.{4}={3}.{5}_{4}",
                                          escapedViewName, parentTable, viewFields, extensionTable, pkFieldName, extensionType)
        If Not String.IsNullOrEmpty(extraJoin) Then
            sql &= " " & extraJoin
        End If
        If Not String.IsNullOrEmpty(extraWhere) Then
            sql &= " WHERE " & extraWhere
        End If
        Using command As CommandHelper = CreateCommand(True)
            ' DbFactory.ExecuteCreateView turns the view name and SQL into the statement actually
            ' run for the current engine.
            command.ExecuteNonQuery(DbFactory.ExecuteCreateView(viewName, sql), success)
        End Using

        If createRestrictView.HasValue Then
            CreateExtensionViewRestrict(parentTable, viewName, createRestrictView.Value)
        End If
    End Sub

    ''' <summary>
    ''' Builds the per-user view named "&lt;parent&gt;View_&lt;USER GUID&gt;" over sourceViewName,
    ''' joined to Objects_AccessCache for that user and object type. WhereMask must contain
    ''' %ACCESS%, which becomes the access predicate, and an empty mask means access alone. With
    ''' JoinOuter, a LEFT JOIN keeps rows with no cache entry, so the mask can OR in other
    ''' conditions. Otherwise an INNER JOIN fixes the user and type, and the mask is ANDed on top.
    ''' </summary>
    Public Sub CreateExtensionViewRestrict(parentObjectName As String, sourceViewName As String, createRestrictView As RestrictViewParameters)
        Dim createSql As String
        Dim joinFieldName As String
        Dim success As Boolean
        Dim viewName As String = CreateViewName(parentObjectName, createRestrictView.UserID)
        Dim sql As String
        Dim whereMask As String
        Dim escapedViewName As String = EscapeObjectName(viewName)

        Using command As CommandHelper = CreateCommand(True)
            ' The old per-user view is dropped first, for the same reason as in
            ' CreateExtensionView.
            command.ExecuteNonQuery(String.Format("if not OBJECT_ID('{0}') IS NULL DROP VIEW {0}", escapedViewName), success)
        End Using

        whereMask = createRestrictView.WhereMask
        If String.IsNullOrEmpty(whereMask) Then
            whereMask = "%ACCESS%"
        End If
        If Not whereMask.Contains("%ACCESS%") Then
            Throw New InvalidOperationException("WhereMask must contain %ACCESS% placeholder")
        End If
        ' @UserId in the mask becomes the format item {3}, so String.Format below replaces it with
        ' the quoted user id. Because the whole text goes through String.Format, any other braces
        ' in the mask are read as format items.
        whereMask = whereMask.Replace("@UserId", "'{3}'")

        joinFieldName = createRestrictView.JoinFieldName
        If createRestrictView.JoinOuter Then
            whereMask = whereMask.Replace("%ACCESS%", "a.HasAccess=1 And a.UserID='{3}' and a.ObjectTypeID='{4}'")
            createSql = "CREATE VIEW {0} As Select v.* From {1} as v LEFT JOIN Objects_AccessCache a on v.{2}=a.ObjectID And a.UserID='{3}' and a.ObjectTypeID='{4}' where " & whereMask
        Else
            whereMask = whereMask.Replace("%ACCESS%", "a.HasAccess=1")
            ' Example with the default mask and the inner join: "... INNER JOIN
            ' Objects_AccessCache a on v.<join>=a.ObjectID where (a.UserID='<user>' and
            ' a.ObjectTypeID='<type>') And (a.HasAccess=1)".
            createSql = "CREATE VIEW {0} As Select v.* From {1} as v INNER JOIN Objects_AccessCache a on v.{2}=a.ObjectID where (a.UserID='{3}' and a.ObjectTypeID='{4}') And (" & whereMask & ")"
        End If

        sql = String.Format(createSql, escapedViewName, sourceViewName, joinFieldName, createRestrictView.UserID, createRestrictView.ObjectTypeID)
        Using command As CommandHelper = CreateCommand(True)
            command.ExecuteNonQuery(DbFactory.ExecuteCreateView(viewName, sql), success)
        End Using
    End Sub

    ''' <summary>
    ''' Example: "AccountsView" becomes "[AccountsView]". The text inside is not altered.
    ''' </summary>
    Public Shared Function EscapeObjectName(objectName As String) As String
        Return "[" & objectName & "]"
    End Function

    ''' <summary>
    ''' Example: "Accounts" with no user gives "AccountsView". With a user id it gives
    ''' "AccountsView_" plus the id in "D" format (hyphens, no braces) in upper case.
    ''' </summary>
    Public Shared Function CreateViewName(tableName As String, userId As Guid?) As String
        Dim res As String = tableName & "View"
        If userId.HasValue Then
            res = String.Format("{0}_{1}", res, userId.Value.ToString("D").ToUpper())
        End If
        Return res
    End Function

    ''' <summary>
    ''' Fixed capability flags that always return True.
    ''' </summary>
    Public Shared ReadOnly Property StronglyTypedObjectDetailsSupported() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property SUPPORTS_DOCUMENTOWNER() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property SUPPORTS_FORMID() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property SUPPORTS_PRICELEVELS() As Boolean
        Get
            Return True
        End Get
    End Property
#End Region

#Region "User defined fields"
    ''' <summary>
    ''' Maps user-defined field ids to trimmed names. Rows with blank names are skipped, and each
    ''' requested id left without a name gets "Type&lt;id&gt;", so 12 gives "Type12". With no ids,
    ''' or with 1000 or more, AppendWhereIDs adds no id filter, so every named row is read.
    ''' </summary>
    Public Function ReadUserDefinedFields(ParamArray ids() As Integer) As Dictionary(Of Integer, String)
        Dim res As New Dictionary(Of Integer, String)

        Using command As CommandHelper = CreateCommand(False)
            Dim where As String = "not name is null"
            AppendWhereIDs(where, "UserDefinedFieldId", ids)

            Using dr As ExclusiveDataReader = command.ExecuteReader("Select name,UserDefinedFieldId from UserDefinedFields where " & where)
                With dr.Reader
                    While .Read()
                        ' GetString is safe here because the where clause already excludes NULL
                        ' names.
                        Dim nm As String = .GetString(0).Trim()
                        If Not String.IsNullOrEmpty(nm) Then
                            Dim id As Integer = .GetInt32(1)
                            res(id) = nm.Trim()
                        End If
                    End While
                End With
            End Using
        End Using

        For Each id In ids
            If Not res.ContainsKey(id) Then
                res(id) = "Type" & id.ToString(
                    System.Globalization.CultureInfo.InvariantCulture)
            End If
        Next
        Return res
    End Function
#End Region

    ''' <summary>
    ''' Cuts values longer than 128 characters to the first 128. Nothing and shorter strings are
    ''' returned unchanged.
    ''' </summary>
    Friend Shared Function Email(par As String) As String
        If par Is Nothing OrElse par.Length <= 128 Then
            Return par
        End If
        Return par.Substring(0, 128)
    End Function

#Region "Delete"

    ''' <summary>
    ''' Switches to blanket mode: allowDelete becomes Nothing, so CheckAllowDeleteReason accepts
    ''' every id with this reason. AuthorizeDelete calls are ignored while the scope is open.
    ''' Disposing the scope installs a new empty dictionary, so authorizations made before the scope
    ''' are gone afterwards.
    ''' </summary>
    Public Function GetAutoAuthorizeScope(reason As String) As IDisposable Implements IDatabaseHelper.GetAutoAuthorizeScope
        Dim resScope As New AutoAuthorizeScope With
            {.Parent = Me}
        SyncLock allowDeleteLock
            allowDelete = Nothing
            allowDeleteReason = reason
        End SyncLock

        Return resScope
    End Function

    ''' <summary>
    ''' Scope object returned by GetAutoAuthorizeScope. Its Dispose ends blanket mode.
    ''' </summary>
    Private Class AutoAuthorizeScope
        Implements IDisposable

        Friend Parent As DatabaseHelper

        Private disposedValue As Boolean ' To detect redundant calls

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not disposedValue Then
                ' Only the first Dispose resets the dictionary; later calls do nothing.
                Parent.allowDelete = New Dictionary(Of Guid, String)()
            End If
            disposedValue = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
    End Class

    ''' <summary>
    ''' Tracks the ids authorized through one scope, so that disposing the scope revokes those that
    ''' were not used. allowDelete is the dictionary reference captured when the scope was made.
    ''' Because this is a structure, copies unboxed from the IDisposable still share the same
    ''' HashSet and dictionary.
    ''' </summary>
    Private Structure DeleteScope
        Implements IDisposable
        Public allowDelete As Dictionary(Of Guid, String)
        Public thisDelete As HashSet(Of Guid)
        Friend reason As String

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Ids already used by CheckAllowDeleteReason were removed there already, so removing
            ' them again is harmless.
            If Not thisDelete Is Nothing Then
                If Not allowDelete Is Nothing Then
                    For Each item In thisDelete
                        allowDelete.Remove(item)
                    Next
                End If
                thisDelete.Clear()
            End If
        End Sub
    End Structure


    ''' <summary>
    ''' Reuses the set-based check for a single id.
    ''' </summary>
    Public Function HasDeleteSignal(id As Guid) As Boolean
        Dim exist As HashSet(Of Guid) = HasDeleteSignals({id})
        Return exist.Any()
    End Function

    ''' <summary>
    ''' Returns the subset of ids that appear in DeletedObjects. If the id filter could not be built
    ''' (no ids, or 1000 or more), the whole table is read, but the IndexOf check still limits the
    ''' result to requested ids, so an empty input yields an empty set.
    ''' </summary>
    Public Function HasDeleteSignals(ids As IEnumerable(Of Guid)) As HashSet(Of Guid)
        Using command As CommandHelper = CreateCommand(False)

            Dim sqlIds As Guid() = ids.ToArray()
            Dim where As String = CollectWhereIds("ObjectID", sqlIds)

            Dim sql As String = "Select ObjectID From DeletedObjects"

            If Not String.IsNullOrEmpty(where) Then
                sql += " WHERE " + where
            End If

            Dim res As New HashSet(Of Guid)
            Using reader As ExclusiveDataReader = command.ExecuteReader(sql)
                While reader.Reader.Read()
                    Dim id As Guid = reader.Reader.GetGuid(0)
                    If Array.IndexOf(sqlIds, id) >= 0 Then
                        res.Add(id)
                    End If
                End While
            End Using

            Return res
        End Using
    End Function


    ''' <summary>
    ''' Inserts a DeletedObjects row through the typed DTO. The method returns True whenever Insert
    ''' returns, and exceptions from Insert reach the caller.
    ''' </summary>
    Public Function MarkObjectDeleted(objectID As Guid, objectTypeID As Guid, data As String, userid As Guid) As Boolean Implements IDatabaseHelper.MarkObjectDeleted
        Dim dto As New TDeletedObjects() With {
            .ObjectID = objectID,
            .ObjectTypeID = objectTypeID,
            .UserID = userid,
            .Data = data
        }
        dto.Insert()
        Return True
    End Function

    ''' <summary>
    ''' A scalar read back as a Guid: Nothing and DBNull give Guid.Empty, text is parsed.
    ''' </summary>
    Public Shared Function CastToGuid(value As Object) As Guid
        If value Is Nothing OrElse TypeOf value Is DBNull Then Return Guid.Empty
        If TypeOf value Is Guid Then Return CType(value, Guid)
        ' Anything else goes through ToString, so text that is not a valid Guid makes the Guid
        ' constructor throw FormatException.
        Return New Guid(value.ToString())
    End Function

    ''' <summary>
    ''' Returns "" when nothing was appended, that is, for no ids or for MAX_COUNT_OF_IDS or more
    ''' ids.
    ''' </summary>
    Public Shared Function CollectWhereIds(fieldName As String, ids As IEnumerable(Of Guid)) As String
        Dim where As String = ""
        AppendWhereIDs(where, fieldName, ids)
        Return where
    End Function

    Private Shared Sub AppendWhere(sb As System.Text.StringBuilder, where As String)
        sb.Append("("c)
        sb.Append(where)
        sb.Append(")"c)
    End Sub
    ''' <summary>
    ''' Example: where "A" and newWhere "B" give "(A) OR (B)". Empty parts are dropped. If every
    ''' part is empty, where is left unchanged.
    ''' </summary>
    Public Shared Sub CombineWhereOr(ByRef where As String,
            ParamArray newWhere As String())
        AddWhereAnd(where, " OR ", newWhere)
    End Sub
    ''' <summary>
    ''' Skips empty additions and puts a comma only between items.
    ''' </summary>
    Public Shared Sub AddWithComma(strSelect As System.Text.StringBuilder, newSelect As String)
        If Not String.IsNullOrEmpty(newSelect) Then
            If strSelect.Length > 0 Then
                strSelect.Append(","c)
            End If
            strSelect.Append(newSelect)
        End If
    End Sub

    ''' <summary>
    ''' Example: where "A" with "B" and "C" gives "(A) AND (B) AND (C)".
    ''' </summary>
    Public Shared Sub AddWhereAnd(ByRef where As String,
            ParamArray newWhere As String())
        AddWhereAnd(where, " AND ", newWhere)
    End Sub
    ''' <summary>
    ''' A Nothing or zero-length newWhere throws ArgumentNullException, even though empty strings
    ''' inside the array are simply ignored. Every part is wrapped in parentheses, so calling again
    ''' on a result nests it: "((A) AND (B)) AND (C)".
    ''' </summary>
    Private Shared Sub AddWhereAnd(ByRef where As String, arg As String, ParamArray newWhere As String())
        If newWhere Is Nothing OrElse
            newWhere.Length = 0 Then

            Throw New ArgumentNullException("newWhere")
        End If

        Dim nonEmptyNewWhere As String() =
            (From k In newWhere
             Where Not String.IsNullOrEmpty(k)).ToArray()

        If nonEmptyNewWhere.Length > 0 Then
            Dim sb As New System.Text.StringBuilder()

            If Not String.IsNullOrEmpty(where) Then
                AppendWhere(sb, where)
                sb.Append(arg)
            End If

            For i As Integer = 0 To nonEmptyNewWhere.Length - 1
                AppendWhere(sb, nonEmptyNewWhere(i))
                If i < nonEmptyNewWhere.Length - 1 Then
                    sb.Append(arg)
                End If
            Next
            where = sb.ToString()
        End If
    End Sub
    ''' <summary>
    ''' Single-column form of the integer overload.
    ''' </summary>
    Public Shared Function AppendWhereIDs(ByRef where As String,
            fieldName As String, ids As IEnumerable(Of Integer)) As AppendIdsResult
        Return AppendWhereIDs(where, New String() {fieldName}, ids)
    End Function

    Public Shared Function AppendWhereIDs(ByRef where As String,
            fieldName As String, ids As IEnumerable(Of Guid)) As AppendIdsResult
        Return AppendWhereIDs(where, New String() {fieldName}, ids)
    End Function

    ''' <summary>
    ''' Example: field "Id" with ids 3 and 5 gives "((Id=3) OR (Id=5))". With several fields, each
    ''' id is tested against each field. Ids are not de-duplicated here. An existing where is joined
    ''' with " AND " without adding parentheses around it.
    ''' </summary>
    Public Shared Function AppendWhereIDs(ByRef where As String,
            fieldNames As String(), ids As IEnumerable(Of Integer)) As AppendIdsResult
        If fieldNames Is Nothing OrElse
            fieldNames.Length = 0 Then Throw New ArgumentNullException("fieldNames")

        If ids Is Nothing OrElse Not ids.Any() Then Return AppendIdsResult.NoneAppended
        ' ids is enumerated by Any, by Count and again in the loop, so a lazy sequence is
        ' evaluated several times. At MAX_COUNT_OF_IDS or more, where is left untouched and
        ' TooManyIds is returned.
        If ids.Count() >= DatabaseHelper.MAX_COUNT_OF_IDS Then
            Return AppendIdsResult.TooManyIds
        End If

        Dim sb As New System.Text.StringBuilder()

        Dim isFirst As Boolean = True
        sb.Append("("c)
        For Each id In ids
            For Each fldName In fieldNames
                If isFirst Then
                    sb.Append("("c)
                    isFirst = False
                Else
                    sb.Append(" OR (")
                End If
                ' Invariant culture keeps integers free of culture-specific formatting.
                sb.AppendFormat(System.Globalization.CultureInfo.InvariantCulture, "{0}={1}", fldName, id)
                sb.Append(")"c)
            Next
        Next
        sb.Append(")"c)

        If String.IsNullOrEmpty(where) Then
            where = sb.ToString()
        Else
            where += " AND " + sb.ToString()
        End If

        Return AppendIdsResult.AllAppended
    End Function

    ''' <summary>
    ''' Guid form: values are quoted, for example "((Id='…') OR (Id='…'))". Ids are de-duplicated in
    ''' the loop, but the limit is checked on the raw count, so 1000 copies of one id still give
    ''' TooManyIds. An existing where is wrapped as "(old) AND (…)".
    ''' </summary>
    Public Shared Function AppendWhereIDs(ByRef where As String,
            fieldNames As String(), ids As IEnumerable(Of Guid)) As AppendIdsResult
        If fieldNames Is Nothing OrElse
            fieldNames.Length = 0 Then Throw New ArgumentNullException("fieldNames")

        If ids Is Nothing OrElse Not ids.Any() Then Return AppendIdsResult.NoneAppended

        If ids.Count() >= DatabaseHelper.MAX_COUNT_OF_IDS Then
            Return AppendIdsResult.TooManyIds
        End If

        Dim sb As New System.Text.StringBuilder()

        Dim isFirst As Boolean = True
        sb.Append("("c)
        For Each id In ids.Distinct()
            For Each fldName In fieldNames
                If isFirst Then
                    sb.Append("("c)
                    isFirst = False
                Else
                    sb.Append(" OR (")
                End If
                sb.AppendFormat("{0}='{1}'", fldName, id)
                sb.Append(")"c)

                ' For Guid.Empty the clause also matches NULL in that column.
                If id = Guid.Empty Then
                    sb.AppendFormat(" OR ({0} IS NULL)", fldName)
                End If
            Next
        Next
        sb.Append(")"c)

        If String.IsNullOrEmpty(where) Then
            where = sb.ToString()
        Else
            where = "(" + where + ") AND " + sb.ToString()
        End If

        Return AppendIdsResult.AllAppended
    End Function

    ''' <summary>
    ''' Limit on ids per generated filter. MAX_BATCH_SIZE is kept below it, so a full batch is
    ''' always accepted.
    ''' </summary>
    Public Const MAX_COUNT_OF_IDS As Integer = 1000
    Public Const MAX_BATCH_SIZE As Integer = 980

#End Region

#Region "--- Prepare quoted string to use in sql statement"
    ''' <summary>
    ''' Example: O'Brien becomes 'O''Brien'. A Nothing argument throws, because Replace is called on
    ''' it.
    ''' </summary>
    Public Shared Function ToSql(s As String) As String
        Return "'" + EscapeForSql(s) + "'"
    End Function

    Public Shared Function EscapeForSql(s As String) As String
        Return s.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Produces 'yyyyMMdd HH:mm:ss' with zero-padded parts and no fraction of a second, independent
    ''' of the current culture's date format.
    ''' </summary>
    Public Shared Function ToSql(d As DateTime) As String
        Return String.Format("'{0:0000}{1:00}{2:00} {3:00}:{4:00}:{5:00}'",
            d.Year, d.Month, d.Day, d.Hour, d.Minute, d.Second)
    End Function

    ''' <summary>
    ''' Invariant culture keeps the decimal point, so 1234.5 renders as "1234.5" under any culture.
    ''' </summary>
    Public Shared Function ToSql(d As Decimal) As String
        Return d.ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

#End Region

#Region "Cross-threads lock"
    ''' <summary>
    ''' Interface form: a cross-thread lock built with the default constructor.
    ''' </summary>
    Public Function LockCrossThreads() As IDisposable Implements IDatabaseHelper.LockCrossThreads
        Return New ExclusiveSemaphoreLock()
    End Function

    ''' <summary>
    ''' Overload bound to a connection string. Callers such as CheckClientDatabaseVersion take the
    ''' lock's Connection and use it while holding the lock.
    ''' </summary>
    Public Shared Function LockCrossThreads(conn As String) As ExclusiveSemaphoreLock
        Return New ExclusiveSemaphoreLock(conn)
    End Function

    Public Shared ReadOnly Property IsLocked As Boolean
        Get
            Return DbFactory.HasActivePreferredLock
        End Get
    End Property

    ''' <summary>
    ''' Explicit interface implementation that hands out the same CommandHelper as the public
    ''' method.
    ''' </summary>
    Private Function IDbCommandFactory_CreateCommand(allowWrite As Boolean) As IDbCommandWrapper Implements IDbCommandFactory.CreateCommand
        Return CreateCommand(allowWrite)
    End Function

    ''' <summary>
    ''' Writing is allowed by default. The read paths in this class pass False.
    ''' </summary>
    Public Function CreateCommand(Optional allowWrite As Boolean = True) As CommandHelper
        Return New CommandHelper(Me, allowWrite)
    End Function

#End Region

#Region "GetInstance/Initialize/Execute"

    ''' <summary>
    ''' Disposes every per-thread helper and empties the map under the same lock GetInstance uses.
    ''' The next Instance access on any thread builds a new helper, while references held elsewhere
    ''' still point to disposed objects.
    ''' </summary>
    Public Shared Sub DropCache()
        SyncLock _syncFlag
            For Each k As DatabaseHelper In _instances.Values
                k.Dispose()
            Next
            _instances.Clear()
        End SyncLock
    End Sub

    ''' <summary>
    ''' Created lazily by the property, or up front by GetInstance for foreground threads.
    ''' </summary>
    Private _bWorker As BWorker
    Public ReadOnly Property BWorker As BWorker
        Get
            If _bWorker Is Nothing Then
                _bWorker = New BWorker()
            End If
            Return _bWorker
        End Get
    End Property

    ''' <summary>
    ''' One helper per managed thread id. Entries leave the map only through DropCache.
    ''' </summary>
    Private Shared ReadOnly _instances As New Dictionary(Of Integer, DatabaseHelper)
    Private Shared ReadOnly _syncFlag As New Object()
    ''' <summary>
    ''' Returns the calling thread's helper, creating and initializing it under the lock when
    ''' autoCreate is set; otherwise it returns Nothing for a thread without one.
    ''' </summary>
    Friend Shared Function GetInstance(autoCreate As Boolean) As DatabaseHelper
        SyncLock _syncFlag
            Dim cid As Integer = Threading.Thread.CurrentThread.ManagedThreadId
            If _instances.ContainsKey(cid) Then
                Return _instances(cid)
            Else
                If Not autoCreate Then
                    Return Nothing
                End If
                ' A Nothing connection string makes the constructor skip Initialize and makes
                ' GetConnectionString fall back to the local string. Initialize is then called
                ' explicitly after the helper is registered.
                Dim res As New DatabaseHelper(Nothing)
                If Not Threading.Thread.CurrentThread.IsBackground Then
                    res._bWorker = New BWorker()
                End If
                _instances.Add(cid, res)
                res.Initialize()
                Return res
            End If
        End SyncLock
    End Function

    ''' <summary>
    ''' True once any thread has obtained a helper and DropCache has not cleared it since.
    ''' </summary>
    Public Shared ReadOnly Property IsInitialized As Boolean
        Get
            SyncLock _syncFlag
                Return _instances.Count > 0
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' Upsert pattern: the update runs first, and the insert runs only when the update returns
    ''' False. The insert's result is ignored.
    ''' </summary>
    Public Shared Sub Execute(insertAction As Func(Of Boolean),
            updateAction As Func(Of Boolean))
        If Not updateAction.Invoke() Then
            insertAction.Invoke()
        End If
    End Sub

    ''' <summary>
    ''' Always creates the thread's helper on first use.
    ''' </summary>
    Public Shared ReadOnly Property Instance() As DatabaseHelper
        Get
            Return DatabaseHelper.GetInstance(True)
        End Get
    End Property

    ''' <summary>
    ''' The scope captures the dictionary in use now. If blanket mode is on, it captures Nothing and
    ''' its Dispose only clears its own set. The reason is kept for AuthorizeDelete(id, scope).
    ''' </summary>
    Public Function AuthorizeDeleteScope(reason As String) As IDisposable Implements IDatabaseHelper.AuthorizeDeleteScope
        Dim res As New DeleteScope With {
            .allowDelete = allowDelete,
            .thisDelete = New HashSet(Of Guid),
            .reason = reason
        }
        Return res
    End Function

    ''' <summary>
    ''' Has no effect while blanket mode is on (allowDelete is Nothing). A repeated id takes the
    ''' newer reason.
    ''' </summary>
    Public Sub AuthorizeDelete(id As Guid, reason As String) Implements IDatabaseHelper.AuthorizeDelete
        SyncLock allowDeleteLock
            If allowDelete IsNot Nothing Then
                allowDelete(id) = reason
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Records the id with the scope's reason and adds it to the scope's set, so disposing the
    ''' scope revokes the authorization if it was not used.
    ''' </summary>
    Public Sub AuthorizeDelete(id As Guid, scope As IDisposable) Implements IDatabaseHelper.AuthorizeDelete
        SyncLock allowDeleteLock
            If allowDelete IsNot Nothing Then
                allowDelete(id) = DirectCast(scope, DeleteScope).reason

                If TypeOf scope Is DeleteScope Then
                    Dim thisDelete As HashSet(Of Guid) = DirectCast(scope, DeleteScope).thisDelete
                    If thisDelete IsNot Nothing Then
                        thisDelete.Add(id)
                    End If
                End If
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Gives every listed id the same reason. Ignored for Nothing ids or in blanket mode.
    ''' </summary>
    Public Sub AuthorizeDelete(ids As IEnumerable(Of Guid), reason As String) Implements IDatabaseHelper.AuthorizeDelete
        SyncLock allowDeleteLock
            If ids IsNot Nothing AndAlso allowDelete IsNot Nothing Then
                For Each id In ids
                    allowDelete(id) = reason
                Next
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Turns a missing reason into a marker text, so an allowed delete always yields a non-empty
    ''' reason.
    ''' </summary>
    Public Shared Function EnsureReason(reason As String) As String
        If String.IsNullOrEmpty(reason) Then
            Return "!reason not specified"
        End If
        Return reason
    End Function

    Public Function CheckAllowDelete(id As Guid) As DeleteHelper
        Return CheckAllowDeleteObj(id)
    End Function

    ''' <summary>
    ''' Wraps this helper and the id for the deletion check.
    ''' </summary>
    Friend Function CheckAllowDeleteObj(id As Guid) As DeleteHelper
        Return New DeleteHelper(Me, id)
    End Function

    ''' <summary>
    ''' Gives the reason that allows deleting id, or Nothing when it is not allowed. In blanket mode
    ''' every id passes. Otherwise an authorization is used once: it is moved out of allowDelete
    ''' into lastDeleted, so repeated checks for the same id still pass. An id that is neither
    ''' authorized nor remembered is logged with its calling method.
    ''' </summary>
    Friend Function CheckAllowDeleteReason(id As Guid) As String
        SyncLock allowDeleteLock
            If allowDelete Is Nothing Then
                Return EnsureReason(allowDeleteReason)
            Else
                If allowDelete.ContainsKey(id) Then
                    Dim res As String = allowDelete(id)
                    allowDelete.Remove(id)
                    ' Each key enters lastDeletedKeys only once, which keeps the queue and the
                    ' dictionary in step. A remembered id keeps its first reason.
                    If Not lastDeleted.ContainsKey(id) Then
                        lastDeleted(id) = res
                        lastDeletedKeys.Enqueue(id)
                        ' Caps the memory at 100 ids in first-in, first-out order: the 101st new
                        ' id evicts the oldest.
                        While lastDeletedKeys.Count > 100
                            Dim removed As Guid = lastDeletedKeys.Dequeue()
                            lastDeleted.Remove(removed)
                        End While
                    End If
                    Return EnsureReason(res)
                Else
                    If lastDeleted.ContainsKey(id) Then
                        Return EnsureReason(lastDeleted(id))
                    Else
                        Dim methodName As String
                        ' Skipping one frame makes frame 0 the method that called this one, which
                        ' is the method named in the log line.
                        Dim stack As New StackTrace(1, True)
                        Try
                            Dim [Method] As MethodBase = stack.GetFrame(0).GetMethod()
                            If [Method] Is Nothing Then
                                methodName = "(unknown)"
                            Else
                                methodName = [Method].DeclaringType.FullName & "::" & [Method].Name
                            End If
                        Catch
                            methodName = "(stack frame not available)"
                        End Try
                        GCF.LogService.Log("Unauthorized to delete: id {0}, method {1}, details {2}", id, methodName, stack)
                    End If
                    Return Nothing
                End If
            End If
        End SyncLock
    End Function

    ''' <summary>
    ''' Id-to-reason map of pending authorizations. Nothing means blanket mode, set by
    ''' GetAutoAuthorizeScope.
    ''' </summary>
    Private allowDelete As New Dictionary(Of Guid, String)
    Private lastDeleted As Dictionary(Of Guid, String) = New Dictionary(Of Guid, String)()
    Private lastDeletedKeys As Queue(Of Guid) = New Queue(Of Guid)()

    Private allowDeleteReason As String
    Private allowDeleteLock As New Object()

    ''' <summary>
    ''' This thread's connection, bound to objCommand. It is replaced by RecreateConnection when
    ''' found disposed.
    ''' </summary>
    Private _objConnection As DbConnection
    Private objCommand As DbCommand
    Private objFactory As DbProviderFactory = Nothing

    Private strLogFile As String

    ''' <summary>
    ''' The schema version the code expects, compared with MAX(Version) in
    ''' CheckClientDatabaseVersion.
    ''' </summary>
    Public Const currentDatabaseVersion As Integer = 59

#End Region

    ''' <summary>
    ''' Explicit connection string. When it is empty or Nothing, the local string from
    ''' DbInfoProvider is used.
    ''' </summary>
    Private prvConnectionString As String
    Private extensionTableManager As ExtensionTableManager

#Region "--- Methods"

    ''' <summary>
    ''' allowWrite matters only for the fallback to the local connection string.
    ''' </summary>
    Friend Function GetConnectionString(allowWrite As Boolean) As String
        If Not String.IsNullOrEmpty(prvConnectionString) Then
            Return prvConnectionString
        End If
        Return GetLocalConnectionString(allowWrite)
    End Function

    Private Sub ReinitConnectionString()
        ' Changed only while closed, because an ADO.NET connection does not accept a new
        ' ConnectionString while it is open.
        If _objConnection IsNot Nothing AndAlso _objConnection.State = ConnectionState.Closed Then
            _objConnection.ConnectionString = GetConnectionString(True)
        End If
    End Sub

#Region "Constructor"

    ''' <summary>
    ''' Resolves the provider factory once for the whole type and registers it under both service
    ''' interfaces. A failure is rethrown, which makes the type unusable
    ''' (TypeInitializationException), unless the process is named devenv. Failure to register
    ''' ExtensionTableManager is ignored.
    ''' </summary>
    Shared Sub New()
        Try
            GCF.GetService(Of IDbFactory)(_dbFactory)
            GCF.ServiceMap.RegisterService(Of IDbFactory)(_dbFactory, True)
            GCF.ServiceMap.RegisterService(Of IDbEngineInfo)(_dbFactory, True)
        Catch
            Using currentProcess As Process = Process.GetCurrentProcess()
                If currentProcess.ProcessName <> "devenv" Then
                    Throw
                End If
            End Using
        End Try

        Try
            GCF.ServiceMap.RegisterService(Of ExtensionTableManager, ExtensionTableManager)(False)
        Catch
        End Try
    End Sub

    Public Sub New()
        ' Passes "" rather than Nothing, so Initialize runs and the local connection string is
        ' used.
        MyClass.New("")
    End Sub

    Public Sub New(connStr As String)
        prvConnectionString = connStr
        ' Only a Nothing string skips Initialize; GetInstance relies on this to call Initialize
        ' itself.
        If Not connStr Is Nothing Then
            Initialize()
        End If
    End Sub

    ''' <summary>
    ''' Order matters: the command must exist before RecreateConnection assigns its Connection, and
    ''' the extension manager is resolved last.
    ''' </summary>
    Public Sub Initialize()
        objFactory = DbFactory.DbProviderFactory
        objCommand = objFactory.CreateCommand
        RecreateConnection()

        GCF.GetService(Of ExtensionTableManager)(extensionTableManager)
    End Sub

    Private Sub RecreateConnection()
        ' The new connection is closed, so ReinitConnectionString then always replaces its string
        ' with GetConnectionString(True).
        _objConnection = DbFactory.CreateConnection(prvConnectionString)
        ReinitConnectionString()
        objCommand.Connection = _objConnection
    End Sub


    Public Shared Property BatchAccumulator() As IBatchAccumulator


    Public Property LogFile() As String
        Get
            Return strLogFile
        End Get
        Set(value As String)
            strLogFile = value
        End Set
    End Property

#End Region

#Region "Static Methods"

    ''' <summary>
    ''' The command is bound to conn but does not open it. Callers open it through OpenConnection.
    ''' </summary>
    Private Shared Function CreateCmd(sql As String, conn As DbConnection) As DbCommand
        Dim cmd As DbCommand = conn.CreateCommand

        cmd.CommandText = sql

        Return cmd
    End Function

    ' Check client database version
    Public Shared Function CheckClientDatabaseVersion(connectionStr As String, ByRef version As Integer) As Boolean
        ' Counts failed attempts. The loop retries after an exception until a version is read or
        ' three attempts have failed. Each attempt takes a fresh cross-thread lock and closes the
        ' connection in Finally.
        Dim iTimeout As Integer = 0

        While True
            Using xlock As ExclusiveSemaphoreLock = LockCrossThreads(connectionStr)
                Dim conn As DbConnection = xlock.Connection
                Using comm As DbCommand = CreateCmd("SELECT MAX([Version]) FROM [Version]", conn)
                    Try
                        OpenConnection(comm)
                        Dim vr As Object = comm.ExecuteScalar()

                        ' Non-Integer results are parsed from text, so 59L gives 59. DBNull (for
                        ' an empty table) becomes "" and fails to parse, giving -1, which never
                        ' equals the expected version.
                        If TypeOf vr Is Integer Then
                            version = CInt(vr)
                        ElseIf vr Is Nothing OrElse Not Integer.TryParse(Convert.ToString(vr), version) Then
                            GCF.LogService.LogInformation("CheckClientDatabaseVersion - version returned is '{0}'", vr)
                            version = -1
                        End If

                        If version = currentDatabaseVersion Then
                            Return True
                        Else
                            GCF.LogService.LogInformation("CheckClientDatabaseVersion FAILED: expected {0}, result {1}, connection {2}", currentDatabaseVersion, version, connectionStr)
                            Return False
                        End If
                    Catch ex As Exception
                        iTimeout += 1
                        If iTimeout >= 3 Then
                            GCF.LogService.ShowEx(ex, "Unable to check versions on " & connectionStr)
                            Return False
                        End If
                    Finally
                        Try
                            conn.Close()
                        Catch
                        End Try
                    End Try
                End Using
            End Using
        End While
    End Function

    ''' <summary>
    ''' Thin wrapper over the shared provider factory.
    ''' </summary>
    Private Shared Function CreateConnection(connStr As String) As DbConnection
        Return DbFactory.CreateConnection(connStr)
    End Function

    ''' <summary>
    ''' For a user: adds the teams related to that user, then the user. For a team: adds the team
    ''' and its related users. Guid.Empty inputs are skipped.
    ''' </summary>
    Private Shared Sub CollectUserAndTeamIds(userIds As HashSet(Of Guid), teamIds As HashSet(Of Guid), userId As Guid, teamId As Guid)
        If userId <> Guid.Empty Then
            For Each uid In TRelationships.ExtractRelationships(userId, TRelationshipTypes.RelType_UserID, TRelationshipTypes.RelType_UserTeamID)
                teamIds.Add(uid)
            Next
            userIds.Add(userId)
        End If

        If teamId <> Guid.Empty Then
            teamIds.Add(teamId)

            For Each uid In TRelationships.ExtractRelationships(teamId, TRelationshipTypes.RelType_UserTeamID, TRelationshipTypes.RelType_UserID)
                userIds.Add(uid)
            Next
        End If
    End Sub

#Region "CachedData / GetCachedData"
    ''' <summary>
    ''' Per-user visibility snapshot built by GetCachedData. AccountIdList is left Nothing for
    ''' access-to-all users, and AccountIdListReadOnly flags accounts reached only through visible
    ''' contacts.
    ''' </summary>
    Public Class CachedData

        Public Property AccountIdList() As HashSet(Of Guid)
        Public Property AccountIdListReadOnly() As Dictionary(Of Guid, Boolean)
        Public Property ContactIdList() As HashSet(Of Guid)
        Public Property ContactIdListReadOnly() As Dictionary(Of Guid, Boolean) = New Dictionary(Of Guid, Boolean)()
        Public Property UserIdList() As HashSet(Of Guid)
        Public Property AccessToAll() As Boolean
        Public Property UserID() As Guid
    End Class

    ''' <summary>
    ''' Cache keyed by user id, guarded by cachedDataLock and cleared by ResetCache.
    ''' </summary>
    Private Shared _cachedDataDict As New Dictionary(Of Guid, CachedData)
    Private Shared cachedDataLock As New Object()
    ''' <summary>
    ''' Builds a user's snapshot on first request while holding cachedDataLock, so other callers
    ''' wait, even for other users. The entry is stored before it is filled and removed if filling
    ''' throws, so a later call retries. The order is: the subordinate and team user list, the
    ''' profile and sales region, the account filter by profile mode, then contacts.
    ''' </summary>
    Public Shared Function GetCachedData(userID As Guid) As CachedData
        If IsSingle Then Return Nothing
        Dim res As CachedData
        SyncLock cachedDataLock
            If _cachedDataDict.ContainsKey(userID) Then
                res = _cachedDataDict(userID)
            Else
                res = Nothing
            End If

            If res Is Nothing Then
                res = New CachedData
                res.UserID = userID
                _cachedDataDict(userID) = res

                Using xlock = New ExclusiveSemaphoreLock()
                    Using conn As DbConnection = CreateConnection(
                            GetLocalConnectionString(False))
                        Try
                            res.UserIdList = New HashSet(Of Guid)()
                            FillUserIdList(res.UserIdList, userID, conn)

                            OpenConnection(conn)
                            Dim hasAccToAllContacts As Boolean = True
                            Dim selectFields As String = "Profile"
                            ' Sales-region visibility is read only when orders are supported and
                            ' group-level security is off.
                            Dim readSalesRegionInfo As Boolean = TOrders.Supported AndAlso Not (CacheObject IsNot Nothing AndAlso CacheObject.IsGroupLevelSecurity())
                            If readSalesRegionInfo Then
                                selectFields += ", IsExecutive,SalesRegionID"
                            End If

                            Dim salesRegion As Guid = Guid.Empty

                            Dim strTeam As String

                            ' A separate helper on the local connection string, disposed at the
                            ' end of this block.
                            Using comm = New DatabaseHelper()
                                Dim visibleOwnerIds As New HashSet(Of Guid)
                                visibleOwnerIds.Add(userID)

                                Using command As CommandHelper = comm.CreateCommand(False)
                                    command.AddParameter("@UserId", userID)
                                    strTeam = Nothing

                                    Using dr As ExclusiveDataReader = command.ExecuteReader("SELECT " & selectFields & " FROM Users WHERE UserId = @UserId")
                                        Dim userReader As IDataReader = dr.Reader
                                        If userReader.Read() Then
                                            If Not userReader.IsDBNull(0) Then
                                                strTeam = Convert.ToString(userReader.GetValue(0))
                                            End If
                                            ' The sales region is taken only for users whose
                                            ' IsExecutive column is True and whose region is not
                                            ' NULL.
                                            If readSalesRegionInfo AndAlso Not userReader.IsDBNull(1) AndAlso userReader.GetBoolean(1) AndAlso Not userReader.IsDBNull(2) Then
                                                salesRegion = userReader.GetGuid(2)
                                            End If
                                        End If
                                    End Using

                                    Dim strWhereAcc As String = ""

                                    ' For a custom profile, GetProfileMode reuses this command,
                                    ' replacing its text and adding @CheckNamedObjectId. The
                                    ' Parameters.Clear calls below remove such leftovers before
                                    ' new parameters are added.
                                    Select Case GetProfileMode(strTeam, command.Command)
                                        ' A terminated user gets an empty account set and no
                                        ' contacts.
                                        Case ProfileMode.Terminated
                                            strWhereAcc = ""
                                            hasAccToAllContacts = False
                                        Case ProfileMode.All
                                            ' Access-to-all leaves AccountIdList Nothing and
                                            ' ContactIdList empty; the helper getters below report
                                            ' Nothing lists for it.
                                            res.AccessToAll = True
                                            hasAccToAllContacts = False
                                        Case Else
                                            For Each fk In res.UserIdList
                                                visibleOwnerIds.Add(fk)
                                            Next

                                            If salesRegion <> Guid.Empty Then
                                                command.Command.Parameters.Clear()
                                                command.AddParameter("@SalesRegionID", salesRegion)
                                                Using dr3 As ExclusiveDataReader = command.ExecuteReader("SELECT UserId From Users Where SalesRegionID=@SalesRegionID")
                                                    Dim regionUserReader As IDataReader = dr3.Reader
                                                    While regionUserReader.Read()
                                                        If Not regionUserReader.IsDBNull(0) Then
                                                            visibleOwnerIds.Add(regionUserReader.GetGuid(0))
                                                        End If
                                                    End While
                                                    regionUserReader.Close()
                                                End Using
                                            End If

                                            command.Command.Parameters.Clear()
                                            ' Private accounts are visible when no enabled
                                            ' permission row exists for them, or when one exists
                                            ' for this user. The OR added below also admits any
                                            ' account owned by a visible owner.
                                            Dim accountsWhere As String = "(Accounts.IsPrivate=1 And (Not exists(select * from ObjectPermissions Where PermissionID=@PermissionID And ObjectID=Accounts.AccountID And Enabled=1) OR Exists(Select * from ObjectPermissions Where PermissionID=@PermissionID And ObjectID=Accounts.AccountID And UserID=@UserId And Enabled=1)))"
                                            Dim userIdsWhere As String = ""
                                            ' With 1000 or more visible owners no owner filter is
                                            ' produced, and CombineWhereOr ignores the empty part,
                                            ' leaving only the private-account rule.
                                            AppendWhereIDs(userIdsWhere, "Accounts.OwnerId", visibleOwnerIds)

                                            CombineWhereOr(accountsWhere, userIdsWhere)
                                            command.AddParameter("@PermissionID", TRelationshipTypes.ObjectType_AccountID)
                                            command.AddParameter("@UserId", userID)

                                            strWhereAcc = "SELECT AccountId FROM Accounts WHERE " & accountsWhere
                                    End Select

                                    If Not res.AccessToAll Then
                                        res.AccountIdList = New HashSet(Of Guid)()

                                        If Not String.IsNullOrEmpty(strWhereAcc) Then
                                            Using dr2 As ExclusiveDataReader = command.ExecuteReader(strWhereAcc)
                                                Dim accountReader As IDataReader = dr2.Reader
                                                While accountReader.Read()
                                                    Dim accountId As Guid = accountReader.GetGuid(0)
                                                    res.AccountIdList.Add(accountId)
                                                End While
                                                accountReader.Close()
                                            End Using
                                        End If
                                    End If
                                End Using

                                res.ContactIdList = New HashSet(Of Guid)()
                                If hasAccToAllContacts Then
                                    res.ContactIdList.Add(Guid.Empty)

                                    Dim accIds As HashSet(Of Guid) = res.AccountIdList
                                    Dim userIdsWhere As String = ""
                                    If accIds IsNot Nothing Then
                                        AppendWhereIDs(userIdsWhere, "AccountId", accIds)

                                        ' When the account filter is empty (no visible accounts,
                                        ' or too many), no WHERE is added, so all contacts are
                                        ' read and then filtered in memory below.
                                        If userIdsWhere.Length > 0 Then
                                            ' Example shape: "((AccountId='a1')) OR
                                            ' (OwnerId='<user>')", then optionally the
                                            ' sales-region subquery and the visible-owner list,
                                            ' each joined with OR.
                                            userIdsWhere = "(" + userIdsWhere + String.Format(") OR (OwnerId='{0}')", userID)
                                            If salesRegion <> Guid.Empty Then
                                                userIdsWhere &= String.Format(" OR (OwnerId in (Select UserID From Users where SalesRegionID='{0}'))", salesRegion)
                                            End If

                                            If visibleOwnerIds.Any() Then
                                                Dim visibleOwnersWhere As String = ""
                                                AppendWhereIDs(visibleOwnersWhere, "OwnerId", visibleOwnerIds)
                                                CombineWhereOr(userIdsWhere, visibleOwnersWhere)
                                            End If
                                        End If
                                    End If


                                    If userIdsWhere.Length > 0 Then
                                        userIdsWhere = " WHERE " + userIdsWhere
                                    End If

                                    Dim hs As HashSet(Of Guid) = res.ContactIdList
                                    Dim hsReadonly As New HashSet(Of Guid)

                                    Using command As CommandHelper = comm.CreateCommand(False)
                                        Using dr As ExclusiveDataReader = command.ExecuteReader("SELECT ContactId, AccountId, OwnerId FROM Contacts" & userIdsWhere)
                                            With dr.Reader
                                                While .Read()
                                                    Dim oid As Guid = .GetGuid(0)
                                                    If accIds Is Nothing Then
                                                        hs.Add(oid)
                                                    Else
                                                        Dim accId As Guid
                                                        If .IsDBNull(1) Then
                                                            accId = Guid.Empty
                                                        Else
                                                            accId = .GetGuid(1)
                                                        End If

                                                        ' A contact is kept when its owner is visible, and
                                                        ' its account is then recorded as reachable.
                                                        ' Otherwise it is kept when its account is already
                                                        ' visible.
                                                        If Not .IsDBNull(2) AndAlso visibleOwnerIds.Contains(.GetGuid(2)) Then
                                                            hs.Add(oid)

                                                            If accId <> Guid.Empty Then
                                                                hsReadonly.Add(accId)
                                                            End If

                                                        ElseIf accIds.Contains(accId) Then
                                                            hs.Add(oid)
                                                        End If
                                                    End If
                                                End While
                                            End With
                                        End Using
                                    End Using

                                    ' Accounts reachable only through such contacts are added to
                                    ' AccountIdList and flagged True here. Accounts that were
                                    ' already listed are not flagged.
                                    res.AccountIdListReadOnly = New Dictionary(Of Guid, Boolean)()
                                    If accIds IsNot Nothing Then
                                        For Each k In hsReadonly
                                            If accIds.Add(k) Then
                                                res.AccountIdListReadOnly.Add(k, True)
                                            End If
                                        Next
                                    End If
                                End If
                            End Using
                        Catch ex As Exception
                            ' Drops the half-built entry so the next request builds it again
                            ' instead of seeing partial data.
                            _cachedDataDict.Remove(userID)
                            Throw
                        Finally
                            conn.Close()
                        End Try
                    End Using
                End Using
            End If
        End SyncLock

        Return res
    End Function


    ''' <summary>
    ''' Nothing when the snapshot marks access to all, because AccountIdList stays Nothing then.
    ''' </summary>
    Public Shared Function GetUserAccountIdList(userId As Guid) As HashSet(Of Guid)
        Dim cachedData As CachedData = DatabaseHelper.GetCachedData(userId)
        Return If(cachedData Is Nothing, Nothing, cachedData.AccountIdList)
    End Function

    ''' <summary>
    ''' Clears every user's snapshot; each is rebuilt on its next request.
    ''' </summary>
    Public Shared Sub ResetCache()
        SyncLock cachedDataLock
            _cachedDataDict.Clear()
        End SyncLock
    End Sub
    ''' <summary>
    ''' Nothing means no contact filter applies (access to all).
    ''' </summary>
    Public Shared Function GetUserContactIdList(userId As Guid) As HashSet(Of Guid)
        Dim cachedData As CachedData = DatabaseHelper.GetCachedData(userId)
        Return If(cachedData Is Nothing OrElse cachedData.AccessToAll, Nothing, cachedData.ContactIdList)
    End Function

    Public Shared Function IsAccessToAll(userId As Guid) As Boolean
        Dim cachedData As CachedData = DatabaseHelper.GetCachedData(userId)
        ' True also when no snapshot could be made.
        Return If(cachedData Is Nothing OrElse cachedData.AccessToAll, True, False)
    End Function

#End Region

    Public Shared Sub OpenConnection(conn As DbConnection)
        ' A connection without a string gets the writable local connection string before opening.
        If String.IsNullOrEmpty(conn.ConnectionString) Then
            conn.ConnectionString = GetLocalConnectionString(True)
        End If

        DbFactory.OpenConnection(conn)
    End Sub

    Private Shared Function GetLocalConnectionString(allowWrite As Boolean) As String
        Return DbInfoProvider.GetLocalConnectionString(allowWrite)
    End Function

    ''' <summary>
    ''' Opens the command's connection with the same empty-string rule.
    ''' </summary>
    Public Shared Sub OpenConnection(cmd As DbCommand)
        OpenConnection(cmd.Connection)
    End Sub

    ''' <summary>
    ''' The access levels a Users.Profile value maps to.
    ''' </summary>
    Private Enum ProfileMode
        Terminated
        Individual
        Team
        Manager
        All
    End Enum

    ''' <summary>
    ''' Matches profile names without regard to case. Nothing, an empty string and unknown text give
    ''' Individual. Text that parses as a Guid is looked up in NamedObjects, and the converter's
    ''' result is matched again with no command, so the lookup goes only one level deep. Any
    ''' exception in the lookup also gives Individual.
    ''' </summary>
    Private Shared Function GetProfileMode(profile As String, comm As DbCommand) As ProfileMode
        If profile IsNot Nothing Then
            profile = profile.ToUpperInvariant()
        End If

        Select Case profile
            Case "ALL"
                Return ProfileMode.All
            Case "Individual".ToUpperInvariant()
                Return ProfileMode.Individual
            Case "Manager".ToUpperInvariant()
                Return ProfileMode.Manager
            Case "Team".ToUpperInvariant()
                Return ProfileMode.Team
            Case "Terminated".ToUpperInvariant()
                Return ProfileMode.Terminated
            Case Else
                If comm IsNot Nothing AndAlso Not String.IsNullOrEmpty(profile) AndAlso DeserializeCustomProfileAccessLevel IsNot Nothing Then
                    Dim needToClose As Boolean = False
                    Try
                        Dim objId As Guid
                        If Not Guid.TryParse(profile, objId) Then
                            objId = Guid.Empty
                        End If

                        If objId <> Guid.Empty Then
                            Dim p0 As DbParameter
                            ' Reuses the parameter when the same command is checked more than
                            ' once.
                            If Not comm.Parameters.Contains("@CheckNamedObjectId") Then
                                p0 = comm.CreateParameter()
                                p0.DbType = DbType.[Guid]
                                p0.Value = objId
                                p0.ParameterName = "@CheckNamedObjectId"
                                comm.Parameters.Add(p0)
                            Else
                                comm.Parameters("@CheckNamedObjectId").Value = objId
                            End If

                            comm.CommandText = "Select XmlData from NamedObjects Where Id=@CheckNamedObjectId"
                            ' The connection is opened only when it was closed, and the Finally
                            ' block closes it only in that case.
                            If comm.Connection.State = ConnectionState.Closed Then
                                comm.Connection.Open()
                                needToClose = True
                            End If

                            Dim xmlData As String = TryCast(comm.ExecuteScalar(), String)

                            Return DatabaseHelper.GetProfileMode(DeserializeCustomProfileAccessLevel(xmlData), Nothing)
                        End If

                    Catch ex As Exception
                    Finally
                        If needToClose Then
                            comm.Connection.Close()
                        End If
                    End Try
                End If
        End Select

        Return ProfileMode.Individual
    End Function

    ''' <summary>
    ''' Shared hook that turns a named object's XML into a profile name. While it is Nothing, custom
    ''' profiles resolve to Individual.
    ''' </summary>
    Public Shared DeserializeCustomProfileAccessLevel As Converter(Of String, String)


    ''' <summary>
    ''' Fills the set of users whose data userId may see. Terminated gives an empty set, and
    ''' Individual gives just the user. Team adds the team's members in one query. Manager, and any
    ''' profile under group-level security, walk the ReportsTo chain level by level. conn is closed
    ''' in Finally.
    ''' </summary>
    Private Shared Sub FillUserIdList(userIdList As HashSet(Of Guid), userId As Guid, conn As DbConnection)
        Using comm As DbCommand = CreateCmd("SELECT Profile, UserTeamId FROM Users WHERE UserId = @UserId", conn)
            Dim p As DbParameter = comm.CreateParameter()
            p.ParameterName = "@UserId"
            p.Value = userId
            p.DbType = DbType.Guid
            comm.Parameters.Add(p)

            Try
                OpenConnection(conn)
                Dim uTeam As Guid = Guid.Empty
                Dim uProfile As String = ""

                Using sr As DbDataReader = comm.ExecuteReader()
                    If sr.Read() Then
                        If Not sr.IsDBNull(0) Then
                            uProfile = sr.GetString(0)
                        End If
                        If Not sr.IsDBNull(1) Then
                            uTeam = sr.GetGuid(1)
                        End If
                    End If
                End Using

                ' GetProfileMode may change comm's text and parameters. Every path below sets
                ' CommandText before executing, and @UserId stays bound.
                Dim mode As ProfileMode = GetProfileMode(uProfile, comm)
                If mode = ProfileMode.Terminated Then
                    userIdList.Clear()
                    Return
                End If

                userIdList.Add(userId)

                Dim reportsToSet As New HashSet(Of Guid)
                Dim execute As Boolean = False
                Dim iterative As Boolean = False

                ' Group-level security takes priority over the profile mode: supervised users and
                ' group members are added, and then the ReportsTo walk starts from the user.
                If CacheObject IsNot Nothing AndAlso CacheObject.IsGroupLevelSecurity() Then
                    Dim scope As SupervisionScope = CacheObject.GetUserSupervisionScope(userId)
                    userIdList.Add(userId)
                    If scope.UserIds IsNot Nothing Then
                        For Each uid In scope.UserIds
                            userIdList.Add(uid)
                        Next
                    End If
                    Dim userIdsByGroups As Guid() = CacheObject.GetUserIdsByGroups(scope.GroupIds)
                    If userIdsByGroups IsNot Nothing Then
                        For Each uid In userIdsByGroups
                            userIdList.Add(uid)
                        Next
                    End If
                    execute = True
                    iterative = True
                    reportsToSet.Add(userId)
                    comm.CommandText = "SELECT UserId FROM Users WHERE (ReportsTo = @UserId)"
                Else

                    Select Case GetProfileMode(uProfile, comm)
                        Case ProfileMode.Terminated
                        Case ProfileMode.Individual
                        Case ProfileMode.Manager
                            comm.CommandText = "SELECT UserId FROM Users WHERE (ReportsTo = @UserId)"
                            reportsToSet.Add(userId)
                            execute = True
                            iterative = True
                        Case ProfileMode.Team
                            Dim userTeamIds As New HashSet(Of Guid)

                            CollectUserAndTeamIds(userIdList, userTeamIds, userId, uTeam)
                            If userTeamIds.Count > 0 Then
                                Dim userTeamIdsWhere As String = ""
                                AppendWhereIDs(userTeamIdsWhere, "UserTeamId", userTeamIds)

                                comm.CommandText = "SELECT UserId FROM Users WHERE " + userTeamIdsWhere
                                execute = True
                            End If
                    End Select
                End If

                ' Example: U manages A and B, and A manages C. Round 1 finds A and B, round 2
                ' finds C, round 3 finds nothing and stops. reportsToSet queues each id only once,
                ' so a reporting cycle still ends.
                If execute Then
                    Do
                        Dim newSubordinateIds As New HashSet(Of Guid)

                        Using reader As DbDataReader = comm.ExecuteReader()
                            While reader.Read()
                                If Not reader.IsDBNull(0) Then
                                    Dim id As Guid = reader.GetGuid(0)

                                    userIdList.Add(id)

                                    If iterative Then
                                        If reportsToSet.Add(id) Then
                                            newSubordinateIds.Add(id)
                                        End If
                                    End If
                                End If
                            End While
                            reader.Close()
                        End Using

                        If Not iterative OrElse newSubordinateIds.Count = 0 Then
                            Exit Do
                        End If

                        Dim reportsToWhere As String = ""
                        ' A single level with 1000 or more new subordinates cannot be put in one
                        ' filter and throws NotSupportedException.
                        If AppendWhereIDs(reportsToWhere, "ReportsTo", newSubordinateIds) = AppendIdsResult.TooManyIds Then
                            Throw New NotSupportedException()
                        End If
                        comm.CommandText = "SELECT UserId FROM Users WHERE " + reportsToWhere
                    Loop
                End If
            Catch ex As Exception
                Throw
            Finally
                conn.Close()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Returns the cached user list, or Nothing for access to all. If the snapshot has no list yet,
    ''' it is filled here under a cross-thread lock.
    ''' </summary>
    Public Shared Function GetUserIdList(userId As Guid) As HashSet(Of Guid)
        Dim cachedData As CachedData = DatabaseHelper.GetCachedData(userId)
        If cachedData Is Nothing OrElse cachedData.AccessToAll Then
            Return Nothing
        End If
        If cachedData.UserIdList IsNot Nothing Then
            Return cachedData.UserIdList
        Else
            Dim idSet As HashSet(Of Guid) = New HashSet(Of Guid)()
            cachedData.UserIdList = idSet
            Using xlock As ExclusiveSemaphoreLock = LockCrossThreads(GetLocalConnectionString(False))
                Dim conn As DbConnection = xlock.Connection
                FillUserIdList(idSet, userId, conn)
            End Using
            Return idSet
        End If
    End Function

    ''' <summary>
    ''' Clears all snapshots; nothing is rebuilt until the next request.
    ''' </summary>
    Public Shared Sub UpdateUserAccountIdContactIdLists()
        ResetCache()
    End Sub

    ''' <summary>
    ''' Must be set before any local connection string or UserId is needed. UserId checks this and
    ''' throws InvalidOperationException.
    ''' </summary>
    Public Shared DbInfoProvider As IDbConnectionInfoProvider

    Private Shared ReadOnly Property UserId() As Guid
        Get
            If DbInfoProvider Is Nothing Then Throw New InvalidOperationException("DbInfoProvider not set")
            Return DbInfoProvider.UserId
        End Get
    End Property

    ''' <summary>
    ''' Sets OwnerId to the current user in Accounts, Tasks and ActionPlans for rows whose OwnerId
    ''' equals the literal in fmt. Exceptions are swallowed, so a failure on one table skips the
    ''' tables after it.
    ''' </summary>
    Public Shared Sub UpdateObjectsOwner()
        Using xlock As ExclusiveSemaphoreLock = LockCrossThreads(GetLocalConnectionString(True))
            Dim conn As DbConnection = xlock.Connection
            Using comm As DbCommand = conn.CreateCommand()
                comm.Connection = conn
                Dim p0 As IDataParameter = comm.CreateParameter()
                p0.ParameterName = "@OwnerID"
                p0.Value = UserId
                comm.Parameters.Add(p0)

                Try
                    OpenConnection(conn)

                    Dim fmt As String = "UPDATE {0} SET {1}=@OwnerId WHERE {1}='00000000-0000-0000-0000-000000000000'"

                    comm.CommandText = String.Format(fmt, "[Accounts]", "[OwnerId]")
                    comm.ExecuteNonQuery()

                    comm.CommandText = String.Format(fmt, "[Tasks]", "[OwnerId]")
                    comm.ExecuteNonQuery()

                    comm.CommandText = String.Format(fmt, "[ActionPlans]", "[OwnerId]")
                    comm.ExecuteNonQuery()


                Catch ex As Exception
                Finally
                    conn.Close()
                End Try
            End Using
        End Using
    End Sub

#End Region

#Region "Properties"


    ''' <summary>
    ''' Composed from settings on each get. Set writes both parts back to the settings.
    ''' </summary>
    Public Shared Property LocalDbName() As DbName
        Get
            Return New DbName With {
                .DbInfo = DataLayerSettings.Instance.LocalDatabase,
                .Name = DataLayerSettings.Instance.LocalDbName
            }
        End Get

        Set(value As DbName)
            DataLayerSettings.Instance.LocalDatabase = value.DbInfo
            DataLayerSettings.Instance.LocalDbName = value.Name
        End Set
    End Property

    ''' <summary>
    ''' Retries GetDbuidInner only for a SqlException whose Number is -2, with at most three
    ''' attempts in total. Any other SqlException, or the third failure, is rethrown; other
    ''' exception types pass straight through.
    ''' </summary>
    Public Shared Function GetDbuid(connectionStr As String, userName As String, password As IUserPassword, throwError As Boolean, modeNewDatabase As Boolean) As LocalDbInfo
        Dim timeoutCount As Integer = 0
        Dim innerError As Exception = Nothing
        Dim sleepCount As Integer = 0

        Do
            Try
                Return GetDbuidInner(connectionStr, userName, password, throwError, modeNewDatabase)
            Catch ex As System.Data.SqlClient.SqlException
                innerError = ex
                timeoutCount += 1
                If timeoutCount >= 3 OrElse ex.Number <> -2 Then
                    Throw
                End If
            End Try

            sleepCount += 1
        Loop While sleepCount <= 10

        Throw innerError
    End Function

    ''' <summary>
    ''' Reads the first Dbuid row into ServerDbInfo, then checks the user. A wrong stored password
    ''' or an inactive user clears ServerInfo, and so does a missing user unless modeNewDatabase is
    ''' set. A missing local id is created. Errors are rethrown when throwError is set; otherwise
    ''' they go to the factory's log-on handler, and the partial result is returned.
    ''' </summary>
    Public Shared Function GetDbuidInner(connectionStr As String, userName As String, password As IUserPassword, throwError As Boolean, modeNewDatabase As Boolean) As LocalDbInfo
        Using comm As New DatabaseHelper(connectionStr)
            Using xlock As ExclusiveSemaphoreLock = LockCrossThreads(connectionStr)
                ' Keeps the connection open across the several commands below.
                Using openLock = comm.LockOpenConnection()
                    Dim res As New LocalDbInfo With {.ClientCredentials = New LogOnCredentials() With {.Password = password}}
                    Dim uid As ServerDbInfo = Nothing

                    Try
                        Using cmd As CommandHelper = comm.CreateCommand(False)
                            Using dr As ExclusiveDataReader = cmd.ExecuteReader("SELECT * FROM [Dbuid]")
                                Dim cr As IDataReader = dr.Reader
                                If cr.Read() Then
                                    uid = New ServerDbInfo()
                                    uid.ServerDbId = cr.GetGuid(0)

                                    Dim logOnCredentialsCandidate As LogOnCredentials = New LogOnCredentials()

                                    Dim ordinal As Integer = -1
                                    ' IDataReader.GetOrdinal throws IndexOutOfRangeException for
                                    ' an unknown column, so optional columns missing from older
                                    ' schemas are skipped by these Try blocks.
                                    Try
                                        ordinal = cr.GetOrdinal("Server")
                                        ' Column 0 holds the id, so a Server column must come
                                        ' later.
                                        If ordinal > 0 AndAlso Not cr.IsDBNull(ordinal) Then
                                            logOnCredentialsCandidate.Server = cr.GetString(ordinal)
                                        End If

                                        ordinal = cr.GetOrdinal("database")
                                        If Not cr.IsDBNull(ordinal) Then
                                            logOnCredentialsCandidate.Database = cr.GetString(ordinal)
                                        End If
                                    Catch
                                    End Try

                                    logOnCredentialsCandidate.User = userName
                                    logOnCredentialsCandidate.Password = password

                                    Try
                                        If LID_SUPPORTED Then
                                            ordinal = cr.GetOrdinal("lid")
                                            If ordinal >= 0 AndAlso Not cr.IsDBNull(ordinal) Then
                                                res.LocalId = cr.GetGuid(ordinal)
                                            End If
                                        End If
                                    Catch ex As Exception
                                    End Try

                                    Try
                                        If SERVERTYPE_SUPPORTED Then
                                            ordinal = cr.GetOrdinal("TrackServerMode")
                                            If ordinal >= 0 AndAlso Not cr.IsDBNull(ordinal) Then
                                                uid.TrackServerMode = cr.GetInt32(ordinal)
                                            End If
                                        End If
                                    Catch ex As Exception
                                    End Try

                                    Try
                                        If CUSTOMFIELDSMODE_SUPPORTED Then
                                            ordinal = cr.GetOrdinal("CustomFieldsMode")
                                            If ordinal >= 0 AndAlso Not cr.IsDBNull(ordinal) Then
                                                uid.CustomFieldsMode = cr.GetInt32(ordinal)
                                            End If
                                        End If
                                    Catch ex As Exception
                                    End Try

                                    Try
                                        If SERVERPWD_SUPPORTED Then
                                            ordinal = cr.GetOrdinal("ServerPassword")
                                            If ordinal >= 0 AndAlso Not cr.IsDBNull(ordinal) Then
                                                ' A stored server password replaces the supplied one
                                                ' in ServerCredentials.
                                                logOnCredentialsCandidate.Password = New UserPasswordEncoded(cr.GetString(ordinal))
                                            End If
                                        End If
                                    Catch ex As Exception
                                    End Try

                                    uid.ServerCredentials = logOnCredentialsCandidate
                                End If
                            End Using
                        End Using

                        If uid IsNot Nothing Then
                            If LID_SUPPORTED AndAlso Guid.Empty.Equals(res.LocalId) Then
                                res.LocalId = comm.CreateLid(uid.ServerDbId)
                            End If

                            ' check que user
                            Using cmd As CommandHelper = comm.CreateCommand(False)
                                cmd.AddParameter("@u", userName)

                                Using dr As ExclusiveDataReader = cmd.ExecuteReader("Select UserId,Password,Profile,IsInactive From  Users where UserName=@u")
                                    Dim rr As IDataReader = dr.Reader
                                    If rr.Read() Then
                                        ' A NULL stored password passes; otherwise it must equal
                                        ' the encoded form of the supplied password.
                                        If Not rr.IsDBNull(1) AndAlso rr.GetString(1) <> password.Encoded Then
                                            uid = Nothing
                                        End If

                                        Dim userFactory As CommonData.DataFactory.IUserFactory = Nothing
                                        WellaBex.GCF.GetService(Of CommonData.DataFactory.IUserFactory)(userFactory)
                                        Dim user As CommonData.CUser = userFactory.LoadFromDataRecord(rr).CommonObject

                                        If Not user.DetermineIsActive() Then
                                            uid = Nothing
                                        End If
                                    Else
                                        If Not modeNewDatabase Then
                                            uid = Nothing
                                        End If
                                    End If
                                End Using

                                ' With a passed user check and no UserId on the server info, an
                                ' empty Users table is reported to the user as a corrupted
                                ' database.
                                If Not modeNewDatabase AndAlso uid IsNot Nothing AndAlso uid.UserId = Guid.Empty Then
                                    ' Check we have users

                                    Dim val As Integer = Convert.ToInt32(cmd.ExecuteScalar("Select count(*) from Users"))
                                    If val = 0 Then
                                        Throw New NotifyUserException("Database is corrupted, it has no Users records. Please recreate the database.")
                                    End If
                                End If
                            End Using
                        End If
                    Catch ex As Exception
                        If throwError Then
                            Throw
                        ElseIf Not DbFactory.ProcessLogOnException(ex, connectionStr) Then
                            GCF.LogService.ShowEx(ex)
                        End If
                    Finally
                    End Try

                    ' TrackServerMode is raised to at least 1 for any returned server info.
                    If uid IsNot Nothing AndAlso uid.TrackServerMode < 1 Then
                        uid.TrackServerMode = 1
                    End If
                    res.ServerInfo = uid
                    Return res
                End Using
            End Using
        End Using
    End Function
    ''' <summary>
    ''' Fixed to True, so the optional Dbuid columns are always attempted.
    ''' </summary>
    Private Shared ReadOnly Property LID_SUPPORTED() As Boolean
        Get
            Return True
        End Get
    End Property

    Private Shared ReadOnly Property SERVERPWD_SUPPORTED() As Boolean
        Get
            Return True
        End Get
    End Property

    Private Shared ReadOnly Property SERVERTYPE_SUPPORTED() As Boolean
        Get
            Return True
        End Get
    End Property

    Private Shared ReadOnly Property CUSTOMFIELDSMODE_SUPPORTED() As Boolean
        Get
            Return True
        End Get
    End Property

    Private Shared ReadOnly Property CUSTOMFIELDSNATIVEMODE_SUPPORTED() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property SUPPORTS_USERTEMPLATES() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' 2 on SqlServer, 1 elsewhere, given the fixed flags above.
    ''' </summary>
    Public Shared ReadOnly Property SUPPORTS_CUSTOMFIELDSMODE_MAX() As Integer
        Get
            If DbFactory.DbFactoryType = DbFactoryType.SqlServer AndAlso CUSTOMFIELDSNATIVEMODE_SUPPORTED Then Return 2
            If CUSTOMFIELDSMODE_SUPPORTED Then Return 1
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Writes a new random lid to the Dbuid row matching uid and returns it. Any failure gives
    ''' Guid.Empty.
    ''' </summary>
    Private Function CreateLid(uid As Guid) As Guid
        If LID_SUPPORTED Then
            Try
                Using cmd As CommandHelper = CreateCommand(True)
                    cmd.AddParameter("@Uid", uid)
                    Dim lid As Guid = Guid.NewGuid()
                    cmd.AddParameter("@id", lid)
                    cmd.ExecuteNonQuery("UPDATE [Dbuid] Set [lid]=@id where [Uid]=@uid")

                    Return lid
                End Using
            Catch
            End Try
        End If

        Return Guid.Empty
    End Function

    ''' <summary>
    ''' Inserts one Dbuid row with a fixed Password text and a new lid. Errors are ignored.
    ''' </summary>
    Public Shared Sub InsertDbuid(connectionStr As String, data As ServerDbInfo)
        Using xlock = New ExclusiveSemaphoreLock()
            Using comm As New DatabaseHelper(connectionStr)
                Using cmd As CommandHelper = comm.CreateCommand(True)
                    cmd.AddParameter("@Uid", data.ServerDbId)
                    cmd.AddParameter("@Server", data.Server)
                    cmd.AddParameter("@Database", data.Database)
                    cmd.AddParameter("@User", data.User)
                    cmd.AddParameter("@TrackServerMode", data.TrackServerMode)
                    cmd.AddParameter("@CustomFieldsMode", data.CustomFieldsMode)

                    cmd.AddParameter("@lid", Guid.NewGuid())

                    Try
                        cmd.ExecuteNonQuery("INSERT INTO [Dbuid] ([Uid],[Server],[Database],[User],[Password],[TrackServerMode],[CustomFieldsMode],[lid]) VALUES(@Uid,@Server,@Database,@User,'xx',@TrackServerMode,@CustomFieldsMode,@lid)")
                    Catch ex As Exception
                    End Try
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Nesting depth of LockOpenConnection. dtOpen is the moment the kept-open connection was
    ''' opened, used for profiling.
    ''' </summary>
    Private keepOpenCount As Integer
    Private dtOpen As DateTime

    Friend ReadOnly Property _keepOpen As Boolean
        Get
            Return keepOpenCount > 0
        End Get
    End Property

    Friend Function GetConnection() As DbConnection
        ' Opens only while kept open and closed. Otherwise the connection is returned in whatever
        ' state it is.
        If _keepOpen AndAlso _objConnection.State = ConnectionState.Closed Then
            dtOpen = DateTime.Now
            Try
                OpenConnection(_objConnection)
            Catch ex As ObjectDisposedException
                ' A disposed connection is rebuilt from the connection string and then opened.
                RecreateConnection()
                DbFactory.OpenConnection(_objConnection)
            End Try

            If GCF.LogParameters.ProfileDAL Then
                Dim dur As TimeSpan = DateTime.Now.Subtract(dtOpen)
                If dur >= GCF.LogParameters.ProfileDALThreshold Then
                    GCF.LogService.LogVerbose("Connection open, sec:{0:0.000}", dur.TotalSeconds)
                End If
            End If
        End If
        Return _objConnection
    End Function

    ''' <summary>
    ''' Atomic counter change. The connection closes only when the count reaches zero, so nested
    ''' locks taken as 0→1→2→1→0 close once, at the end.
    ''' </summary>
    Private Sub UpdateKeepOpen(increase As Boolean)
        If increase Then
            Threading.Interlocked.Increment(keepOpenCount)
        Else
            Threading.Interlocked.Decrement(keepOpenCount)
        End If

        If Not _keepOpen AndAlso _objConnection.State = ConnectionState.Open Then
            Dim dtClose As DateTime = DateTime.Now
            _objConnection.Close()
            If GCF.LogParameters.ProfileDAL Then
                Dim closeDur As TimeSpan = DateTime.Now.Subtract(dtClose)
                Dim batchDur As TimeSpan = DateTime.Now.Subtract(dtOpen)
                If closeDur >= GCF.LogParameters.ProfileDALThreshold OrElse batchDur >= GCF.LogParameters.ProfileDALThreshold Then
                    GCF.LogService.LogVerbose("Connection closed, sec:{0:0.000} - batch operation took, sec:{1:0.000}", closeDur.TotalSeconds, batchDur.TotalSeconds)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The connection is opened lazily by the next GetConnection, not here. Disposing the returned
    ''' lock decrements the count.
    ''' </summary>
    Public Function LockOpenConnection() As IDisposable Implements IDatabaseHelper.LockOpenConnection
        UpdateKeepOpen(True)
        Return New HelperLock() With {
            .CB = AddressOf UpdateKeepOpen
        }
    End Function
    ''' <summary>
    ''' Release token for LockOpenConnection. XLock is optional and is not set by
    ''' LockOpenConnection, so Dispose then only decrements.
    ''' </summary>
    Private Structure HelperLock
        Implements IDisposable

        Public XLock As ExclusiveSemaphoreLock
        Public CB As Action(Of Boolean)

        Public Sub Dispose() Implements IDisposable.Dispose
            CB.Invoke(False)
            If Not(XLock Is Nothing) Then
                XLock.Dispose()
            End If
        End Sub
    End Structure

    Public ReadOnly Property Command As DbCommand
        Get
            Return objCommand
        End Get
    End Property

    ''' <summary>
    ''' Closes and disposes the connection and command, and the background worker if one was
    ''' created.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)
        If disposing Then
            _objConnection.Close()
            _objConnection.Dispose()
            objCommand.Dispose()
            If _bWorker IsNot Nothing Then
                _bWorker.Dispose()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Registered ignore-error handlers. While any are present, HandleExceptions does not rethrow.
    ''' </summary>
    Private ignoreErrors As New List(Of IgnoreErrorHandler)()
    Public Function CreateIgnoreErrorScope(
            action As Action(Of Exception)) As IDisposable
        Dim handler As New IgnoreErrorHandler() With
            {.Action = action,
            .parentList = New WeakReference(Me.ignoreErrors)}
        ' Handlers stay registered until disposed, and each gets its own WeakReference to the
        ' list.
        Me.ignoreErrors.Add(handler)

        Return handler
    End Function

    Private Structure IgnoreErrorHandler
        Implements IDisposable
        Public Action As Action(Of Exception)
        Friend parentList As WeakReference

        Public Sub Dispose() Implements IDisposable.Dispose
            Dim p As List(Of IgnoreErrorHandler) = DirectCast(parentList.Target, List(Of IgnoreErrorHandler))
            ' List.Remove compares structures field by field, and the WeakReference differs per
            ' handler, so this removes exactly this handler.
            p.Remove(Me)
        End Sub
    End Structure

    Friend ReadOnly Property HasIgnoreErrors() As Boolean
        Get
            Return Me.ignoreErrors.Count > 0
        End Get
    End Property

    Friend Sub HandleExceptions(ex As Exception)
        Dim hasFlag As Boolean = Me.HasIgnoreErrors

        ' Logs when no ignore scope is active, or when the message or inner message mentions
        ' "truncate", which is logged even inside a scope.
        If Not hasFlag OrElse ex.Message.Contains("truncate") _
           OrElse (ex.InnerException IsNot Nothing AndAlso ex.InnerException.Message.Contains("truncate")) Then
            GCF.LogService.Log(ex, "DatabaseHelper")
        End If

        ' Inside a scope, each handler's action sees the exception and the exception is swallowed.
        ' Without one, it is thrown again to the caller.
        If hasFlag Then
            For Each item In Me.ignoreErrors
                If item.Action IsNot Nothing Then
                    item.Action(ex)
                End If
            Next
        Else
            Throw ex
        End If
    End Sub

    Public Shared Sub WriteToLog(msg As String)
        ' Prefixes the message with the local time in the current culture's format.
        GCF.LogService.Log(DateTime.Now.ToString() + " - " + msg)
    End Sub

    ''' <summary>
    ''' Assigns values by position. The two arrays must be the same length, and a Nothing array
    ''' makes the call a no-op. Values that are parameters themselves are unwrapped, and Nothing
    ''' becomes DBNull.
    ''' </summary>
    Private Shared Sub AssignParameterValues(commandParameters As DbParameter(), parameterValues As Object())
        If commandParameters Is Nothing OrElse parameterValues Is Nothing Then Return

        If commandParameters.Length <> parameterValues.Length Then
            Throw New ArgumentException("Parameter count does not match Parameter Value count.")
        End If
        For i As Integer = 0 To commandParameters.Length - 1
            Dim dbParam As IDbDataParameter = TryCast(parameterValues(i), IDbDataParameter)
            If dbParam IsNot Nothing Then
                If dbParam.Value Is Nothing Then
                    commandParameters(i).Value = DBNull.Value
                Else
                    commandParameters(i).Value = dbParam.Value
                End If
            ElseIf parameterValues(i) Is Nothing Then
                commandParameters(i).Value = DBNull.Value
            Else
                commandParameters(i).Value = parameterValues(i)
            End If
        Next
    End Sub

#End Region

#End Region

#Region "IDatabaseHelper"

    Public Sub BoostBackgroundLoadJobs(ids() As Guid) Implements IDatabaseHelper.BoostBackgroundLoadJobs
        ' Goes through the BWorker property, which creates the worker if needed.
        Me.BWorker.Boost(ids)
    End Sub

    Public Sub CancelBackgroundLoadJobs(seeds() As Integer) Implements IDatabaseHelper.CancelBackgroundLoadJobs
        Me.BWorker.Cancel(seeds)
    End Sub

    Public Function GetFactory(rootInfoFolder As String) As IDbLoaderFactory Implements IDatabaseHelper.GetFactory
        Return DbFactory.GetFactory(rootInfoFolder)
    End Function

    Public Function GetFactory(name As DbName) As IDbLoaderFactory
        Return DbFactory.GetFactory(name)
    End Function

    Public ReadOnly Property DbExceptionHandler As IDbExceptionHandler Implements IDatabaseHelper.DbExceptionHandler
        Get
            ' The shared factory also acts as the exception handler.
            Return DbFactory
        End Get
    End Property

    Public ReadOnly Property DbEngineHandler As IDbEngineHandler Implements IDatabaseHelper.DbEngineHandler
        Get
            Return Me
        End Get
    End Property

    Public Sub CompactCurrentDatabase() Implements IDatabaseHelper.CompactCurrentDatabase
        ' Compacts this helper's database while holding the cross-thread lock taken with a Nothing
        ' connection string.
        Using xlock = LockCrossThreads(Nothing)
            Dim connStr As String = GetConnectionString(True)
            Trace.TraceInformation("Compacting {0}", connStr)
            DbFactory.Compact(connStr)
        End Using
    End Sub

    Public ReadOnly Property Info As DbEngineInfo Implements IDbEngineHandler.Info
        Get
            Return DbFactory.DbEngineInfo
        End Get
    End Property

    ''' <summary>
    ''' Set once by the shared constructor and returned by DbFactory.
    ''' </summary>
    Private Shared _dbFactory As IDbFactory

    Public Shared ReadOnly Property DbFactory As IDbFactory
        Get
            Return _dbFactory
        End Get
    End Property

    Public Sub SetTimeout(command As IDbCommandWrapper, timeout As TimeSpan) Implements IDbCommandFactory.SetTimeout
        ' command must be a CommandHelper; any other type makes CType throw InvalidCastException.
        _dbFactory.SetTimeout(CType(command, CommandHelper).Command, timeout)
    End Sub
#End Region

End Class
