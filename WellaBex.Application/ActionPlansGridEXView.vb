' Customizes the shared grid view for action plans. When the folder view changes in single-version
' mode, it drops the AssignedTo column from the first child table. New data is filtered into an
' ActionPlans collection, and the drop-downs and the Status value list are filled from the cache
' and from fixed values. Rows get a completed icon based on freshly refetched objects. The
' Duplicate command clones the selected plans through a form and refreshes the main form only when
' something was created.
Imports WellaBex.BusinessLayer

Public Class ActionPlansGridEXView
    Inherits GridEXView

    Protected Overrides Sub OnFolderViewChanged()
        ' The base call runs first, so CurrentTable reflects the new view before the column is
        ' removed.
        MyBase.OnFolderViewChanged()
        If WellaBexApp.IsSingleVersion Then
            ' The lookup can come back as Nothing; the check skips removal when the child table
            ' has no such column.
            Dim col As Janus.Windows.GridEX.GridEXColumn = GridEX.CurrentTable.ChildTables(0).Columns("AssignedTo")
            If col IsNot Nothing Then
                GridEX.CurrentTable.ChildTables(0).Columns.Remove("AssignedTo")
            End If
        End If
    End Sub

    Protected Overrides Function WrapNewDataSource(ByVal obj As System.Collections.Generic.IEnumerable(Of Object)) As Object
        ' OfType keeps only ActionPlan items, so any other objects in the enumeration are dropped
        ' from the wrapped collection.
        Return New ActionPlans(obj.OfType(Of ActionPlan), False)
    End Function

    Public Overrides ReadOnly Property ObjectTypeID() As WellaBex.CommonData.ObjectTypeID
        Get
            Return CommonData.ObjectTypeID.ActionPlanID
        End Get
    End Property

    Friend Overrides Function GetDataEditForm() As DataForm
        Dim frm As New ActionPlansDataForm(DataFormMode.Edit)
        frm.Size = New Size(400, 250)
        frm.Text = "Edit Action Plans"
        Return frm
    End Function

    Public Overrides Sub UpdateDropDownColumns(ByVal baseOnly As Boolean)
        GridEX.DropDowns("Contacts").SetDataBinding(GlobalCache.Instance.GetContactList(), "")
        GridEX.DropDowns("ActionPlanTypes").SetDataBinding(ActionPlanTypes.GetActionPlanTypes, "")
        'Populate value list for StatusIDs
        Dim col As Janus.Windows.GridEX.GridEXColumn = GridEX.CurrentTable.Columns("Status")
        ' A new collection is assigned on each call, so repeated updates replace the two status
        ' entries instead of appending more.
        col.EditValueList = New Janus.Windows.GridEX.GridEXValueListItemCollection
        col.EditValueList.Add("In Process", "In Process")
        col.EditValueList.Add("Completed", "Completed")
    End Sub

    Private Sub GridEX_LoadingRow(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles GridEX.LoadingRow
        Dim obj As Object = e.Row.DataRow
        If obj Is Nothing Then Return
        ' Rows can hold either Task or ActionPlan objects, and each is refetched from the cache
        ' before its status is read. A completed task gets image 3, a completed plan gets image 2,
        ' and any other row keeps its default icon.
        If TypeOf obj Is Task Then
            Dim t As Task = GlobalCache.Instance.Refetch(CType(e.Row.DataRow, Task), True)
            If t.Status = "Completed" Then
                e.Row.Cells("Icon").ImageIndex = 3
            End If
        ElseIf TypeOf obj Is ActionPlan Then
            Dim ap As ActionPlan = GlobalCache.Instance.Refetch(CType(e.Row.DataRow, ActionPlan), True)
            If ap.Status = "Completed" Then
                e.Row.Cells("Icon").ImageIndex = 2
            End If
        End If
    End Sub

    Private Shared Function DuplicateSelectedObject(ByVal source As ActionPlan) As ActionPlan
        ' A fresh plan is created and filled from the source; this is passed as the copy step to
        ' DuplicateWithUi.
        Dim retVal As ActionPlan = ActionPlan.NewActionPlan
        retVal.DuplicateFrom(source, True)
        Return retVal
    End Function

    Private Shared Function DuplicateForm(ByVal source As ActionPlan) As DataForm
        ' Add-new mode makes the form treat the bound plan as a new record rather than an edit.
        Dim frm As New ActionPlansDataForm(DataFormMode.AddNew)
        frm.Text = "Duplicate Action Plan"
        frm.DataSource = source
        Return frm
    End Function

    Private Sub commandManager_CommandClick(ByVal sender As System.Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles commandManager.CommandClick
        Select Case e.Command.Key
            Case Me.cmdDuplicate.Key
                ' The returned array holds the IDs of the created objects; when it is empty, the
                ' refresh is skipped.
                Dim objects As Guid() = Me.DuplicateWithUi(Of ActionPlan)(Me.GetGridAdapter(), AddressOf DuplicateSelectedObject, AddressOf DuplicateForm)
                If objects.Any() Then
                    WellaBexApp.MainForm.DoRefresh()
                End If
        End Select
    End Sub

End Class
