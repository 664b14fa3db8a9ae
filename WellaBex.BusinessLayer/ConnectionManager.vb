' Connects the business layer to the data layer's DatabaseHelper and its DbFactory through one
' shared ConnectionManager instance. It covers local connection strings and availability checks,
' backup and restore of database files, delete authorization, the access cache, SQL script
' packages and per-user text templates. Shared state lives in localConnectionStringOverride,
' lastConnectionInfo, cachedFactory and the instance's LocalDbInfo. SetLocalConnectionString makes
' every later connection-string lookup return its string. IsConnection() caches a verified
' ConnectionInfo that GetLocalConnectionStringStatic then reuses. Members that use UserId read it
' from LocalDbInfo.ServerInfo, so that value must be set before templates, the signature or the
' access cache are used.
Imports WellaBex.DataLayer
Imports Csla.ApplicationContext
Imports System.IO
Imports System.Windows.Forms
Imports System.Xml.Serialization
Imports WellaBex.CommonData
Imports WellaBex.CommonData.MetaData
Imports WellaBex.LocalDb
Imports WellaBex.DAL
Imports WellaBex.LocalDb.BusinessObjects
Imports WellaBex.GCF
Imports System.Data.SqlClient
Imports System.Text
Imports WellaBex.BusinessLayer.Properties

