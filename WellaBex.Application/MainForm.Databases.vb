' Handles two jobs of the main form: a background bulk import of items from a table into the
' database, and opening, creating and upgrading local databases through login dialogs. The import
' worker first resolves each row's separator-delimited group path into the item-group tree,
' creating missing groups. It then creates or updates items matched by item number, and the
' completion handler reports the error or opens the items manager. Opening a local database goes
' through the connection check, then the version check (which may run upgrade scripts), then the
' step that stores the database in settings and rebuilds the database helper. Dialogs kept in
' fields are closed and cleared through DisposeForm before being replaced.
Imports GCF
Imports System.IO
Imports Janus.Data
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports WellaBex.BusinessLayer
Imports Settings = WellaBex.BusinessLayer.Settings
Imports WellaBex.BusinessLayer.Services
Imports WellaBex.CommonData
Imports WellaBex.Excel.Reporting
Imports WellaBex.Integration.OutlookSync
Imports WellaBex.LocalDb
Imports WellaBex.DataLayer
Imports WellaBex.Wcf.Interface
Imports WellaBex.WinControls.DevExpress.ExceptionHandling

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form
    Implements IContentControl, INotificationService

#Region "Properties"

#End Region

    ''' <summary>
    ''' Expects e.Argument to be an Object array whose item 0 is the imported DataTable and item 1
    ''' is the group-path separator. It makes two passes over the rows: the first maps each row's
    ''' group path to the id of its deepest group, and the second creates or updates the items.
    ''' </summary>
    Private Sub saveItemsResultsWorker_DoWork(sender As Object, e As DoWorkEventArgs) _
        Handles saveItemsResultsWorker.DoWork
        Try
            Dim result() As Object = DirectCast(e.Argument, Object())

            Dim dt As DataTable = DirectCast(result(0), DataTable)
            Dim separator As String = CStr(result(1))

            ' A null table returns without error, so the completed handler still opens the items
            ' manager as it does on success.
            If dt Is Nothing Then
                Return
            End If

            ' This column carries each row's resolved group id from the first pass to the second.
            ' The incoming table must not already have a GroupId column, because
            ' DataColumnCollection.Add throws on a duplicate name.
            dt.Columns.Add("GroupId", GetType(Guid))
            ' The lock is held across both passes and all saves, so every load and save here runs
            ' on one open connection.
            Using ConnectionManager.DatabaseHelperInstance.LockOpenConnection()
                ' Guid.Empty stands for the root. A row with an empty Group cell keeps Guid.Empty
                ' as its group id.
                Dim defaultGroup As Guid = Guid.Empty

                'creating item groups
                Dim existGroups As ItemGroups = ItemGroups.GetItemGroupsChild(defaultGroup)

                For Each row As DataRow In dt.Rows
                    Dim parentGroupId As Guid = defaultGroup
                    ' Each character of the separator splits on its own, and empty pieces are
                    ' dropped. With separator "/", the text "Tools / Hand//Saws" gives "Tools ", "
                    ' Hand" and "Saws", which are trimmed below.
                    Dim groupNames() As String = row("Group") _
                        .ToString().Split(separator.ToCharArray(), StringSplitOptions.RemoveEmptyEntries)

                    ' Once one level is missing, every deeper level is created without searching,
                    ' because a freshly added group has no children to match.
                    Dim isNew As Boolean = False
                    Dim currentGroupCollection As ItemGroups = existGroups
                    For Each groupName As String In groupNames
                        Dim tempGroupName As String = groupName.Trim()

                        ' Group names are cut to 256 characters before matching, so a longer name
                        ' matches an existing group that has the same first 256 characters.
                        If tempGroupName.Length > 256 Then
                            tempGroupName = tempGroupName.Substring(0, 256)
                        End If

                        If isNew Then
                            'creating new group
                            Dim newGroup As ItemGroup = currentGroupCollection.AddNew()
                            newGroup.Group = tempGroupName
                            newGroup.ParentGroupId = parentGroupId
                            ' The new group's id becomes the parent for the next path level, so it
                            ' is read right after AddNew, before anything is saved.
                            parentGroupId = newGroup.ItemGroupId
                            currentGroupCollection = newGroup.ChildGroups
                        Else
                            'check exist group
                            Dim exist As Boolean = False
                            Dim existGroup As ItemGroup = Nothing

                            ' Matching ignores case, and the first match wins. Groups created for
                            ' earlier rows sit in the same collections, so a later row with the
                            ' same path reuses them instead of creating duplicates.
                            For Each group As ItemGroup In currentGroupCollection
                                If group.Group.ToLower() = tempGroupName.ToLower() Then
                                    existGroup = group
                                    exist = True
                                    Exit For
                                End If
                            Next

                            If exist Then
                                parentGroupId = existGroup.ItemGroupId
                                currentGroupCollection = existGroup.ChildGroups
                            Else
                                'creating new group
                                isNew = True

                                Dim newGroup As ItemGroup = currentGroupCollection.AddNew()
                                newGroup.Group = tempGroupName
                                newGroup.ParentGroupId = parentGroupId
                                parentGroupId = newGroup.ItemGroupId
                                currentGroupCollection = newGroup.ChildGroups
                            End If
                        End If
                    Next
                    ' Only the deepest group of the path is stored. For "Tools/Hand/Saws" that is
                    ' the id of "Saws".
                    row("GroupId") = parentGroupId
                Next

                ' The whole group tree is saved once, after every row has been resolved.
                existGroups.Save()

                Dim existItems As Items = Items.GetAllItems()

                ' Keys are trimmed item numbers, compared case-insensitively under the current
                ' culture. If two stored items share a number, the later one in the list wins, and
                ' items without a number can never be matched.
                Dim existItemsDictionary As New Dictionary(Of String, Item) _
                    (StringComparer.CurrentCultureIgnoreCase)
                For Each existingItem As Item In existItems
                    If Not String.IsNullOrEmpty(existingItem.Number) Then
                        existItemsDictionary.Item(existingItem.Number.Trim()) = existingItem
                    End If
                Next

                Dim itemPrices As New Dictionary(Of DataColumn, Guid)
                If Item.SupportsPriceLevels Then
                    ' For each price level, a column named "Price_" plus the level name is
                    ' preferred, and the bare level name is the fallback. For a level "Retail",
                    ' the code uses "Price_Retail" if that column exists, otherwise "Retail". If
                    ' two levels resolve to the same column, the first keeps it.
                    For Each priceLevel As NamedObject In GlobalCache.Instance.GetNamedObjects(ObjectTypeId.PriceLevelId)
                        Dim columnName As String = String.Concat("Price_", priceLevel.Name)
                        If Not dt.Columns.Contains(columnName) Then
                            columnName = priceLevel.Name
                        End If
                        If dt.Columns.Contains(columnName) Then
                            Dim column As DataColumn = dt.Columns(columnName)
                            If Not itemPrices.ContainsKey(column) Then itemPrices.Add(column, priceLevel.ID)
                        End If
                    Next
                End If

                For Each dr As DataRow In dt.Rows
                    ' Rows are matched on the trimmed "Item #" value. An unmatched number creates
                    ' a new item.
                    Dim itemNumber As String = dr("Item #").ToString().Trim()
                    Dim itm As Item
                    If existItemsDictionary.ContainsKey(itemNumber) Then
                        itm = existItemsDictionary(itemNumber)
                    Else
                        itm = Item.NewItem()
                        itm.Number = itemNumber
                    End If

                    ' Empty cells, including DBNull (whose ToString is empty), leave the item's
                    ' current text unchanged.
                    Dim tmpString As String = dr("Name").ToString()
                    If Not String.IsNullOrEmpty(tmpString) Then
                        itm.Name = tmpString
                    End If

                    tmpString = dr("Description").ToString()
                    If Not String.IsNullOrEmpty(tmpString) Then
                        itm.Description = tmpString
                    End If

                    tmpString = dr("Unit of Measure").ToString()
                    If Not String.IsNullOrEmpty(tmpString) Then
                        itm.UofM = tmpString
                    End If

                    tmpString = dr("Unit Qty Mode").ToString()
                    ' The cell text is compared with each mode's display text, ignoring case.
                    ' Unknown text leaves the mode unchanged. The mode is set before Unit Qty
                    ' because the new-item default below depends on it.
                    If Not String.IsNullOrWhiteSpace(tmpString) Then
                        ' find mode id
                        For Each mode As KeyValuePair(Of UnitQtyMode, String) In Item.ListAllUnitQtyModes()
                            If String.Equals(tmpString, mode.Value, StringComparison.OrdinalIgnoreCase) Then
                                itm.UnitQtyModeID = mode.Key
                                Exit For
                            End If
                        Next
                    End If

                    Dim tmpDecimal As Decimal?

                    'control max size string
                    If itm.Number.Length > 64 Then
                        ' These limits (number 64, name 256, description 512, unit of measure 32)
                        ' apply to existing items as well as new ones.
                        itm.Number = itm.Number.Substring(0, 64)
                    End If

                    If itm.Name.Length > 256 Then
                        itm.Name = itm.Name.Substring(0, 256)
                    End If

                    If itm.Description.Length > 512 Then
                        itm.Description = itm.Description.Substring(0, 512)
                    End If

                    If itm.UofM.Length > 32 Then
                        itm.UofM = itm.UofM.Substring(0, 32)
                    End If

                    tmpDecimal = BizUtils.ParseInputDecimal(dr("Unit Qty"))
                    ' A zero, negative or unparseable quantity keeps the existing value. Only
                    ' a new item gets a default: 1 in UseTime mode, otherwise 0.
                    If tmpDecimal.HasValue AndAlso tmpDecimal.Value > 0 Then
                        itm.UnitQty = Convert.ToSingle(tmpDecimal.Value)
                    ElseIf itm.IsNew Then
                        'default value for new item if UnitQty invalid 
                        If itm.UnitQtyModeID = UnitQtyMode.UseTime Then
                            'default value for the unit-quantity mode (UseTime), whose unit is at least 1 (see Item.UnitQtyModeID)
                            itm.UnitQty = 1
                        Else
                            itm.UnitQty = 0
                        End If
                    End If

                    ' Cost, Price, Weight and Commission Rate accept zero and negative values.
                    ' Only unparseable input keeps the current value, and a new item gets 0 in
                    ' that case.
                    tmpDecimal = BizUtils.ParseInputDecimal(dr("Cost"))
                    If tmpDecimal.HasValue Then
                        itm.Cost = tmpDecimal.Value
                    ElseIf itm.IsNew Then
                        itm.Cost = 0
                    End If

                    tmpDecimal = BizUtils.ParseInputDecimal(dr("Price"))
                    If tmpDecimal.HasValue Then
                        itm.Price = tmpDecimal.Value
                    ElseIf itm.IsNew Then
                        itm.Price = 0
                    End If

                    tmpDecimal = BizUtils.ParseInputDecimal(dr("Weight"))
                    If tmpDecimal.HasValue Then
                        itm.Weight = Convert.ToSingle(tmpDecimal.Value)
                    ElseIf itm.IsNew Then
                        itm.Weight = 0
                    End If

                    ' Commission Rate is parsed with the Percent input style, unlike the other
                    ' numeric columns.
                    tmpDecimal = BizUtils.ParseInputDecimal(dr("Commission Rate"), ExpectedInputStyles.Percent)
                    If tmpDecimal.HasValue Then
                        itm.CommissionRate = Convert.ToSingle(tmpDecimal.Value)
                    ElseIf itm.IsNew Then
                        itm.CommissionRate = 0
                    End If

                    ' The row's group replaces the item's group only when one was resolved. An
                    ' existing item keeps its old group when the row's Group cell is empty.
                    Dim tmp As Guid = DirectCast(dr("GroupId"), Guid)
                    If tmp <> Guid.Empty Then
                        itm.GroupId = tmp
                    End If
                    ' An item that still has no group is skipped here, before NonTaxable, prices
                    ' and SaveObject, so a new item from a row with an empty Group cell is never
                    ' saved.
                    If itm.GroupId = Guid.Empty Then
                        Continue For
                    End If
                    'Not tax
                    Try
                        ' A Boolean cell is copied as is. Any other value is converted to an
                        ' integer, and only a nonzero value sets the flag, so 0 does not clear an
                        ' existing flag. Conversion failures are swallowed and leave the flag
                        ' unchanged.
                        If Not dr.IsNull("NonTaxable") Then
                            Dim value As Object = dr("NonTaxable")
                            If TypeOf value Is Boolean Then
                                itm.NotTax = CBool(value)
                            Else
                                If Convert.ToInt32(value) Then
                                    itm.NotTax = True
                                End If
                            End If
                        End If
                    Catch
                    End Try

                    ' Each mapped price-level column is applied on its own. Null cells are
                    ' skipped, and parse or SetPrice failures affect only that one cell.
                    For Each kvp As KeyValuePair(Of DataColumn, Guid) In itemPrices
                        If dr.IsNull(kvp.Key) Then Continue For
                        Try
                            tmpDecimal = BizUtils.ParseInputDecimal(dr.Item(kvp.Key))
                            If tmpDecimal.HasValue Then
                                itm.SetPrice(kvp.Value, tmpDecimal.Value)
                            End If
                        Catch ex As Exception
                            ' do nothing
                        End Try
                    Next
                    itm.SaveObject()
                Next

                ' The item collection is saved once after every row has had SaveObject called.
                existItems.Save()
            End Using

        Catch ex As Exception
            ' Rethrowing after logging lets the BackgroundWorker pass the exception to
            ' RunWorkerCompleted through e.Error.
            LogService.Log(ex, Nothing)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. It always removes the wait indicator and the busy cursor, then either
    ''' opens the items manager at its saved size or shows the import error.
    ''' </summary>
    Private Sub saveItemsResultsWorker_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) _
        Handles saveItemsResultsWorker.RunWorkerCompleted
        ActionHelper.CloseWait()
        Me.Cursor = Cursors.Default

        If e.Error Is Nothing Then
            Using manageGroupsForm As New ManageItemsForm()
                manageGroupsForm.Size = My.Settings.ManageProductsSize
                manageGroupsForm.ShowDialog(Me)
            End Using
        Else
            WellaBexApp.ShowEx(e.Error)
        End If
    End Sub

    Private WithEvents loginForm As ServerDatabaseForm

    ''' <summary>
    ''' The reference is passed ByRef so that the caller's field itself is cleared. Close is called
    ''' only on a form that is not yet disposed.
    ''' </summary>
    Private Overloads Shared Sub DisposeForm(Of T As Form)(ByRef value As T)
        If value IsNot Nothing Then
            If Not value.IsDisposed Then
                value.Close()
            End If
            value = Nothing
        End If
    End Sub

    Private WithEvents openLocalDbDialogForm As OpenLocalDatabaseDialog

    ''' <summary>
    ''' Continues the flow that the parameterless OpenLocalDatabase starts. It acts only when the
    ''' dialog ended with OK and the chosen database exists, then closes the current database and
    ''' shows a login form preset to that database, with the overwrite prompt turned off.
    ''' </summary>
    Private Sub openLocalDbDialogForm_FormClosed() Handles openLocalDbDialogForm.FormClosed
        Dim dbName As DbName = openLocalDbDialogForm.SelectedDb
        If (openLocalDbDialogForm.DialogResult <> DialogResult.OK) OrElse (Not WellaBexApp.DbLoaderFactory.Exists(dbName)) Then
            Return
        End If
        DisposeForm(loginForm)

        CloseDatabase()
        loginForm = New ServerDatabaseForm()
        loginForm.Text &= " (Open Database)"
        loginForm.LoginControl._askOverwrite = False
        loginForm.LoginControl.Init(dbName)
        WellaBexApp.CenterFormTo(loginForm, Me)
        loginForm.Show(Me)
    End Sub

    ''' <summary>
    ''' Closes any open database dialogs, then shows the picker modelessly. The rest of the flow
    ''' runs in the picker's FormClosed handler.
    ''' </summary>
    Private Sub OpenLocalDatabase()
        DisposeForm(loginLocalDbForm)
        DisposeForm(loginForm)
        DisposeForm(openLocalDbDialogForm)

        openLocalDbDialogForm = New OpenLocalDatabaseDialog()
        WellaBexApp.CenterFormTo(openLocalDbDialogForm, Me)
        openLocalDbDialogForm.Show(Me)
    End Sub

    ''' <summary>
    ''' Throws when the database does not exist. The database and password are written to settings
    ''' and saved before the database helper is rebuilt. Synchronization on open and the view
    ''' refresh follow, in that order.
    ''' </summary>
    Private Sub OpenLocalDatabase(fileName As DbName, password As UserPassword, makeView As Boolean)
        If Not ConnectionManager.DbLoaderFactory.Exists(fileName) Then
            Throw New ArgumentNullException("fileName")
        End If

        Settings.SetLocalDatabase(fileName)
        Settings.ServerPassword = password
        Settings.Save()
        ConnectionManager.Instance.UpdateDatabaseHelper()
        If Settings.SyncOnOpen Then
            Synchronize(ClaritySyncMode.Normal, False)
        End If

        If makeView Then
            ViewLocalDB(False)
        End If
    End Sub

    ''' <summary>
    ''' Returns False when the connection cannot be made or the version check rejects the database.
    ''' It returns True only after the database has been opened and shown.
    ''' </summary>
    Friend Function OpenLocalDbWithCheckPassword(file As DbName, password As UserPassword, rerunDbScripts As Integer) As Boolean
        Dim retr As Boolean = False
        If ConnectionManager.IsConnection(file, password) Then
            If CheckVersionAndUpdateLocalDatabase(file, password, False, rerunDbScripts) Then
                OpenLocalDatabase(file, password, True)
                Return True
            End If
        Else
            Return False
        End If
        Return retr
    End Function

    ''' <summary>
    ''' Returns True when the database can be used. That is the case when it is compatible and no
    ''' rerun is asked for, when it was upgraded, or when its version is newer than the
    ''' application's. Versions 15 to 20 and anything else unknown produce a message and return
    ''' False. rerunScripts moves the upgrade start point back: at version 30 with rerunScripts 2,
    ''' conversion starts from 28 and reruns the scripts for 29 and 30 onward.
    ''' </summary>
    Private Function CheckVersionAndUpdateLocalDatabase(file As DbName, password As UserPassword, isTeam As Boolean, _
        rerunScripts As Integer) As Boolean

        Dim connStr As String = ConnectionManager.GetLocalConnectionString(file, password, False)
        Dim currentVersion As Integer = 0
        Dim compatible As Boolean = ConnectionManager.CheckClientDatabaseVersion(connStr, currentVersion)

        Dim currentVersionMinusRerunScripts As Integer = currentVersion - rerunScripts
        If compatible AndAlso rerunScripts = 0 Then
            Return True
        End If

        If currentVersion >= 15 And currentVersion <= 20 Then
            WellaBexApp.Show("This is old version of local Clarity database." + Environment.NewLine + _
                    " Please reinitialize the client local database.",
                    WellaBexApp.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        ElseIf currentVersionMinusRerunScripts >= 21 And currentVersionMinusRerunScripts <= ConnectionManager.CurrentDatabaseVersion Then
            Dim isupdate As Boolean
            If currentVersion = ConnectionManager.CurrentDatabaseVersion Then
                isupdate = True
            Else
                isupdate = True
            End If
            If isupdate Then
                ' The form is disabled while the scripts run. Finally re-enables it even when
                ' conversion throws, and the exception still reaches the caller.
                Enabled = False
                Try
                    ConvertLocalDatabase(file, FindForm(), currentVersionMinusRerunScripts, password)
                Finally
                    Enabled = True
                End Try
                Return True
            Else
                Try
                    CloseDatabase()
                Catch ex As Exception
                End Try
            End If
        Else
            ' A database newer than the application's version is accepted without changes.
            If currentVersion > ConnectionManager.CurrentDatabaseVersion Then
                Return True
            Else
                WellaBexApp.Show("Bad format of the local database.", WellaBexApp.MessageCaption, MessageBoxButtons.OK, _
                    MessageBoxIcon.Exclamation)
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Appends the scripts returned for the name "upgrade_N". Versions 19 and 20 add nothing.
    ''' </summary>
    Public Shared Sub CollectScriptForVersion(scripts As IList(Of String), version As Integer)
        If version <> 19 AndAlso version <> 20 Then
            For Each script As String In CollectScriptsFromFileName([String].Format("upgrade_{0}", version))
                scripts.Add(script)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Replaces %ASMPATH% with the application's Scripts\SqlDlls folder, with trailing separators
    ''' removed and single quotes doubled so the path fits in a SQL string literal. For example,
    ''' O'Brien becomes O''Brien. The text is then split into batches, and each batch is trimmed;
    ''' empty batches are dropped.
    ''' </summary>
    Friend Shared Function SplitScripts(script As String) As IEnumerable(Of String)
        Dim replacedFilePath As String
        If script.Contains("%ASMPATH%") Then
            replacedFilePath = script.Replace("%ASMPATH%",
                                              Path.Combine(AppDomain.CurrentDomain.BaseDirectory,
                                                           Path.Combine("Scripts", "SqlDlls")).TrimEnd(
                                                               Path.DirectorySeparatorChar,
                                                               Path.AltDirectorySeparatorChar).Replace("'", "''"))
        Else
            replacedFilePath = script
        End If
        Return regex_split_scripts.Split(replacedFilePath).Select(Function(s) s.Trim()).Where(
            Function(s) Not [String].IsNullOrEmpty(s))
    End Function

    ''' <summary>
    ''' Builds one ordered list of scripts: the base script, upgrades for versions 16 up to the
    ''' current version, the fix script, optional seed values, and, in single-version mode, a
    ''' default user row. It creates the database under the cross-thread lock. On failure it shows
    ''' the mapped well-known message when one exists, otherwise the raw exception, and returns
    ''' False.
    ''' </summary>
    Friend Shared Function CreateLocalDatabase(db As DbName, password As IUserPassword, createValues As Boolean,
        checkExist As Boolean) As Boolean
        Dim scripts As New List(Of String)()

        scripts.AddRange(CollectScriptsFromFileName("script"))
        For version As Integer = 16 To ConnectionManager.CurrentDatabaseVersion
            CollectScriptForVersion(scripts, version)
        Next

        scripts.AddRange(CollectScriptsFromFileName("script_fix"))
        If createValues Then
            scripts.AddRange(CollectScriptsFromFileName("values"))
        End If
        If WellaBexApp.IsSingleVersion Then
            ' The password column receives the encoded form that UserPassword produces, not plain
            ' text.
            scripts.Add(
                "INSERT INTO [Users] ([UserId],[UserName],[Password],[FirstName],[LastEditDate],[CreationDate]) VALUES('00000000-0000-0000-0000-0000000000ad','admin','" & New UserPassword("admin").Encoded & "','admin', '1/1/1900','1/1/1900')"
                )
        End If

        Using ConnectionManager.DatabaseHelperInstance.LockCrossThreads()
            Try
                ConnectionManager.CreateDb(db, password, scripts)
            Catch ex As Exception
                Dim exceptionMessage As Exception = ConnectionManager.DatabaseHelperInstance _
                    .DbExceptionHandler.GetWellKnownExceptionMessage(ex)
                If exceptionMessage IsNot Nothing Then
                    WellaBexApp.ShowEx(exceptionMessage)
                Else
                    WellaBexApp.ShowEx(ex)
                End If
                Return False
            End Try
        End Using

        Return True
    End Function

    Friend Sub CreateLocalDatabase()
        LoginToLocalDB(False)
    End Sub

    ''' <summary>
    ''' Runs the upgrade scripts for every version after the given one, as a single package. Going
    ''' from 45 to a current version of 50 runs the scripts for 46 through 50. Crossing from 47 or
    ''' below to 48 or above also updates the server user and rebuilds the accounts snapshot.
    ''' </summary>
    Private Shared Sub ConvertLocalDatabase(dbName As DbName, parentForm As Form, version As Integer, password As UserPassword)
        Dim res As StreamReader = Nothing
        Dim scripts As New List(Of String)()

        For i As Integer = version + 1 To ConnectionManager.CurrentDatabaseVersion
            CollectScriptForVersion(scripts, i)
        Next
        ConnectionManager.RunSqlPackage(dbName, password, scripts)
        If version <= 47 AndAlso ConnectionManager.CurrentDatabaseVersion >= 48 Then
            Settings.UpdateServerUser()
            Dim mask As New ObjectTypeMask()
            mask.Accounts = True
            SnapshotHelperBase(Of AccountsSnapshotHelper).Recreate(mask)
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when no existing database is chosen and the factory cannot create a new one.
    ''' In open mode it prefers the database saved in settings and stops at the first match. Until
    ''' then, it keeps the database with the latest access time.
    ''' </summary>
    Private Function InitializeServerDatabaseForm(modeOpen As Boolean) As ServerDatabaseForm
        Dim loginForm As ServerDatabaseForm
        Dim factory As IDbLoaderFactory = ConnectionManager.DatabaseHelperInstance _
            .GetFactory(BizUtils.RootDatabaseFolder)

        Dim db As New DbName()
        If modeOpen Then
            Dim startUserDatabase As String = Nothing
            Dim startConnectionInfo As ConnectionInfo = Settings.GetLocalDatabase()
            Dim startDbName As DbName = startConnectionInfo.DbName
            Dim lastAccessUtc As DateTime = DateTime.MinValue

            For Each currentDbName As DbName In factory.GetDbNames()
                If WellaBexApp.DbLoaderFactory.IsSame(startDbName, currentDbName) Then
                    db = currentDbName
                    Exit For
                End If
                Dim accessTime As DateTime? = currentDbName.LastAccessUtc
                ' Databases with no recorded access time are never picked by the recency rule.
                If accessTime IsNot Nothing AndAlso accessTime > lastAccessUtc Then
                    lastAccessUtc = CDate(accessTime)
                    db = currentDbName
                End If
            Next
        End If

        If (Not WellaBexApp.DbLoaderFactory.Exists(db)) AndAlso Not factory.CanCreateNewDatabase Then
            Return Nothing
        End If

        loginForm = New ServerDatabaseForm()
        ' For an existing database, saved local settings are loaded from its file when possible,
        ' and focus goes to the user name. Otherwise the server section is expanded so a new
        ' database can be named.
        If WellaBexApp.DbLoaderFactory.Exists(db) Then
            Dim fileName As String = ConnectionManager.DbPath(db)
            If Not [String].IsNullOrEmpty(fileName) Then
                Dim localDB As LocalDatabase = LocalDatabase.Load(fileName)
                If localDB IsNot Nothing Then
                    loginForm.SetLocalDatabase(localDB)
                End If
            End If

            loginForm.LocalDatabase = db
            loginForm.LoginControl.SetFocus(LoginControl.FocusMode.Username)
        Else
            loginForm.LoginControl.ExpandServer()
            loginForm.LoginControl.txtLocalDatabaseName.Focus()
        End If

        loginForm.modeOpen = modeOpen
        Return loginForm
    End Function

    ''' <summary>
    ''' Exceptions from both disposal steps are swallowed so that disposal always runs to the end.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            Try
                components.Dispose()
            Catch ex As Exception
            End Try
        End If
        Try
            MyBase.Dispose(disposing)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing when no local database is current. The dialog is prefilled from stored
    ''' settings, opens in server-options mode and keeps the user name read-only. The change
    ''' detector is created before the dialog runs, and after OK its DispatchUpdate result drives
    ''' FullUpdate.
    ''' </summary>
    Private Sub SetServerDatabaseOptions()
        Dim db As LocalDatabase = LocalDatabase.Current
        If db Is Nothing Then
            Return
        End If

        Using loginForm As New ServerDatabaseForm()
            Dim info As LocalDbInfo = ConnectionManager.GetLocalDatabaseSettings()
            loginForm.Server = info.ServerInfo.Server
            loginForm.Database = info.ServerInfo.Database
            loginForm.LocalDatabase = ConnectionManager.DbLoaderFactory.Resolve(New DbName() With { _
                    .Name = db.LocalDbName
                }, db.DbPath)
            loginForm.UserName = info.ServerInfo.User
            loginForm.LoginControl._serverOptions = True
            loginForm.LoginControl.SetUserReadOnly()
            Dim changeDetector As New ConfigChangeDetector()

            If loginForm.ShowDialog(Me) = DialogResult.OK Then
                FullUpdate(changeDetector.DispatchUpdate(), False)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The argument is ignored. After the view refresh, the splash screen is closed, disposed and
    ''' cleared, so the shared reference is not reused.
    ''' </summary>
    Friend Sub ViewLocalDB(cb As Object)
        ViewLocalDB(False)
        If WellaBexApp.splash IsNot Nothing Then
            WellaBexApp.splash.Close()
            WellaBexApp.splash.Dispose()
            WellaBexApp.splash = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Forwards to the two-flag overload with its second flag set to False.
    ''' </summary>
    Friend Sub ViewLocalDB(modeCreate As Boolean)
        ViewLocalDB(modeCreate, False)
    End Sub

End Class
