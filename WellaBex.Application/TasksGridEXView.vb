' Shows tasks, meetings and logged activities in a grid that reports itself as not updateable, so
' changes go through dialogs rather than in-cell edits. Edit looks at the current row and opens
' one of three editors: the log dialog, the meeting schedule, or the task form. FixColumns builds
' the dynamic columns, drop-downs and default sort. UpdateDropDownColumns then fills the
' drop-downs from GlobalCache and expects the "ActivityTypes" drop-down and the "Status" and
' "Priority" columns to exist. Toolbar commands go to the action helper, and LoadingRow picks each
' row's icon.
#Region " Imports "

Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData
Imports Janus.Windows.FilterEditor
Imports Janus.Windows.GridEX
Imports Janus.Windows.UI.CommandBars

#End Region

Public Class TasksGridEXView
    Inherits GridEXView


#Region " Enums and Structures "


#End Region

#Region " Fields "

    ''' <summary>
    ''' Action helper that the toolbar commands delegate to; it is built with this view so it can
    ''' act on the current selection.
    ''' </summary>
    Private aHelper As New TaskViewActionHelper(Me)

    ''' <summary>
    ''' A single exporter instance, handed out each time by the ExtraFieldExporter property.
    ''' </summary>
    Private _extraFieldsExporter As New TaskExtraFieldExporter
#End Region

#Region " Constructors "

    Public Sub New()
        ' This call is required by  the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If Not images.Images.ContainsKey("CalendarIcon") Then
            Try
                images.Images.Add("CalendarIcon", WellaBexApp.MainForm.GetToolbarImage("CalendarIcon"))
            Catch
            End Try
        End If
    End Sub

#End Region

#Region " Properties "
    Protected Overrides ReadOnly Property IsUpdateableDataSource() As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides Function WrapNewDataSource(ByVal obj As System.Collections.Generic.IEnumerable(Of Object)) As Object
        ' OfType drops any item that is not a Task; for example, three tasks plus one other object
        ' become a Tasks list of three.
        Return New Tasks(obj.OfType(Of Task))
    End Function

    Protected Overrides Sub OnDataProviderChanged()
        MyBase.OnDataProviderChanged()
        ' The Excel export command's visibility is recalculated from the export permission each
        ' time the data provider changes.
        ContentViewControl.SetVisible(cmdExcelExport, _
                                             ContentViewControl.GetUiEnabled( _
         PermittedAction.PERMISSION_MODULE_ACTION_ARG_EXPORTTOEXCEL))
    End Sub

    Protected Overrides ReadOnly Property ReportingFolderName() As String
        Get
            Return "Contact_ActivityList"
        End Get
    End Property

#End Region

#Region " Private/Protected Methods "
    ''' <summary>
    ''' Returns True only when a log or task dialog closes with OK; a meeting edit or a deletion
    ''' leaves the result False.
    ''' </summary>
    Public Overrides Function Edit() As Boolean
        If Not WellaBexApp.HasAccessToModule(ObjectTypeID, AccessPermissionLevels.View_Edit_Delete) Then Return False
        If GridEX.SelectedItems.Count <= 0 Then Return False
        Dim updated As Boolean = False, deleted As Boolean = False
        ' The row to edit comes from the binding context's current item; the selected items are
        ' searched only to find the grid row with the same TaskId.
        Dim targetRow As Task = CType(BindingDataSourceContext.Current, Task)
        Dim selectedID As Guid = targetRow.TaskId
        deleted = False
        If targetRow.IsLog Then
            Dim activityCounterpart As Task = Nothing
            For Each item As GridEXSelectedItem In GridEX.SelectedItems
                Dim row As Task = DirectCast(item.GetRow.DataRow, Task)

                If row.TaskId = selectedID Then
                    ' The cached copy of the matching row receives the dialog's values below, but
                    ' only the activity fetched by ID is saved.
                    activityCounterpart = GlobalCache.Instance.Refetch(CType(item.GetRow.DataRow, Task), False)
                    Exit For
                End If
            Next

            Using dlg As New LogActivityDataForm()
                dlg.EnableContactCombo(False)
                Dim loggedActivity As Activity = Activity.GetActivity(selectedID)
                ' Returns before any grid refresh when no activity exists for the ID.
                If loggedActivity Is Nothing Then Return False
                dlg.ActivityObject = loggedActivity
                If dlg.ShowDialog(Me.ParentForm) = DialogResult.OK Then
                    updated = True
                    If Not loggedActivity Is Nothing Then
                        dlg.UpdateActivity(loggedActivity)
                        loggedActivity.SaveObject()
                    End If
                    If Not activityCounterpart Is Nothing Then
                        dlg.UpdateActivity(activityCounterpart)
                    End If
                    GridEX.Refresh()
                End If
            End Using
        ElseIf targetRow.IsMeeting Then
            ' Meeting editing is handled by the meeting schedule view; only a Deleted result
            ' affects this grid.
            Dim ret As EditResult = WellaBexApp.MeetingsScheduleView.Edit(selectedID, True)
            If ret = EditResult.Deleted Then
                deleted = True
            End If
        Else
            Using dlg As New TaskAppointmentsForm(DataFormMode.Edit)
                dlg.Text = "Edit Activity"
                dlg.Task = CType(BindingDataSourceContext.Current, Task)
                Dim oldStatus As String
                oldStatus = dlg.Task.Status
                ' The task form reports a deletion by closing with DialogResult.No.
                Select Case dlg.ShowDialog(Me)
                    Case DialogResult.OK
                        updated = True
                        ' Saves the whole bound Tasks collection and then records the edited row
                        ' through SaveUIObject.
                        CType(DataSource, Tasks).SaveObject()
                        WellaBexApp.SaveUIObject(targetRow)

                    Case DialogResult.No
                        deleted = True
                End Select
            End Using
        End If
        If deleted Then
            ' Removes the edited row from both the grid and the provider's data object, then
            ' refreshes the provider.
            GridEXView.DeleteSelectedGridObjects(GridEX, New Object() {targetRow}, DataProvider.DataObject, True, _
   "Deleted on Edit Meeting form")
            DataProvider.Update()
        End If
        GridEX.Refresh()
        Return updated
    End Function

    Private Sub FilterEditor1_FetchFieldValues(ByVal sender As Object, ByVal e As FetchFieldValuesEventArgs) Handles FilterEditor1.FetchFieldValues
        FillFilterDropDown(e)
    End Sub

    Friend Overrides Function GetDataEditForm() As DataForm
        ' Supplies no generic edit form; editing goes through the Edit override instead.
        Return Nothing
    End Function

    Protected Overrides Sub FixColumns()
        MyBase.FixColumns()
        ' An existing TaskContact column is rebound to the "Contact" member with plain text
        ' filtering and no drop-down; otherwise a new column with the same settings is created.
        If GridEX.RootTable.Columns.Contains("TaskContact") Then
            With GridEX.RootTable.Columns("TaskContact")
                .DropDown = Nothing
                .DataMember = "Contact"
                .FilterEditType = FilterEditType.TextBox
            End With
        Else
            With CreateDynColumn("TaskContact", "Contact", "Contact", True)
                .FilterEditType = FilterEditType.TextBox
            End With
        End If

        Dim ec As GridEXColumn = CreateDynColumn("EndTime", "End Time", False)

        If GridEX.RootTable.Columns.Contains("Regarding") Then
            With GridEX.RootTable.Columns("Regarding")
                .Caption = "Subject"
            End With
        End If

        ' The two category columns take their captions from user-defined field values and are
        ' bound to their own object types.
        BindGridColumn(CreateDynColumn("CategoryID1", UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.Activity_Category1), False), ObjectTypeID.ActivityCat1)
        BindGridColumn(CreateDynColumn("CategoryID2", UserFieldsHelper.GetUserDefinedValue(UserDefinedFieldId.Activity_Category2), False), ObjectTypeID.ActivityCat2)

        If GridEX.RootTable.Columns.Contains("Status") Then
            With GridEX.RootTable.Columns("Status")
                .FilterEditType = FilterEditType.DropDownList
                ' AddItem skips values already in the list, so running FixColumns more than once
                ' does not repeat these filter entries.
                AddItem(GridEX.RootTable.Columns("Status"), "In Process")
                AddItem(GridEX.RootTable.Columns("Status"), "Completed")
            End With
        End If
        If GridEX.RootTable.Columns.Contains("Priority") Then
            With GridEX.RootTable.Columns("Priority")
                .FilterEditType = FilterEditType.DropDownList
            End With
        End If
        Dim newCol As GridEXColumn = CreateDynColumn("PriorityId", "Priority Number", False)
        Dim edc As GridEXColumn = CreateDynColumn("EndDate", "End Date", False)

        ' The default sort applies only when no sort keys exist: higher Priority Number first, and
        ' rows with the same number ordered by earlier End Date. For example, PriorityId 3 comes
        ' before 1, and two rows with 3 are ordered by their end dates.
        If Me.GridEX.RootTable.SortKeys.Count = 0 Then
            Me.GridEX.RootTable.SortKeys.AddRange(New GridEXSortKey() {New GridEXSortKey(newCol, SortOrder.Descending), New GridEXSortKey(edc, SortOrder.Ascending)})
        End If

        Dim col As GridEXColumn = CreateDynColumn("AccountName", "CompanyName", Nothing, True)
        col.FilterEditType = FilterEditType.TextBox
        Dim catId As GridEXColumn = CreateDynColumn("CategoryId", "Category", False)
        ' The Categories drop-down is built once. Its data table must have at least two columns:
        ' the first is shown to the user and the second is the stored value.
        If Not GridEX.DropDowns.Contains("Categories") Then
            Dim dropDown As GridEXDropDown = GridEX.DropDowns.Add("Categories")
            Dim table As DataTable = CategoriesComboBox.CreateDataSource()
            dropDown.SetDataBinding(table, "")
            dropDown.Columns.Add(table.Columns(0).ColumnName)
            dropDown.Columns.Add(table.Columns(1).ColumnName)
            dropDown.DisplayMember = table.Columns(0).ColumnName
            dropDown.ValueMember = table.Columns(1).ColumnName
        End If
        catId.DropDown = GridEX.DropDowns("Categories")
        ' CreatedByUser reuses the AssignedTo drop-down, and only when both the column and the
        ' drop-down exist.
        If GridEX.RootTable.Columns.Contains("CreatedByUser") AndAlso GridEX.DropDowns.Contains("AssignedTo") Then
            GridEX.RootTable.Columns("CreatedByUser").DropDown = GridEX.DropDowns("AssignedTo")
        End If

    End Sub

    ''' <summary>
    ''' Adds text as both value and display text, unless the value list already holds it.
    ''' </summary>
    Private Shared Sub AddItem(ByVal c As GridEXColumn, ByVal text As String)
        If Not c.ValueList.Contains(text) Then
            c.ValueList.Add(text, text)
        End If
    End Sub

    Protected Overrides Function ExportReportAddColumns() As IEnumerable(Of KeyValuePair(Of String, String))
        ' Adds one extra export column, pairing the column key with its caption.
        Dim contact As New KeyValuePair(Of String, String)("TaskContact", "Contact")
        Return New KeyValuePair(Of String, String)() {contact}
    End Function

    ''' <summary>
    ''' The first call for a key creates a Name/ID drop-down and a read-only column that uses it.
    ''' Every call then rebinds the drop-down to the current named objects of typeID.
    ''' </summary>
    Private Sub BindDropDown(ByVal key As String, ByVal typeID As ObjectTypeID)
        If Not GridEX.DropDowns.Contains(key) Then
            Dim newDd As GridEXDropDown = GridEX.DropDowns.Add()
            newDd.Key = key
            newDd.Columns.Add("Name")
            newDd.Columns.Add("ID")
            newDd.ValueMember = "ID"
            newDd.DisplayMember = "Name"
            Dim newCol As GridEXColumn = CreateDynColumn(key, False)
            newCol.EditType = EditType.NoEdit
            newCol.DropDown = newDd
        End If
        Dim dd As GridEXDropDown = GridEX.DropDowns(key)
        If Not dd Is Nothing Then
            Dim listData As List(Of NamedObject) = (From item In GlobalCache.Instance.GetNamedObjects(typeID) Select item).ToList
            If listData.Count > 0 Then
                ' A blank entry with Guid.Empty goes at the top only when there are real items, so
                ' a list of 3 becomes 4 and an empty list stays empty.
                listData.Insert(0, NamedObject.NewNamedObject(Guid.Empty))
            End If
            CType(GridEX.DropDowns(key), GridEX).SetDataBinding(listData, "")

            Dim hasData As Boolean = listData.Count > 0
            For Each col As GridEXColumn In GridEX.RootTable.Columns
                ' A column with this key that has no drop-down yet gets this one.
                If col.Key = key AndAlso col.DropDown Is Nothing Then
                    col.DropDown = dd
                End If
                ' Every column using this drop-down is shown or hidden from the data. With no
                ' items, the column is hidden, removed from the field chooser, and its filter is
                ' disabled.
                If col.DropDown Is dd Then
                    If hasData Then
                        col.ShowInFieldChooser = True
                        col.FilterEditType = FilterEditType.DropDownList
                    Else
                        col.ShowInFieldChooser = False
                        col.Visible = False
                        col.FilterEditType = FilterEditType.NoEdit
                    End If
                End If
            Next

        End If
    End Sub

    Public Overrides Sub UpdateDropDownColumns(ByVal baseOnly As Boolean)
        ' OwnerUser, when present, is offered in the field chooser and filtered by a list.
        If GridEX.CurrentTable.Columns.Contains("OwnerUser") Then
            GridEX.CurrentTable.Columns("OwnerUser").ShowInFieldChooser = True
            GridEX.CurrentTable.Columns("OwnerUser").FilterEditType = FilterEditType.List
        End If
        Dim sourceData As ActivityTypes = GlobalCache.Instance.GetActivityTypes()
        CType(GridEX.DropDowns("ActivityTypes"), GridEX).SetDataBinding(sourceData, "")
        BindDropDown("CategoryID1", ObjectTypeID.ActivityCat1)
        BindDropDown("CategoryID2", ObjectTypeID.ActivityCat2)
        If GridEX.DropDowns.Contains("Users") Then
            CType(GridEX.DropDowns("Users"), GridEX).SetDataBinding(GlobalCache.Instance.GetUserListFull(), "")
        End If
        If GridEX.DropDowns.Contains("AssignedTo") Then
            CType(GridEX.DropDowns("AssignedTo"), GridEX).SetDataBinding(GlobalCache.Instance.GetUserListFull(), "")
        End If

        ' Fresh value lists are assigned on each call, so repeated calls replace these entries
        ' rather than append to them.
        Dim column As GridEXColumn = GridEX.CurrentTable.Columns("Status")
        column.EditValueList = New GridEXValueListItemCollection()
        column.EditValueList.Add("In Process", "In Process")
        column.EditValueList.Add("Completed", "Completed")

        column = GridEX.CurrentTable.Columns("Priority")
        column.EditValueList = New GridEXValueListItemCollection()
        column.EditValueList.Add("High", "High")
        column.EditValueList.Add("Medium", "Medium")
        column.EditValueList.Add("Low", "Low")
    End Sub

    Public Overrides ReadOnly Property ObjectType() As WellaBex.BusinessLayer.ObjectType
        Get
            Return WellaBex.BusinessLayer.ObjectType.Task
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectTypeID() As WellaBex.CommonData.ObjectTypeID
        Get
            Return WellaBex.CommonData.ObjectTypeID.TaskID
        End Get
    End Property

    ''' <summary>
    ''' Each toolbar command is matched by key. Most hand off to the action helper; delete, export
    ''' and duplicate run here.
    ''' </summary>
    Private Sub commandManager_CommandClick(ByVal sender As Object, ByVal e As CommandEventArgs) Handles commandManager.CommandClick
        Select Case e.Command.Key
            Case cmdLogActivity.Key
                aHelper.LogActivity()

            Case cmdNewActivity.Key
                aHelper.NewActivity()
            Case cmdNewMeeting.Key
                Dim ctx As New CreateMeetingContext()
                ' The new meeting refers to the currently selected items, and its contact can
                ' still be changed.
                ctx.Reference = SelectedItems
                ctx.EnableEditContact = True

                aHelper.NewMeeting(ctx)

            Case cmbEmailContacts.Key
                aHelper.EmailContacts()

            Case cmdMailMerge.Key
                aHelper.MailMergeTasks()

            Case cmdCompleteTasks.Key
                ' Completing tasks needs view/edit/delete access; without it the click does
                ' nothing.
                If Not WellaBexApp.HasAccessToModule(ObjectTypeID, AccessPermissionLevels.View_Edit_Delete) Then
                    Return
                End If
                aHelper.CompleteTasks()

            Case cmdDeleteTasks.Key
                Delete()

            Case cmdExcelExport1.Key
                ' The export table can be Nothing, and then nothing is exported; the Using block
                ' disposes the table after export.
                Using table As DataTable = GetXlsExportTable("Activities", -1)
                    If Not IsNothing(table) Then
                        ActionHelper.ExportToXls(table, ParentForm)
                    End If
                End Using
            Case cmdDuplicate.Key
                ' DuplicateWithUi gets a copy factory and a form builder. When it returns any
                ' saved IDs, the activities folder is invalidated and views are told those tasks
                ' were updated.
                Dim saved() As Guid = DuplicateWithUi(Of Task)(GetGridAdapter(), AddressOf DuplicateSelectedObject, AddressOf DuplicateForm)
                If saved.Any Then
                    WellaBexApp.RootFolder.ActivitiesFolder.Invalidate(True)
                    WellaBexApp.RootFolder.UpdateViewsCascade(saved, BusinessObjectType.Task, ObjectUpdateMode.Updated)
                End If
        End Select
    End Sub

    Private Shared Function DuplicateForm(ByVal source As Task) As System.Windows.Forms.Form
        ' The duplicate is shown in AddNew mode, preloaded with the copy.
        Dim dlg As New TaskAppointmentsForm(DataFormMode.AddNew)
        dlg.Text = "Duplicate Task"
        dlg.Task = source
        Return dlg
    End Function

    Private Shared Function DuplicateSelectedObject(ByVal source As Task) As Task
        ' Builds a new task and copies the source into it through DuplicateFrom.
        Dim target As Task = Task.NewTask
        target.DuplicateFrom(source, True)
        Return target
    End Function
    Protected Overrides ReadOnly Property ExtraFieldExporter() As IExtraFieldExporter
        Get
            Return _extraFieldsExporter
        End Get
    End Property

    ''' <summary>
    ''' Collects the distinct contact IDs of the selected rows in the order first seen, then keeps
    ''' only the contacts that still exist. For example, rows with contacts A, A and B give two
    ''' lookups, and if B no longer exists the result is just A.
    ''' </summary>
    Private Function GetContactsObjects() As IEnumerable(Of IContactInfo)
        Dim ids As New List(Of Guid)
        For Each item As Janus.Windows.GridEX.GridEXSelectedItem In GridEX.SelectedItems
            Dim id As Guid = DirectCast(DirectCast(item.GetRow.DataRow, Task), IContactRefObject).ContactId
            If Not ids.Contains(id) Then
                ids.Add(id)
            End If
        Next
        Dim ret As New List(Of IContactInfo)
        For Each id As Guid In ids
            Dim info As Contact = Contact.GetContactIfExists(id)

            If Not info Is Nothing Then
                ret.Add(info)
            End If
        Next
        Return ret
    End Function

    Public Overrides Sub AfterEdit()
        MyBase.AfterEdit()
        ' After the base handling, the main form reloads the current folder so the grid shows the
        ' edit.
        WellaBexApp.MainForm.LoadCurrentFolder()
    End Sub
#End Region

#Region " Event Handlers "

    Private Sub GridEX_LoadingRow(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles GridEX.LoadingRow
        ' Each row is checked against the cached task. Meetings get the "CalendarIcon" key added
        ' in the constructor, and other tasks whose status is exactly "Completed" get image index
        ' 1. Any other row keeps its default icon, as does a row with no cached task.
        Dim loadedTask As Task = GlobalCache.Instance.Refetch(CType(e.Row.DataRow, Task), True)
        If Not loadedTask Is Nothing Then
            If loadedTask.IsMeeting Then
                e.Row.Cells.Item("Icon").ImageKey = "CalendarIcon"
            ElseIf loadedTask.Status = "Completed" Then
                e.Row.Cells.Item("Icon").ImageIndex = 1
            End If
        End If
    End Sub

#End Region

End Class
