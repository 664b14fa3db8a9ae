' Shows tasks and activities in a DevExpress grid with a status icon in each row indicator, builds
' the LINQ filter for the rows and opens the right editor for the selected row. FixColumns creates
' the columns and keeps colStatus and colActivityTypeId, which the indicator methods then read per
' row to pick an icon from the images list. GetFilteredQuery joins the view's search criteria, the
' folder text filter and any extra task IDs into one predicate. Edit, the toolbar command handler
' and RefetchBatch pass changes on to the meetings schedule view or to the folder tree.
Imports WellaBex.BusinessLayer
Imports DevExpress.XtraGrid.Views.Grid
Imports WellaBex.BusinessLayer.Interfaces
Imports WellaBex.CommonData
Imports System.Drawing
Imports WellaBex.DAL

Public Class TasksDevXGridView
    Inherits GridDevXViewBase

    ''' <summary>
    ''' Icon positions in the images list; the calendar index is not a constant because the
    ''' constructor may replace it with the position where the calendar icon actually landed.
    ''' </summary>
    Private Const ImageIndex_InProcess As Integer = 0
    Private Const ImageIndex_Completed As Integer = 1
    Private ImageIndex_Calendar As Integer = 2
    Public Sub New()
        InitializeComponent()

        ' Adds the calendar icon once; if loading it throws, the error is swallowed and the grid
        ' still builds without it.
        If Not images.Images.ContainsKey("CalendarIcon") Then
            Try
                images.Images.Add("CalendarIcon", WellaBexApp.MainForm.GetToolbarImage("CalendarIcon"))
            Catch
            End Try
        End If
        Dim iconIndex As Integer = images.Images.IndexOfKey("CalendarIcon")
        ' Only a positive index replaces the default, so a missing key (IndexOfKey gives -1)
        ' leaves ImageIndex_Calendar at 2.
        If iconIndex > 0 Then ImageIndex_Calendar = iconIndex

        ' Makes the indicator column wide enough for an icon; OnCustomDrawRowIndicator returns
        ' early at 16 or less.
        GridView.IndicatorWidth = 24
    End Sub


    Protected Overrides Function GetFullRecordCount() As Integer
        ' Opens a short-lived data context for the count, which is disposed as soon as the count
        ' returns.
        Using ds As WellaBex.BusinessLayer.Linq.ClarityGridDataContext = WellaBex.BusinessLayer.Linq.ClarityGridDataContext.CreateWrapped()
            Return ds.TasksViews.Count
        End Using
    End Function

    ''' <summary>
    ''' Set by FixColumns and read per row by the indicator methods to choose an icon.
    ''' </summary>
    Private colStatus As DevExpress.XtraGrid.Columns.GridColumn
    Private colActivityTypeId As DevExpress.XtraGrid.Columns.GridColumn

    ''' <summary>
    ''' Picks the row icon: a meeting activity type wins over status, then "Completed" or "In
    ''' Process"; any other status, an empty or non-string status, or a non-Guid activity type gives
    ''' no image.
    ''' </summary>
    Protected Overrides Function GetRowIndicatorImage(ByVal rowHandle As Integer) As System.Drawing.Image
        Dim statusValueObj As Object = GridView.GetRowCellValue(rowHandle, Me.colStatus)
        If TypeOf statusValueObj Is String Then
            Dim statusValue As String = CStr(statusValueObj)
            If Not String.IsNullOrEmpty(statusValue) Then
                Dim activityTypeIdObj As Object = GridView.GetRowCellValue(rowHandle, Me.colActivityTypeId)
                If Not TypeOf activityTypeIdObj Is Guid Then Return Nothing
                Dim iconIndex As Integer
                If CType(activityTypeIdObj, Guid) = Meetings.ActivityTypeMeetingID Then
                    iconIndex = ImageIndex_Calendar
                ElseIf statusValue = "Completed" Then
                    iconIndex = ImageIndex_Completed
                ElseIf statusValue = "In Process" Then
                    iconIndex = ImageIndex_InProcess
                Else
                    iconIndex = -1
                End If
                If iconIndex >= 0 Then Return images.Images.Item(iconIndex)
            End If
        End If
        Return Nothing
    End Function

    Private Sub OnCustomDrawRowIndicator(sender As Object, e As RowIndicatorCustomDrawEventArgs)
        ' Skips custom drawing when the indicator is too narrow for an icon; the default painting
        ' then runs.
        If GridView.IndicatorWidth <= 16 Then Return
        Dim rowHandle As Integer = e.RowHandle
        ' Negative handles are non-data rows such as group or new-item rows, which get no status
        ' icon.
        If rowHandle < 0 Then Return
        Dim statusValueObj As Object = GridView.GetRowCellValue(rowHandle, Me.colStatus)
        If TypeOf statusValueObj Is String Then
            Dim statusValue As String = CStr(statusValueObj)
            If Not String.IsNullOrEmpty(statusValue) Then
                Dim activityTypeIdObj As Object = GridView.GetRowCellValue(rowHandle, Me.colActivityTypeId)
                If Not TypeOf activityTypeIdObj Is Guid Then Return
                Dim iconIndex As Integer = ImageIndex_InProcess
                If CType(activityTypeIdObj, Guid) = Meetings.ActivityTypeMeetingID Then
                    iconIndex = ImageIndex_Calendar
                ElseIf statusValue = "Completed" Then
                    iconIndex = ImageIndex_Completed
                ElseIf statusValue = "In Process" Then
                    iconIndex = ImageIndex_InProcess
                Else
                    iconIndex = -1
                End If
                If iconIndex >= 0 Then
                    ' Paints the normal indicator background first, so the icon is drawn over it
                    ' rather than over an empty cell.
                    e.Painter.DrawObject(e.Info)

                    Dim bounds As Rectangle = e.Bounds
                    Dim indicatorImg As Image = images.Images.Item(iconIndex)
                    ' Centres the icon: a 24-pixel-wide cell and a 16-pixel image give (24-16)/2 =
                    ' 4, so X+4; an image larger than the cell is clamped to offset 0 and drawn
                    ' from the top-left corner.
                    Dim indicatorX As Integer = e.Bounds.X + CInt(Math.Max(0, (bounds.Width - indicatorImg.Width) / 2))
                    Dim indicatorY As Integer = e.Bounds.Y + CInt(Math.Max(0, (bounds.Height - indicatorImg.Height) / 2))

                    e.Info.Paint.DrawImage(e.Graphics, indicatorImg, indicatorX, indicatorY, New Rectangle(Point.Empty, indicatorImg.Size))
                    ' Marks the event handled so the grid does not paint the indicator again over
                    ' the icon.
                    e.Handled = True
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reports the data source as not updateable, so row changes go through the dialogs opened by
    ''' Edit.
    ''' </summary>
    Protected Overrides ReadOnly Property IsUpdateableDataSource() As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides Sub OnDataProviderChanged()
        MyBase.OnDataProviderChanged()
        ' Shows the Excel export command only when the user's permissions enable it, checked again
        ' each time the data provider changes.
        ContentViewControl.SetVisible(cmdExcelExport, ContentViewControl.GetUiEnabled(PermittedAction.PERMISSION_MODULE_ACTION_ARG_EXPORTTOEXCEL))
    End Sub
    Protected Overrides ReadOnly Property ReportingFolderName() As String
        Get
            Return "Contact_ActivityList"
        End Get
    End Property

    ''' <summary>
    ''' Layout names that FolderViews carry; FixColumns compares against them to decide the Due Date
    ''' and Completed Date column settings.
    ''' </summary>
    Private Const LayoutName_Today As String = "Today"
    Private Const LayoutName_TodayOrFuture As String = "TodayOrFuture"
    Private Const LayoutName_Completed As String = "Completed"
    Private Const LayoutName_AssignedInProcess As String = "AssignedInProcess"
    Private Const LayoutName_AssignedCompleted As String = "AssignedCompleted"
    Private Const LayoutName_AllActivities As String = "Activities"

    ''' <summary>
    ''' Helper bound to this view that carries out the log, new, email, mail merge and complete
    ''' commands.
    ''' </summary>
    Private aHelper As TaskViewActionHelper = New TaskViewActionHelper(Me)

    ''' <summary>
    ''' Needs read-write access to the module; returns whether the user saved the item, and always
    ''' calls RefreshAfterEdit before returning.
    ''' </summary>
    Public Overrides Function [Edit]() As Boolean
        If Not WellaBexApp.HasAccessToModule(ObjectTypeID, AccessPermissionLevels.ReadWrite) Then Return False

        Dim saved As Boolean
        Dim activityObj As Activity
        Dim asHasId As IHasId

        Dim key As LinqItem = CurrentLinqItem
        asHasId = key.BusinessObject
        If asHasId Is Nothing Then Return False

        Dim taskObj As Task = TryCast(asHasId, Task)
        ' A log-type task is reloaded as an Activity by its ID so the activity log form can edit
        ' it.
        If taskObj IsNot Nothing AndAlso taskObj.IsLog Then
            activityObj = Activity.GetActivity(taskObj.ID)
        Else
            activityObj = TryCast(asHasId, Activity)
        End If
        saved = False

        If activityObj IsNot Nothing Then
            ' Activities are edited with the contact combo locked; the object is updated only on
            ' OK, but OnAfterEdit runs either way with the saved flag.
            Using logActivityForm = New LogActivityDataForm()
                logActivityForm.EnableContactCombo(False)
                logActivityForm.ActivityObject = activityObj
                If logActivityForm.ShowDialog(ParentForm) = DialogResult.OK Then
                    saved = True

                    If activityObj IsNot Nothing Then logActivityForm.UpdateActivity(activityObj)
                End If
                OnAfterEdit(activityObj, key, Nothing, saved)
            End Using
        ElseIf taskObj.IsMeeting Then
            ' Meetings are edited by the meetings schedule view; the grid is reloaded and
            ' OnAfterEdit called only when that edit updated or deleted the meeting.
            Dim result As EditResult = WellaBexApp.MeetingsScheduleView.[Edit](taskObj.TaskId, True)
            If result = EditResult.Deleted OrElse result = EditResult.Updated Then
                ApplyDataSource(False)
                OnAfterEdit(taskObj, key, Nothing, saved)
            End If
        Else
            Dim taskForm = New TaskAppointmentsForm(DataFormMode.[Edit])
            Using taskForm
                taskForm.Text = "Edit Activity"
                taskForm.Task = taskObj

                Dim status As String = taskForm.Task.Status
                Dim dlgResult As DialogResult = taskForm.ShowDialog(Me)
                ' OK counts as saved; No does not, but still reloads the data source, and any
                ' result other than Cancel reaches OnAfterEdit.
                Select Case dlgResult
                    Case DialogResult.OK
                        saved = True
                    Case DialogResult.No
                        ApplyDataSource(False)
                End Select

                If dlgResult <> DialogResult.Cancel Then OnAfterEdit(taskObj, key, Nothing, saved)
            End Using
        End If

        RefreshAfterEdit()
        Return saved
    End Function

    ''' <summary>
    ''' Returns no generic edit form; Edit opens its own dialogs for each kind of item.
    ''' </summary>
    Friend Overrides Function GetDataEditForm() As DataForm
        Return Nothing
    End Function

    Protected Overrides Function GetFilteredQuery(ByVal source As System.Linq.IQueryable) As System.Linq.IQueryable
        Dim [lc] As WellaBex.BusinessLayer.TaskSearchCriteria
        ' The lookup criteria come either as a TaskSearchCriteria or as an array holding view
        ' name, a user Guid or Guid array, and layout name in positions 0, 1 and 2.
        If TypeOf Me.DataProvider.ListCrit.LookupCriteriaSerializeableObject Is BusinessLayer.TaskSearchCriteria Then
            lc = CType(Me.DataProvider.ListCrit.LookupCriteriaSerializeableObject, BusinessLayer.TaskSearchCriteria)
        Else
            Dim arr As Object() = TryCast(Me.DataProvider.ListCrit.LookupCriteriaSerializeableObject, Object())
            lc = Nothing
            If arr IsNot Nothing AndAlso arr.Length >= 3 Then
                Dim uid As Object = arr(1)
                If TypeOf uid Is Guid Then
                    lc.UserIds = {CType(uid, Guid)}
                Else
                    lc.UserIds = TryCast(uid, Guid())
                End If
                lc.ViewName = CStr(arr(0))
                lc.LayoutName = CStr(arr(2))

            End If
        End If
        ' Starts from an always-true predicate so each later filter can be combined with And or
        ' Or.
        Dim predicate As System.Linq.Expressions.Expression(Of Func(Of Linq.TaskListView, Boolean)) = PredicateBuilder.True(Of Linq.TaskListView)()
        predicate = WellaBex.BusinessLayer.Linq.ClarityGridDataContext.ApplyTaskListViewFilter(predicate, lc, AddressOf AsLargeList)

        Dim activeFilter As FolderFilter = TryCast(FilterObject, FolderFilter)
        If activeFilter IsNot Nothing AndAlso Not String.IsNullOrEmpty(activeFilter.TextFilter) Then
            ' The folder text filter matches when the text appears in any of account, list,
            ' activity type, subject or notes.
            predicate = PredicateBuilder.And(predicate, Function(t As Linq.TaskListView) _
                                                   t.AccountName.Contains(activeFilter.TextFilter) _
                                                   OrElse t.ListName.Contains(activeFilter.TextFilter) _
                                                   OrElse t.ActivityTypeName.Contains(activeFilter.TextFilter) _
                                                   OrElse t.Name.Contains(activeFilter.TextFilter) _
                                                   OrElse t.Notes.Contains(activeFilter.TextFilter) _
                                                  )
        End If

        Dim additionalIds As HashSet(Of Guid) = Me.DataProvider.ListCrit.AdditionalIdList
        If additionalIds IsNot Nothing AndAlso additionalIds.Count > 0 Then
            ' Extra IDs are ORed onto everything before, so these tasks appear even if the
            ' criteria or text filter exclude them: if the filters match tasks A and B and the
            ' extra list holds C, the result is A, B and C.
            predicate = PredicateBuilder.[Or](predicate, (Function(x) AsLargeList(additionalIds.ToArray()).Contains(x.TaskId)))
        End If

        ' DirectCast needs the source to be a TaskListView query; any other element type throws
        ' InvalidCastException.
        Return DirectCast(source, System.Linq.IQueryable(Of Linq.TaskListView)).Where(predicate)
    End Function

    ''' <summary>
    ''' Gives the filter drop-down values for the two category columns as names sorted from the
    ''' global cache; other columns get Nothing.
    ''' </summary>
    Protected Overrides Function GetColumnValues(ByVal column As DevExpress.XtraGrid.Columns.GridColumn) As Object()
        Dim fi As DatabaseFieldInfo = GetFieldInfo(column)
        Select Case fi.Name
            Case "CategoryName1"
                Return (From n In GlobalCache.Instance.GetNamedObjects(ObjectTypeID.ActivityCat1)
                        Order By n.Name
                        Select n.Name).Cast(Of Object)().ToArray()

            Case "CategoryName2"
                Return (From n In GlobalCache.Instance.GetNamedObjects(ObjectTypeID.ActivityCat2)
                        Order By n.Name
                        Select n.Name).Cast(Of Object)().ToArray()
        End Select
        Return Nothing
    End Function

    Protected Overrides Sub FixColumns()
        CreateDynColumn("AccountName", "Account", True)
        CreateDynColumn("ListName", "Contact", True)
        CreateDynColumn("ActivityTypeName", "Activity Type", True)
        CreateDynColumn("Name", "Subject", True)
        CreateDynColumn("OwnerName", "Created By", False)
        CreateDynColumn("AssignedToName", "Assigned To", False)
        Dim dc As DevExpress.XtraGrid.Columns.GridColumn = CreateDynColumn("StartDate", "Start Date", False)
        SetFormat(CreateDynColumn("StartTime", "Start Time", False), ColumnFormat.TimeOfDay)
        ' Clears the format string so the column uses no fixed date format.
        dc.DisplayFormat.FormatString = ""
        Dim layoutName As String
        If FolderView Is Nothing Then
            layoutName = ""
        Else
            layoutName = FolderView.LayoutName
        End If
        ' The Due Date column's flag is true only in the Today and TodayOrFuture layouts.
        Dim dd As DevExpress.XtraGrid.Columns.GridColumn = CreateDynColumn("DueDate", "Due Date", layoutName = LayoutName_Today OrElse layoutName = LayoutName_TodayOrFuture)
        dd.DisplayFormat.FormatString = ""
        colStatus = CreateDynColumn("Status", False)
        colActivityTypeId = CreateDynColumn("ActivityTypeId", False)
        ' The activity type ID is needed for choosing the meeting icon but is never shown.
        MakeNeverVisible(colActivityTypeId)
        ' The Completed Date column's flag is true only in the Completed, AssignedCompleted and
        ' All Activities layouts.
        Dim c As DevExpress.XtraGrid.Columns.GridColumn = CreateDynColumn("CompleteDate", "Completed Date", layoutName = LayoutName_Completed OrElse layoutName = LayoutName_AssignedCompleted OrElse layoutName = LayoutName_AllActivities)
        c.DisplayFormat.FormatString = ""
        SetFormat(CreateDynColumn("CompleteTime", "Complete Time", False), ColumnFormat.TimeOfDay)
        CreateDynColumn("Priority", False)
        CreateDynColumn("CategoryName1", UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.ActivityCat1), False)
        CreateDynColumn("CategoryName2", UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.ActivityCat2), False)
        ' TaskId is kept as a column but cannot be filtered on.
        CreateDynColumn("TaskId", False).OptionsFilter.AllowFilter = False
        Dim categoryCol As DevExpress.XtraGrid.Columns.GridColumn = CreateDynColumn("CategoryId", My.Resources.CommonFieldNames.Category, False)
        Dim priorityIdCol As DevExpress.XtraGrid.Columns.GridColumn = CreateDynColumn("PriorityId", "Priority Number", False)
        MakeNeverVisible(priorityIdCol)
        ' Default sort, highest priority number first and then earliest due date, is applied only
        ' when no sort exists, so an existing sort is kept.
        If Me.GridView.SortInfo.Count = 0 Then
            Me.GridView.SortInfo.AddRange(New DevExpress.XtraGrid.Columns.GridColumnSortInfo() {New DevExpress.XtraGrid.Columns.GridColumnSortInfo(priorityIdCol, DevExpress.Data.ColumnSortOrder.Descending), New DevExpress.XtraGrid.Columns.GridColumnSortInfo(dd, DevExpress.Data.ColumnSortOrder.Ascending)})
        End If
        ' Builds the category lookup editor only once, so calling FixColumns again does not add
        ' another repository item.
        If categoryCol.ColumnEdit Is Nothing Then
            Dim catEdit = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
            Dim dst As DataTable = CategoriesComboBox.CreateDataSource()
            ' The first column of the categories table is shown and the second is stored as the
            ' value and hidden in the popup.
            catEdit.DisplayMember = dst.Columns(0).ColumnName
            catEdit.ValueMember = dst.Columns(1).ColumnName
            catEdit.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() With {.FieldName = catEdit.DisplayMember, .Caption = categoryCol.Caption, .SortOrder = DevExpress.Data.ColumnSortOrder.None})
            catEdit.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() With {.FieldName = catEdit.ValueMember, .Visible = False})
            catEdit.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFitResizePopup
            ' Lets a category be empty and shows an empty cell instead of a prompt.
            catEdit.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
            catEdit.NullText = ""
            catEdit.NullValuePrompt = ""
            catEdit.DataSource = dst
            GridEX.RepositoryItems.Add(catEdit)
            categoryCol.ColumnEdit = catEdit
        End If
        CreateAuditColumns()
        ' The base FixColumns runs last, after every column of this view exists.
        MyBase.FixColumns()
    End Sub

    Private Shared Sub AddItem(ByVal c As Janus.Windows.GridEX.GridEXColumn, ByVal text As String)
        If Not c.ValueList.Contains(text) Then c.ValueList.Add(text, text)
    End Sub

    Protected Overrides Function ExportReportAddColumns() As System.Collections.Generic.IEnumerable(Of System.Collections.Generic.KeyValuePair(Of String, String))
        ' Adds the task's contact to report exports under the caption Contact.
        Return New KeyValuePair(Of String, String)() {New KeyValuePair(Of String, String)("TaskContact", "Contact")}
    End Function


    Public Overrides Sub UpdateDropDownColumns(ByVal baseOnly As Boolean)
    End Sub

    Public Overrides ReadOnly Property ObjectType() As ObjectType
        Get
            Return ObjectType.Task
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectTypeID() As WellaBex.CommonData.ObjectTypeID
        Get
            Return WellaBex.CommonData.ObjectTypeID.TaskID
        End Get
    End Property

    ''' <summary>
    ''' Offers four predefined folder views, each linked to one of the layout names above.
    ''' </summary>
    Public Overrides Function GetDefinedViews() As FolderView()
        Dim l As List(Of FolderView) = New List(Of FolderView)()
        l.Add(New FolderView("Today's Activities", ContentViewType.GridView, LayoutName_Today))
        l.Add(New FolderView("Today's And Future Activities", ContentViewType.GridView, LayoutName_TodayOrFuture))
        l.Add(New FolderView("Completed Activities", ContentViewType.GridView, LayoutName_Completed))
        l.Add(New FolderView("All Activities", ContentViewType.GridView, LayoutName_AllActivities))
        Return l.ToArray()
    End Function


    ''' <summary>
    ''' Each Task in the batch is reloaded by ID; if it is gone the meetings schedule view is told
    ''' it was deleted, otherwise its appointment is refreshed there; non-Task items are skipped,
    ''' and the base class then handles the whole batch.
    ''' </summary>
    Protected Overrides Sub RefetchBatch(ByVal objects() As Object)
        If objects IsNot Nothing Then
            For Each e In objects
                Dim ID As Task = TryCast(e, Task)
                If ID IsNot Nothing Then
                    Dim key As Task = BusinessLayer.Task.GetTask(ID.ID)
                    If key Is Nothing Then
                        WellaBexApp.MeetingsScheduleView.AfterDelete(ID.ID)

                    Else
                        WellaBexApp.MeetingsScheduleView.RefreshAppointment(key)
                    End If
                End If
            Next
        End If
        MyBase.RefetchBatch(objects)
    End Sub

    Private Sub commandManager_CommandClick(ByVal sender As Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles commandManager.CommandClick
        ' Select Case True runs the first case whose command key matches the clicked command.
        Select Case True
            Case e.Command.Key = cmdLogActivity.Key
                aHelper.LogActivity()

            Case e.Command.Key = cmdNewActivity.Key
                aHelper.NewActivity()
            Case e.Command.Key = cmdNewMeeting.Key
                Dim info As CreateMeetingContext = New CreateMeetingContext()
                ' The new meeting is linked to the selected grid items, and its contact can be
                ' edited.
                info.Reference = SelectedItems
                info.EnableEditContact = True
                aHelper.NewMeeting(info)
            Case e.Command.Key = cmbEmailContacts.Key
                aHelper.EmailContacts()
            Case e.Command.Key = cmdMailMerge.Key
                aHelper.MailMergeTasks()
            Case e.Command.Key = cmdCompleteTasks.Key
                ' Completing tasks changes data, so it requires read-write access and does nothing
                ' otherwise.
                If Not WellaBexApp.HasAccessToModule(ObjectTypeID, AccessPermissionLevels.ReadWrite) Then Return
                aHelper.CompleteTasks()

            Case e.Command.Key = cmdDeleteTasks.Key
                Delete()

            Case e.Command.Key = cmdExcelExport1.Key
                ' Exports with the All Activities layout; a Nothing table means nothing is
                ' exported, and the table is disposed after use.
                Using logTable = GetXlsExportTable(LayoutName_AllActivities, -1)
                    If Not IsNothing(logTable) Then
                        ActionHelper.ExportToXls(logTable, ParentForm)
                    End If
                End Using

            Case e.Command.Key = cmdDuplicate.Key
                ' DuplicateSelectedObject makes each copy and DuplicateForm shows it; when any
                ' copies were created, the activities folder is invalidated and the new IDs are
                ' passed on as inserts.
                Dim newIds = DuplicateWithUi(Of Task)(GetGridAdapter, AddressOf DuplicateSelectedObject, AddressOf DuplicateForm)
                If newIds.Any() Then
                    WellaBexApp.RootFolder.ActivitiesFolder.Invalidate(True)
                    WellaBexApp.RootFolder.UpdateViewsCascade(newIds, BusinessObjectType.[Task], ObjectUpdateMode.Insert)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Opens an add-new task form filled from the given task, titled as a duplicate.
    ''' </summary>
    Private Shared Function DuplicateForm(ByVal source As Task) As Form
        Dim info As TaskAppointmentsForm = New TaskAppointmentsForm(DataFormMode.AddNew)
        info.Text = "Duplicate Task"
        info.Task = source
        Return info
    End Function

    ''' <summary>
    ''' Creates a fresh task and copies the source into it, so the copy is a separate record from
    ''' the original.
    ''' </summary>
    Private Shared Function DuplicateSelectedObject(ByVal source As Task) As Task
        Dim info As Task = BusinessLayer.Task.NewTask()
        info.DuplicateFrom(source, True)
        Return info
    End Function

    Public Overrides Sub AfterEdit()
        MyBase.AfterEdit()
        ' After the base handling, reloads the current folder so the main window shows the edit.
        WellaBexApp.MainForm.LoadCurrentFolder()
    End Sub

    ''' <summary>
    ''' One exporter instance per view, returned on every ExtraFieldExporter read.
    ''' </summary>
    Private ReadOnly _extraFieldExporter As TaskExtraFieldExporter = New TaskExtraFieldExporter()

    Protected Overrides ReadOnly Property ExtraFieldExporter As IExtraFieldExporter
        Get
            Return _extraFieldExporter
        End Get
    End Property
End Class