''' <summary>
''' The shared instance is the IDbConnectionInfoProvider. Through it the data layer asks for the
''' local connection string and the current user id.
''' </summary>
Public Class ConnectionManager
    Implements IDbConnectionInfoProvider

    ''' <summary>
    ''' Created eagerly and never replaced; the private constructor keeps this the only instance.
    ''' </summary>
    Private Shared _instance As New ConnectionManager

    ''' <summary>
    ''' Acts only when the factory allows deletion and the database exists. The database is detached
    ''' and the engine stopped before any file is touched, and the engine is restarted at the end.
    ''' The database is not reattached. The result is True only when backup is supported and the
    ''' move succeeded, and the delete runs either way.
    ''' </summary>
    Public Shared Function MoveDbToBackupAndDelete(ByVal db As WellaBex.DbName) As Boolean
        Dim result As Boolean = False
        Dim factory = DatabaseHelper.DbFactory.GetFactory(db)
        If factory.AllowDelete Then
            If factory.Exists(db) Then
                DatabaseHelper.DbFactory.DetachDb(db)
                DatabaseHelper.DbFactory.StopEngine()

                If factory.SupportsBackup Then
                    result = factory.MoveToBackup(db)
                End If
                factory.Delete(db)
                DatabaseHelper.DbFactory.StartEngine()
            End If
        End If
        Return result

    End Function

    ''' <summary>
    ''' For tasks, the Tasks table is checked first and then Activities. A Nothing from the Tasks
    ''' check, or any other object type, ends the function without a Return, so the result is
    ''' Nothing.
    ''' </summary>
    Public Shared Function CheckRecordExisted(ByVal objectTypeId As ObjectTypeID, ByVal id As Guid) As Boolean?
        If objectTypeId = ObjectTypeID.TaskID Then
            Dim result = DatabaseHelper.Instance.DetectRecordExisted("Tasks", "TaskId", id)
            If result.HasValue Then
                If result.Value Then
                    Return True
                Else
                    Return DatabaseHelper.Instance.DetectRecordExisted("Activities", "ActivityId", id)
                End If
            End If
        ElseIf objectTypeId = ObjectTypeID.ContactID Then
            Return DatabaseHelper.Instance.DetectRecordExisted("Contacts", "ContactId", id)
        ElseIf objectTypeId = ObjectTypeID.AccountID Then
            Return DatabaseHelper.Instance.DetectRecordExisted("Accounts", "AccountId", id)
        End If
    End Function

    ''' <summary>
    ''' Fallback store for the HTML signature when user templates are unsupported, keyed by the
    ''' current user id.
    ''' </summary>
    Private Shared Function GetSignatureDataObject() As ObjectDetailData
        Return GlobalCache.Instance.EnsureObjectDetailData(UserId, ObjectDetailDataKey.PropertyUserHtmlSignatureId)
    End Function

    ''' <summary>
    ''' Passes Nothing as the key, so any template name of that type can match, including the ""
    ''' name written by UpdateUserTemplate.
    ''' </summary>
    Public Function GetUserTemplate(ByVal id As Guid) As String
        Return GetUserTemplateWithKey(id, Nothing)
    End Function

    ''' <summary>
    ''' Returns the first non-blank TextTemplate in TemplateIndex order, newest edit first. It
    ''' returns "" when rows exist but all are null or whitespace. It returns Nothing when there are
    ''' no rows or templates are unsupported, and UserSignature uses that case to fall back.
    ''' </summary>
    Public Function GetUserTemplateWithKey(id As Guid, key As String) As String
        If DatabaseHelper.SUPPORTS_USERTEMPLATES Then
            Dim foundData As Boolean = False

            Using dataHelper = DatabaseHelper.Instance.CreateCommand(False)
                dataHelper.AddParameter("@TemplateTypeID", id)
                dataHelper.AddParameter("@UserID", UserId)
                Dim addToSelect As String
                If key IsNot Nothing Then
                    dataHelper.AddParameter("@TemplateName", key)
                    addToSelect = " And TemplateName=@TemplateName"
                Else
                    addToSelect = ""
                End If

                ' Only the optional name filter is concatenated into the SQL; every value goes
                ' through a parameter.
                Using reader = dataHelper.ExecuteReader(String.Concat("select TextTemplate From UserTemplates Where UserID=@UserID And TemplateTypeID=@TemplateTypeID", addToSelect, " order by TemplateIndex, lasteditdate desc"))
                    While reader.Reader.Read()
                        foundData = True
                        If Not reader.Reader.IsDBNull(0) Then

                            Dim res As String
                            res = reader.Reader.GetString(0)
                            If Not String.IsNullOrWhiteSpace(res) Then
                                Return res
                            End If
                        End If
                    End While

                End Using


            End Using

            ' Rows that all held null or whitespace still count as stored data, giving "" rather
            ' than Nothing.
            If foundData Then
                Return ""
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Get or Set user signature in form of html
    ''' </summary>
    Public Property UserSignature() As String
        Get
            ' Only Nothing falls through; a stored blank template returns "" without consulting
            ' the object detail data.
            Dim res = GetUserTemplate(SystemFields.PROPID_USER_HTMLSIGNATURE)
            If res IsNot Nothing Then
                Return res
            End If
            ' GetNotes loads the stored text before Data is read.
            Dim data = GetSignatureDataObject()
            If data IsNot Nothing Then
                data.GetNotes()
                Return data.Data
            End If
            Return ""
        End Get
        Set(ByVal Value As String)
            ' UpdateUserTemplate returns False only when templates are unsupported; the value then
            ' goes to the object detail data instead.
            If Not UpdateUserTemplate(SystemFields.PROPID_USER_HTMLSIGNATURE, Value) Then
                Dim data = GetSignatureDataObject()
                data.Data = Value
                data.UpdateNotes()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Always returns True when templates are supported, because Upsert inserts or updates. False
    ''' tells the caller to use another store.
    ''' </summary>
    Public Function UpdateUserTemplateWithKey(ByVal id As Guid, key As String, ByVal text As String) As Boolean
        If DatabaseHelper.SUPPORTS_USERTEMPLATES Then
            Dim tUserTemplate = New TUserTemplates With {
                .TemplateTypeID = id,
                .TemplateName = key,
                .UserID = UserId,
                .TextTemplate = text}
            tUserTemplate.Upsert()
            Return True
        End If
        Return False
    End Function


    Public Function UpdateUserTemplate(ByVal id As Guid, ByVal text As String) As Boolean
        ' Writes under the "" name, which GetUserTemplate (key Nothing) still finds because it
        ' does not filter by name.
        Return UpdateUserTemplateWithKey(id, "", text)
    End Function


    ''' <summary>
    ''' Highest custom-fields mode the data layer supports, compared elsewhere with
    ''' ServerInfo.CustomFieldsMode.
    ''' </summary>
    Public Shared ReadOnly Property CustomFieldsModeSupported As Integer
        Get
            Return DatabaseHelper.SUPPORTS_CUSTOMFIELDSMODE_MAX
        End Get
    End Property

    ''' <summary>
    ''' True when the schema holds either foreign key from Opportunities to Accounts or to Contacts.
    ''' </summary>
    Public Shared Function CheckOpportunitiesRequireAccount() As Boolean
        Using dataHelper = DatabaseHelper.Instance.CreateCommand(True)
            If dataHelper.ExecuteExists("FROM INFORMATION_SCHEMA.REFERENTIAL_CONSTRAINTS where constraint_name='Accounts_Opportunities_FK1' Or constraint_name='Contacts_Opportunities_FK'") Then
                Return True
            End If
        End Using
        Return False
    End Function

    Public Shared ReadOnly Property Instance() As ConnectionManager
        Get
            Return _instance
        End Get
    End Property

    Public Shared ReadOnly Property DbFactory As IDbFactory
        Get
            Return DatabaseHelper.DbFactory
        End Get
    End Property

    Public Shared Sub UseServerInfo(ByVal dbInfo As ServerDbInfo)
    End Sub

    ''' <summary>
    ''' Decodes the XML profile into AccessProfileXmlData and returns its DataAccess. Any failure,
    ''' including malformed XML, yields Nothing. UpdateDatabaseHelper installs this as the data
    ''' layer's hook.
    ''' </summary>
    Private Shared Function DeserializeCustomProfileAccessLevel(ByVal profileData As String) As String
        Try
            Return BizUtils.DeserializeData(Of AccessProfileXmlData)(profileData).DataAccess
        Catch
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Returns a scope; the open connection stays locked until it is disposed.
    ''' </summary>
    Public Shared Function LockOpenConnection() As IDisposable
        Return DatabaseHelper.Instance.LockOpenConnection()
    End Function



    ''' <summary>
    ''' Mirrors MoveDbToBackupAndDelete: it needs backup support and an existing backup, then
    ''' detaches the database and stops the engine. After restoring it restarts the engine and
    ''' reattaches the database. The result is the factory's restore result, and False when nothing
    ''' was attempted.
    ''' </summary>
    Public Shared Function RestoreDbFromBackup(ByVal db As WellaBex.DbName) As Boolean
        Dim result As Boolean = False
        Dim factory = DatabaseHelper.DbFactory.GetFactory(db)
        If factory.SupportsBackup Then
            If factory.HasBackup(db) Then
                DatabaseHelper.DbFactory.DetachDb(db)
                DatabaseHelper.DbFactory.StopEngine()
                result = factory.RestoreFromBackup(db)
                DatabaseHelper.DbFactory.StartEngine()
                DatabaseHelper.DbFactory.AttachDb(db)
            End If
        End If
        Return result
    End Function

    Public Shared ReadOnly Property SupportsViews As Boolean
        Get
            Return DatabaseHelper.DbFactory.SupportsViews

        End Get
    End Property

    Public Shared ReadOnly Property IsSqlCe As Boolean
        Get
            Return DatabaseHelper.DbFactory.DbFactoryType = DbFactoryType.SqlCe
        End Get
    End Property

    Public Shared ReadOnly Property IsSql2008 As Boolean
        Get
            Return DatabaseHelper.DbFactory.DbFactoryType = DbFactoryType.Sql2008
        End Get
    End Property

    ''' <summary>
    ''' Serves as the payload for DoRebuildAccessCache and as the value given to
    ''' StartUniqueOperation.
    ''' </summary>
    <Serializable()>
    Private Structure RebuildAccessCacheActionArgs
        Public ObjectTypeID As ObjectTypeID
        Public UserID As Guid
    End Structure

    ''' <summary>
    ''' Runs the RebuildAccessCache procedure for one user and object type, with a five-minute
    ''' timeout because the rebuild can outlast the default.
    ''' </summary>
    Private Shared Sub DoRebuildAccessCache(ByVal args As RebuildAccessCacheActionArgs)
        Using [const] = DatabaseHelper.Instance.CreateCommand(True)
            [const].AddParameter("@UserID", args.UserID)
            [const].AddParameter("@ObjectTypeID", args.ObjectTypeID)
            [const].SetTimeout(TimeSpan.FromMinutes(5))
            [const].ExecuteNonQuery("RebuildAccessCache @UserID,@ObjectTypeID")
        End Using
    End Sub

    ''' <summary>
    ''' Overload with empty ids; it behaves exactly like the full form.
    ''' </summary>
    Public Shared Sub DropPermissionCache()
        DropPermissionCache(Guid.Empty, Guid.Empty, Guid.Empty)
    End Sub

    ''' <summary>
    ''' Acts only on a Sql2008 factory, where it empties the whole Objects_AccessCache table for
    ''' every user.
    ''' </summary>
    Public Shared Sub DropPermissionCache(ByVal userId As Guid, ByVal objectTypeId As Guid, ByVal objectId As Guid)
        If DatabaseHelper.DbFactory.DbFactoryType = DbFactoryType.Sql2008 Then
            Using [const] = DatabaseHelper.Instance.CreateCommand(True)
                [const].ExecuteNonQuery("Truncate table Objects_AccessCache")
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Skipped when no user is set or the user already has access to everything. A Nothing from
    ''' StartUniqueOperation ends the call without a rebuild. Otherwise ControlFlow runs the
    ''' rebuild, synchronously or not according to isAsync, together with the token returned.
    ''' </summary>
    Public Shared Sub RebuildAccessCache(ByVal objectTypeID As ObjectTypeID, ByVal isAsync As Boolean)
        Dim uid = UserId
        If uid = Guid.Empty Then Return
        If DatabaseHelper.IsAccessToAll(uid) Then Return

        Dim args = New RebuildAccessCacheActionArgs With {
         .ObjectTypeID = objectTypeID, .UserID = uid}
        Dim isLast = DatabaseHelper.Instance.OperationTrackingService.StartUniqueOperation(args)
        If isLast Is Nothing Then Return
        ControlFlow.Execute(AddressOf DoRebuildAccessCache, args, isAsync, isLast)
    End Sub

    ''' <summary>
    ''' Maps external names to the ParentId of ObjectDetailData rows whose field matches fieldId.
    ''' Results are aligned with the input order.
    ''' </summary>
    Public Shared Function GetObjectIdsByExternalIds(ByVal names As String(), ByVal fieldId As Guid, ByVal cb As Action(Of Integer)) As Guid()
        Return GetIdsByExternalIds("Select Data,ParentId From ObjectDetailData", "ObjectDetailFieldId", "Data", names, fieldId, cb)
    End Function

    ''' <summary>
    ''' Side effect: the caller's names array is trimmed and lower-cased in place. Null or empty
    ''' names are never queried and keep Guid.Empty, as do names with no match. Any exception is
    ''' logged, and the partly filled array is still returned.
    ''' </summary>
    Friend Shared Function GetIdsByExternalIds(ByVal sqlStub As String, ByVal fieldIdName As String, ByVal fieldDataName As String, ByVal names As String(), ByVal fieldId As Guid, ByVal cb As Action(Of Integer)) As Guid()
        Dim result = New Guid(names.Length - 1) {}


        Try
            For i As Integer = 0 To names.Length - 1
                Dim val = names(i)
                If val IsNot Nothing Then
                    names(i) = val.Trim().ToLower()
                End If
            Next

            ' Batches the IN list so one command never carries too many parameters. Example: five
            ' names give one batch with start=0, defLen=min(999,4)=4, and i runs from 0 to 4.
            For start As Integer = 0 To names.Length - 1 Step 999

                Using hlp = DatabaseHelper.Instance.CreateCommand(False)
                    Dim params = New StringBuilder()
                    Dim defLen As Integer = Math.Min(999, names.Length - start - 1)
                    hlp.AddParameter("@FieldID", fieldId)
                    For i As Integer = 0 To defLen
                        Dim val = names(start + i)
                        If Not String.IsNullOrEmpty(val) Then
                            ' Parameter names restart at @p0 in every batch, because each batch
                            ' builds a new command.
                            Dim pName = "@p" + i.ToString()
                            hlp.AddParameter(pName, val)
                            If params.Length > 0 Then
                                params.Append(","c)
                            End If
                            params.Append(pName)
                        End If
                    Next
                    ' A batch of only empty names sends no query and does not call the progress
                    ' callback.
                    If params.Length > 0 Then
                        If cb IsNot Nothing Then
                            ' The callback receives the index of the batch's last name, e.g. 4 for
                            ' the five-name example.
                            cb(start + defLen)
                        End If


                        ' The placeholders are replaced with column names supplied by the caller.
                        ' For GetObjectIdsByExternalIds this gives "Select Data,ParentId From
                        ' ObjectDetailData Where ObjectDetailFieldId=@FieldID And Data  in
                        ' (@p0,@p1)".
                        Using reader = New SafeExclusiveDataReader(hlp.ExecuteReader([String].Concat(sqlStub, " Where %FIELD%=@FieldID And %DATA%  in (".Replace("%FIELD%", fieldIdName).Replace("%DATA%", fieldDataName), params.ToString(), ")")))
                            While reader.Read()
                                ' Matching uses the same trim and lower-case as the input,
                                ' searched only in this batch's range. With duplicate names, only
                                ' the first occurrence receives the id.
                                Dim dataIdx = Array.IndexOf(names, reader.GetString(0).Trim().ToLower(), start, defLen + 1)
                                If dataIdx >= 0 Then
                                    result(dataIdx) = reader.GetGuid(1)
                                End If
                            End While
                        End Using
                    End If
                End Using
            Next
        Catch ex As Exception
            WellaBex.GCF.LogService.Log(ex, Nothing)
        End Try

        Return result
    End Function

    Public Shared Sub CreateDb(ByVal db As WellaBex.DbName, ByVal password As IUserPassword, ByVal script As IEnumerable(Of String))
        DatabaseHelper.DbFactory.CreateDb(db, password, True, script)
    End Sub

    Public Shared Function HasBeenDeleted(ByVal id As Guid) As Boolean
        Return DatabaseHelper.Instance.HasDeleteSignal(id)
    End Function

    Private Sub New()

    End Sub
    ''' <summary>
    ''' Delegates to the data layer's auto-authorize scope, not to AuthorizeDeleteScope.
    ''' </summary>
    Public Shared Function GetAllowDeleteScope(ByVal reason As String) As IDisposable
        Return DatabaseHelper.Instance.GetAutoAuthorizeScope(reason)
    End Function

    Public Shared Function AuthorizeDeleteScope(ByVal reason As String) As IDisposable
        Return DatabaseHelper.Instance.AuthorizeDeleteScope(reason)
    End Function

    Public Shared Sub AuthorizeDelete(ByVal id As Guid, ByVal scope As IDisposable)
        DatabaseHelper.Instance.AuthorizeDelete(id, scope)

    End Sub

    Public Shared Sub AuthorizeDelete(ByVal id As Guid, ByVal reason As String)
        DatabaseHelper.Instance.AuthorizeDelete(id, reason)
    End Sub

    Public Shared Sub AuthorizeDelete(ByVal ids As IEnumerable(Of Guid), ByVal reason As String)
        DatabaseHelper.Instance.AuthorizeDelete(ids, reason)
    End Sub

    ''' <summary>
    ''' The current UserId is recorded with the deletion mark.
    ''' </summary>
    Public Shared Function MarkObjectDeleted(ByVal objectID As Guid, ByVal objectTypeID As ObjectTypeID, ByVal question As String) As Boolean
        Return DatabaseHelper.Instance.MarkObjectDeleted(objectID, objectTypeID, question, UserId)
    End Function

    ''' <summary>
    ''' Runs the given SQL exactly as passed on a write-enabled command and returns the rows as a
    ''' table named "result".
    ''' </summary>
    Public Shared Function ExecuteConsoleSql(ByVal sql As String) As DataTable
        Using dataHelper As WellaBex.DataLayer.CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            Using reader As WellaBex.DataLayer.ExclusiveDataReader = dataHelper.ExecuteReader(sql)


                Return reader.FillTable("result")
            End Using
        End Using
    End Function


    ''' <summary>
    ''' Each script can expand into several statements through ExecuteDDL. Factory scripts run with
    ''' IgnoreErrors set. Additional scripts are also wrapped per statement, so a failing statement
    ''' is dropped and the rest still run.
    ''' </summary>
    Public Shared Sub RunScriptsOnOpenDb(ByVal assumeCreate As Boolean, ByVal additionalScripts As IEnumerable(Of String))
        Using dataHelper As WellaBex.DataLayer.CommandHelper = DatabaseHelper.Instance.CreateCommand(True)

            dataHelper.IgnoreErrors = True
            For Each [stmt] In DatabaseHelper.DbFactory.RunScriptsOnOpenDb(assumeCreate)
                For Each stmt1 In DatabaseHelper.DbFactory.ExecuteDDL([stmt])
                    dataHelper.ExecuteNonQuery(stmt1)
                Next
            Next
            If additionalScripts IsNot Nothing Then
                For Each [stmt] In additionalScripts
                    For Each stmt1 In DatabaseHelper.DbFactory.ExecuteDDL([stmt])
                        Try
                            dataHelper.ExecuteNonQuery(stmt1)
                        Catch
                        End Try
                    Next
                Next
            End If
        End Using
    End Sub

    Private Shared ReadOnly PROP_CENTRAL_REPORTS As Guid = CommonData.ObjectFieldID.OptionCentralReports


    ''' <summary>
    ''' A missing or zero ValueNumber reads as False.
    ''' </summary>
    Public Shared Property IsCentralReports As Boolean
        Get
            Dim opt = GlobalCache.Instance.GetOption(PROP_CENTRAL_REPORTS)
            Return opt.ValueNumber.GetValueOrDefault() <> 0
        End Get
        Set(ByVal value As Boolean)
            ' Written as a Bit option with 1 or 0. GlobalCache is updated right after the store so
            ' the getter sees the new value at once.
            Dim tOption = New TOption()
            tOption.ID = PROP_CENTRAL_REPORTS
            tOption.ValueType = DatabaseFieldTypes.Bit
            If value Then
                tOption.ValueNumber = 1
            Else
                tOption.ValueNumber = 0
            End If
            tOption.Update(Nothing)
            GlobalCache.Update(tOption)
        End Set
    End Property

    Public Shared ReadOnly Property BatchAccumulator() As BatchAccumulator
        Get
            ' The data layer keeps the accumulator; the business layer gives it its first one.
            If DatabaseHelper.BatchAccumulator Is Nothing Then DatabaseHelper.BatchAccumulator = New BatchAccumulator()
            Return DatabaseHelper.BatchAccumulator
        End Get
    End Property

    ''' <summary>
    ''' Uses a separate DatabaseHelper on a write-enabled connection string for the given database,
    ''' not the shared instance. A failing script is logged and the next one runs. False is returned
    ''' only when an exception escapes the loop, and it is shown to the user.
    ''' </summary>
    Public Shared Function RunSqlPackage(ByVal dbName As DbName, ByVal password As UserPassword, ByVal scripts As IEnumerable(Of String)) As Boolean
        Dim conStr = GetLocalConnectionString(dbName, password, True)


        Using dbHelper = New DatabaseHelper(conStr)
            Using hlp = dbHelper.CreateCommand(True)
                Try
                    Dim line As String
                    Dim script As String


                    Try
                        Application.DoEvents()
                        For Each script In scripts
                            ' Blank scripts are skipped, and the [ntext] token is replaced with
                            ' the factory's large-text type name before execution.
                            line = script.Trim()
                            If line.Length > 0 Then
                                line = line.Replace("[ntext]", DatabaseHelper.DbFactory.LargeTextDataTypeName)
                                While True
                                    Try

                                        For Each l In DatabaseHelper.DbFactory.ExecuteDDL(line)


                                            hlp.ExecuteNonQuery(l)
                                        Next

                                        Exit While
                                    Catch ex As SqlException
                                        Select Case ex.Number
                                            ' SQL Server error 2714 means the object already
                                            ' exists. A CREATE script is retried once as ALTER,
                                            ' e.g. "CREATE PROCEDURE X" becomes "ALTER PROCEDURE
                                            ' X" (Substring(6) keeps the space). A second 2714 no
                                            ' longer starts with CREATE, so it is logged.
                                            Case 2714
                                                If line.StartsWith("CREATE ", StringComparison.InvariantCultureIgnoreCase) Then
                                                    line = "ALTER " + line.Substring(6)

                                                    Continue While
                                                End If
                                        End Select

                                        LogService.Log(ex, script)
                                        Exit While
                                    Catch ex As Exception
                                        LogService.Log(ex, script)
                                        Exit While
                                    End Try
                                End While

                            End If
                        Next
                        Return True
                    Catch ex As Exception
                        LogService.ShowEx(ex)
                        Return False


                    End Try
                Finally

                End Try
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Splits the whole file on every ';' and runs each non-empty piece on the shared instance. The
    ''' first failure stops the run with an error shown and returns False. Statements already run
    ''' are left in place.
    ''' </summary>
    Public Shared Function RunSqlPackageFile(ByVal filePath As String) As Boolean
        Try
            Using hlp = DatabaseHelper.Instance.CreateCommand(True)
                Dim lines = File.ReadAllText(filePath).Split(";"c)
                For Each line In lines
                    Dim cline = line.Trim()
                    If cline.Length > 0 Then
                        Dim info As Boolean
                        hlp.ExecuteNonQuery(cline, info)
                    End If
                Next
            End Using
            Return True
        Catch ex As Exception
            LogService.ShowEx(ex, "", True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The set of user ids visible to the current user, as computed by the data layer.
    ''' </summary>
    Public Shared Function GetAvailableUsers() As HashSet(Of Guid)
        Return DatabaseHelper.GetUserIdList(Instance.UserId)
    End Function

    Public Shared ReadOnly Property DatabaseHelperInstance As IDatabaseHelper
        Get
            Return DatabaseHelper.Instance
        End Get
    End Property


    Public Shared ReadOnly Property IsSingle As Boolean
        Get
            Return DatabaseHelper.IsSingle
        End Get
    End Property

    Public Shared Function CheckClientDatabaseVersion(ByVal connectionStr As String, ByRef version As Integer) As Boolean
        Return WellaBex.DataLayer.DatabaseHelper.CheckClientDatabaseVersion(connectionStr, version)
    End Function

    ''' <summary>
    ''' Minimum schema version that the private IsConnection accepts as available.
    ''' </summary>
    Public Shared ReadOnly Property CurrentDatabaseVersion As Integer
        Get
            Return 59
        End Get
    End Property

    ''' <summary>
    ''' When non-empty, it wins over the settings in GetLocalConnectionStringStatic.
    ''' </summary>
    Private Shared localConnectionStringOverride As String

    ''' <summary>
    ''' Clears the LocalDatabase setting and records the database name and server password.
    ''' Credentials are copied out, changed and assigned back, so the change sticks even if
    ''' ServerCredentials hands out a copy.
    ''' </summary>
    Public Shared Sub SetLocalConnectionString(ByVal useString As String, ByVal dbName As String, ByVal serverPassword As String)
        DataLayerSettings.Instance.LocalDatabase = ""
        DataLayerSettings.Instance.LocalDbName = dbName
        Dim cred = Instance.LocalDbInfo.ServerInfo.ServerCredentials
        cred.Password = New UserPassword(serverPassword)
        Instance.LocalDbInfo.ServerInfo.ServerCredentials = cred
        localConnectionStringOverride = useString
    End Sub


    Public Shared Function GetLocalConnectionString(ByVal fileName As DbName, ByVal password As IUserPassword, ByVal allowWrite As Boolean) As String
        Return DatabaseHelper.DbFactory.GetLocalConnectionString(fileName, password, allowWrite)
    End Function

    Public Function GetLocalConnectionString(ByVal allowWrite As Boolean) As String Implements IDbConnectionInfoProvider.GetLocalConnectionString
        Return GetLocalConnectionStringStatic(allowWrite)
    End Function

    ''' <summary>
    ''' The override comes first. Without it, a string is built only when DatabaseHelper is
    ''' initialized and settings name a database, and "" is returned otherwise. The cached
    ''' lastConnectionInfo is reused while it has a LocalDb and the settings report no change.
    ''' </summary>
    Public Shared Function GetLocalConnectionStringStatic(ByVal allowWrite As Boolean) As String
        If Not String.IsNullOrEmpty(localConnectionStringOverride) Then Return localConnectionStringOverride
        If DatabaseHelper.IsInitialized Then
            Dim connectionInfo As ConnectionInfo
            If lastConnectionInfo.LocalDb IsNot Nothing AndAlso Not Settings.HasChanged(lastConnectionInfo) Then
                connectionInfo = lastConnectionInfo
            Else
                connectionInfo = Settings.GetLocalDatabase()
            End If
            If Not String.IsNullOrEmpty(connectionInfo.DbName.Name) Then
                Return GetLocalConnectionString(connectionInfo.DbName, Settings.ServerPassword, allowWrite)
            End If
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Set only by IsConnection() after a successful check whose info carried a LocalDb.
    ''' </summary>
    Private Shared lastConnectionInfo As ConnectionInfo
    ''' <summary>
    ''' Fast path: a cached connection whose settings are unchanged counts as available without
    ''' touching the database. Otherwise the settings' database is checked without notification, and
    ''' the info is cached on success.
    ''' </summary>
    Public Shared Function IsConnection() As Boolean
        If lastConnectionInfo.LocalDb IsNot Nothing AndAlso Not Settings.HasChanged(lastConnectionInfo) Then
            Return True
        End If
        Dim connectionInfo = Settings.GetLocalDatabase()
        Dim result As Boolean = IsConnection(False, connectionInfo.DbName)
        If result Then
            If connectionInfo.LocalDb IsNot Nothing Then
                lastConnectionInfo = connectionInfo
            End If
        End If
        Return result
    End Function

    Private Shared cachedFactory As IDbLoaderFactory

    ''' <summary>
    ''' Built once, for RootDatabaseFolder, creating that folder when missing. Refresh updates the
    ''' DirectoryInfo after Create. Later calls return the same factory.
    ''' </summary>
    Public Shared ReadOnly Property DbLoaderFactory As IDbLoaderFactory
        Get
            If cachedFactory Is Nothing Then
                Dim dirInfo = New DirectoryInfo(BizUtils.RootDatabaseFolder)
                If Not dirInfo.Exists Then
                    dirInfo.Create()
                    dirInfo.Refresh()
                End If
                cachedFactory = DatabaseHelperInstance.GetFactory(dirInfo.FullName)
            End If
            Return cachedFactory

        End Get
    End Property


    ''' <summary>
    ''' When the loader factory gives no path but the name is set, it falls back to
    ''' RootDatabaseFolder plus the name. It creates an empty zero-byte file there if none exists,
    ''' e.g. name "Main" gives RootDatabaseFolder\Main.
    ''' </summary>
    Public Shared Function DbPath(ByVal name As DbName) As String

        Dim result = DbLoaderFactory.GetDbPath(name)
        If String.IsNullOrEmpty(result) AndAlso Not String.IsNullOrEmpty(name.Name) Then
            result = Path.Combine(BizUtils.RootDatabaseFolder, name.Name)
            If Not File.Exists(result) Then
                File.WriteAllBytes(result, New Byte(-1) {})
            End If
        End If
        Return result
    End Function


    ''' <summary>
    ''' False at once when settings hold no local database name or the name is blank.
    ''' </summary>
    Public Shared Function IsConnection(ByVal notifyUnavailability As Boolean) As Boolean
        If Not Settings.HasLocalDbName Then Return False
        Dim localDB = Settings.GetLocalDatabase().DbName

        If String.IsNullOrWhiteSpace(localDB.Name) Then Return False


        Return IsConnection(notifyUnavailability, localDB)
    End Function

    Private Shared Function IsConnection(ByVal notifyUnavailability As Boolean, ByVal localDB As DbName) As Boolean
        Dim version As Integer = 0

        ' A locked helper counts as connected with no further check.
        If DatabaseHelper.IsLocked Then
            Return True
        End If
        If Not DbLoaderFactory.Exists(localDB) Then
            Return False
        End If

        Dim pass = Instance.LocalDbInfo.ServerInfo.ServerCredentials.Password
        ' The version check is skipped when no password is stored, leaving version at 0.
        If Not String.IsNullOrEmpty(pass.Encoded) AndAlso CheckClientDatabaseVersion(GetLocalConnectionString(localDB, pass, False), version) Then


            Return True
        End If
        ' Even when the check returned False, a version it wrote that is at least
        ' CurrentDatabaseVersion counts as available.
        If version >= CurrentDatabaseVersion Then
            Return True
        Else
            If notifyUnavailability Then
                Dim how As String
                ' The logged reason is picked in order: missing database, then missing password,
                ' then version. Example: version 57 logs "current version of db '...' is '57', but
                ' '59' required".
                If Not DbLoaderFactory.Exists(Settings.GetLocalDatabase().DbName) Then
                    how = "Database does not exists/not specified"
                ElseIf [String].IsNullOrEmpty(pass.Encoded) Then
                    how = "Password has not been entered"
                Else
                    how = String.Format("current version of db '{0}' is '{1}', but '{2}' required", Settings.GetLocalDatabase(), version, CurrentDatabaseVersion)
                End If


                LogService.LogInformation("Local connection unavailable: " + how)
            End If

            Return False

        End If
    End Function

    ''' <summary>
    ''' Returns only the result of CheckClientDatabaseVersion, without comparing the version against
    ''' CurrentDatabaseVersion.
    ''' </summary>
    Public Shared Function IsConnection(ByVal dbName As DbName, ByVal password As UserPassword) As Boolean
        Dim cnstr = ConnectionManager.GetLocalConnectionString(dbName, password, False)
        Dim cversion As Integer = 0

        If CheckClientDatabaseVersion(cnstr, cversion) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' The server info whose credentials the server accepted in AskSyncCredentialsForm: while it is the session's, the
    ''' synchronization uses it although the local user row holds another password.
    ''' </summary>
    Public Shared Property AcceptedServerInfo As ServerDbInfo

    Public Shared Function GetLocalDatabaseSettings() As LocalDbInfo
        Return GetLocalDatabaseSettings(False)
    End Function
    ''' <summary>
    ''' Uses the database, user name and server password from settings, and never throws on error.
    ''' </summary>
    Public Shared Function GetLocalDatabaseSettings(ByVal modeNewDatabase As Boolean) As LocalDbInfo
        Return GetLocalDatabaseSettings(Settings.GetLocalDatabase().DbName, Settings.ServerUserName, Settings.ServerPassword, False, modeNewDatabase)
    End Function


    ''' <summary>
    ''' Returns Nothing when no connection string can be built, or when the stored info has no
    ''' ServerInfo or an empty ServerDbId.
    ''' </summary>
    Public Shared Function GetLocalDatabaseSettings(ByVal dbFileName As DbName, ByVal userName As String, ByVal password As IUserPassword, ByVal throwError As Boolean, ByVal modeNewDatabase As Boolean) As LocalDbInfo
        Dim connectionString As String = GetLocalConnectionString(dbFileName, password, False)

        If String.IsNullOrEmpty(connectionString) Then
            Return Nothing
        End If
        Dim encodedPass = password.Encoded
        Dim dbInfo = DatabaseHelper.GetDbuid(connectionString, userName, password, throwError, modeNewDatabase)

        If (dbInfo.ServerInfo Is Nothing) OrElse dbInfo.ServerInfo.ServerDbId = Guid.Empty Then
            Return Nothing
        End If

        Return dbInfo
    End Function

    ''' <summary>
    ''' Stores the ServerInfo in the database opened for writing with the client credentials'
    ''' password.
    ''' </summary>
    Public Shared Sub InsertLocalDatabaseSettings(ByVal localSettings As LocalDbInfo)
        DatabaseHelper.InsertDbuid(GetLocalConnectionString(localSettings.DbName, localSettings.ClientCredentials.Password, True), localSettings.ServerInfo)
    End Sub



    ''' <summary>
    ''' Installs the profile decoder and drops the data-layer cache. It then writes this instance's
    ''' ServerInfo into the settings' local database and persists it. Last, the business and
    ''' data-layer caches are cleared so nothing stale survives the change.
    ''' </summary>
    Public Sub UpdateDatabaseHelper()
        DatabaseHelper.DeserializeCustomProfileAccessLevel = AddressOf DeserializeCustomProfileAccessLevel
        DatabaseHelper.DropCache()
        Dim localDatabase = Settings.GetLocalDatabase().LocalDb
        localDatabase.ServerDbInfo = Me.LocalDbInfo.ServerInfo
        localDatabase.UpdateAndPersist()
        ClearCacheObjects()
    End Sub

    ''' <summary>
    ''' Any mode other than None forces the extension info to be recreated.
    ''' </summary>
    Public Shared Sub EnsureBusinessSnapshots(ByVal mode As RefreshMode)
        Dim changeDetector As New ConfigChangeDetector
        changeDetector.ForceCreateExtensionInfo = mode <> RefreshMode.None
        changeDetector.RecreateAsNecessary()
    End Sub


    Public Shared Sub UpdateUserAccountIdContactIdLists()
        DatabaseHelper.UpdateUserAccountIdContactIdLists()

    End Sub

    ''' <summary>
    ''' Clears the business-layer GlobalCache and the data-layer cache together.
    ''' </summary>
    Public Shared Sub ClearCacheObjects()
        GlobalCache.ClearCache()

        DatabaseHelper.ResetCache()

    End Sub

    Public Shared Sub UpdateObjectsOwner()
        DatabaseHelper.UpdateObjectsOwner()
    End Sub


    ''' <summary>
    ''' Needs a Sql2008 factory and CustomFieldsMode above 1. For example, mode 2 makes both this
    ''' and CustomFieldsExplicit True, while mode 1 makes only CustomFieldsExplicit True. Any
    ''' exception while reading reports False.
    ''' </summary>
    Public Shared ReadOnly Property CustomFieldsNative As Boolean
        Get
            Try
                Return (DbFactory.DbFactoryType = DbFactoryType.Sql2008 AndAlso Instance.LocalDbInfo.ServerInfo.CustomFieldsMode > 1)
            Catch
                Return False
            End Try
        End Get
    End Property

    ''' <summary>
    ''' True for any CustomFieldsMode above 0; any exception while reading reports False.
    ''' </summary>
    Public Shared ReadOnly Property CustomFieldsExplicit As Boolean
        Get
            Try
                Return (Instance.LocalDbInfo.ServerInfo.CustomFieldsMode > 0)
            Catch
                Return False
            End Try
        End Get
    End Property



    Private _localDbInfo As LocalDbInfo

    ''' <summary>
    ''' Created lazily, so setting Nothing makes the next read produce a fresh empty LocalDbInfo.
    ''' </summary>
    Public Property LocalDbInfo As LocalDbInfo
        Get
            If _localDbInfo Is Nothing Then
                _localDbInfo = New LocalDbInfo()
            End If
            Return _localDbInfo
        End Get
        Set(ByVal value As WellaBex.LocalDbInfo)
            _localDbInfo = value
        End Set
    End Property

#Region "UserInfoProvider"
    ''' <summary>
    ''' The getter goes through the interface implementation and the setter writes into
    ''' LocalDbInfo.ServerInfo, so both read and change the same stored value.
    ''' </summary>
    Public Shared Property UserId As Guid
        Get
            Return Instance.IDbConnectionInfoProvider_UserId
        End Get
        Set(ByVal Value As Guid)
            Instance.LocalDbInfo.ServerInfo.UserId = Value
        End Set
    End Property

    ''' <summary>
    ''' Private implementation that the data layer reaches through IDbConnectionInfoProvider; it
    ''' reads the same value as the shared UserId.
    ''' </summary>
    Private ReadOnly Property IDbConnectionInfoProvider_UserId As Guid Implements IDbConnectionInfoProvider.UserId
        Get
            Return LocalDbInfo.ServerInfo.UserId
        End Get
    End Property

#End Region
End Class
