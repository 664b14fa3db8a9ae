' Provides a grid-based editor for a list of items whose add, edit and delete actions go to
' overridable hooks that derived controls fill in. Edit and delete can be vetoed first by CanEdit
' and CanDelete. Reordering and bulk enable or disable go to a ConfiguratorOrderedHandler built
' over the grid and this control. An optional panel edits the caption of one user-defined field:
' the caption is loaded when DisplayNameUDFID is set and saved when the text box validates.
Imports System.ComponentModel
Imports Janus.Windows.GridEX
Public Class ItemsEditorControl
    Implements IRefreshable

    ''' <summary>
    ''' Starts True to match its DefaultValue, but only the property setter shows or hides the up
    ''' and down buttons.
    ''' </summary>
    Private _allowSort As Boolean = True
    Private _displayNameUDFID As CommonData.UserDefinedFieldId
    Private oh As ConfiguratorOrderedHandler
    Private _manageVisible As Boolean

    ''' <summary>
    ''' Each time the page is selected, the grid's current row moves back to the first row.
    ''' </summary>
    Public Overrides Sub OnSelectedPage()
        dgvItems.MoveFirst()
    End Sub

    <DefaultValue(True)>
    Public Property AllowSort As Boolean
        Set(value As Boolean)
            _allowSort = value
            btnUp.Visible = value
            btnDown.Visible = value
        End Set
        Get
            Return _allowSort
        End Get
    End Property

    <DefaultValue(0)>
    Public Property DisplayNameUDFID As CommonData.UserDefinedFieldId
        Set(value As CommonData.UserDefinedFieldId)
            _displayNameUDFID = value
            ' None hides the caption panel, and the text box is then not reloaded, so it keeps
            ' whatever text it last held.
            Dim isVisible As Boolean = (value <> CommonData.UserDefinedFieldId.None)
            If isVisible Then
                txtTypeDisplayName.Text = WellaBex.BusinessLayer.UserFieldsHelper.GetUserDefinedValue(_displayNameUDFID)
            End If
            pnlEditDisplayName.Visible = isVisible
        End Set
        Get
            Return _displayNameUDFID
        End Get
    End Property

    Public ReadOnly Property DesignMode As Boolean
        Get
            ' Design mode here depends only on UIUtils.IsDevStudio.
            If UIUtils.IsDevStudio Then Return True
            Return False
        End Get
    End Property

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        oh = New ConfiguratorOrderedHandler(Me.dgvItems, Me)
    End Sub

    Private Sub btnAdd_Click(sender As System.Object, e As System.EventArgs) Handles btnAdd.Click
        Me.AddNew()
    End Sub

    ''' <summary>
    ''' Only the first selected item counts, and only when it is a record row; an empty selection,
    ''' or a group or other non-record row, gives Nothing.
    ''' </summary>
    Public ReadOnly Property SelectedItem As Object
        Get
            If dgvItems.SelectedItems.Count > 0 Then
                Dim item As GridEXSelectedItem = dgvItems.SelectedItems(0)
                If item.RowType = RowType.Record Then
                    Return item.GetRow.DataRow
                End If
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Derived controls override these to veto an action on the given row; by default every row may
    ''' be edited or deleted.
    ''' </summary>
    Protected Overridable Function CanDelete(ByVal obj As Object) As Boolean
        Return True
    End Function
    Protected Overridable Function CanEdit(ByVal obj As Object) As Boolean
        Return True
    End Function

    Private Sub btdDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete.Click
        Dim selObj As Object = Me.SelectedItem
        If selObj Is Nothing Then Return
        If Not CanDelete(selObj) Then Return
        ' Delete runs only after OK is confirmed, and the global cache is cleared after it so
        ' cached data does not keep the removed row.
        If MessageBox.Show(Me, "Are you sure that you want to delete selected row", "Confirm", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> DialogResult.OK Then Return
        Delete(selObj)
        WellaBex.BusinessLayer.GlobalCache.ClearCache()
    End Sub


    Private Sub dgvCustomFields_DoubleClick(sender As System.Object, e As System.EventArgs) Handles dgvItems.DoubleClick
        Try
            Dim ga As Janus.Windows.GridEX.GridArea
            ' The hit-test area filters out double-clicks on headers, empty space and other
            ' non-row areas.
            ga = dgvItems.HitTest
            Select Case ga
                Case GridArea.Cell, GridArea.RowHeader, GridArea.PreviewRow
                    Dim selObj As Object = Me.SelectedItem
                    If selObj IsNot Nothing Then
                        If Not CanEdit(selObj) Then Return
                        ' ManageClicked is raised with cancellable arguments before editing, so a
                        ' handler that sets Cancel stops Edit; the Manage button raises the same
                        ' event but ignores Cancel.
                        Dim ea As CancelEventArgs = New CancelEventArgs
                        RaiseEvent ManageClicked(Me, ea)
                        If ea.Cancel Then Return
                        Edit(selObj)
                    End If
            End Select
        Catch ex As Exception
            ' Any failure while editing is shown through the log service instead of escaping the
            ' event handler.
            GCF.LogService.ShowEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Empty hooks that do nothing unless a derived control overrides them.
    ''' </summary>
    Public Overridable Sub Delete(ByVal obj As Object)
    End Sub

    Public Overridable Sub AddNew()
    End Sub

    Public Overridable Sub Edit(ByVal obj As Object)
    End Sub

    Private Sub dgvItems_SelectionChanged(sender As System.Object, e As System.EventArgs) Handles dgvItems.SelectionChanged
    End Sub

    Private Sub txtTypeDisplayName_Validated(sender As System.Object, e As System.EventArgs) Handles txtTypeDisplayName.Validated
        ' make sure the types are not duplicated
        If _displayNameUDFID <> CommonData.UserDefinedFieldId.None Then
            Dim otherField As CommonData.UserDefinedFieldId?
            ' TaskCategory1 and TaskCategory2 are checked against each other; for any other field,
            ' otherField stays Nothing and no duplicate check runs.
            If _displayNameUDFID = CommonData.UserDefinedFieldId.TaskCategory1 Then
                otherField = CommonData.UserDefinedFieldId.TaskCategory2
            ElseIf _displayNameUDFID = CommonData.UserDefinedFieldId.TaskCategory2 Then
                otherField = CommonData.UserDefinedFieldId.TaskCategory1
            End If
            If otherField IsNot Nothing Then
                ' Matching ignores case, so "Color" against an existing "color" is rejected, and
                ' the early return leaves the field unsaved while the text box keeps the typed
                ' text.
                If String.Equals(WellaBex.BusinessLayer.UserFieldsHelper.GetUserDefinedValue(otherField.Value), txtTypeDisplayName.Text, StringComparison.OrdinalIgnoreCase) Then
                    WellaBexApp.Show(Me, "You cannot set same caption for both Categories fields", "Duplicate", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return
                End If
            End If
            ' proceed
            Dim uf As WellaBex.BusinessLayer.UserDefinedField = WellaBex.BusinessLayer.UserDefinedField.GetUserDefinedField(CInt(_displayNameUDFID))
            If uf IsNot Nothing Then
                uf.Name = txtTypeDisplayName.Text
                If uf.IsDirty Then uf.SaveObject()
            End If
        End If
    End Sub

    <DefaultValue(False)>
    Public Property ManageVisible As Boolean
        Set(value As Boolean)
            _manageVisible = value
            btnManage.Visible = value
        End Set
        Get
            Return _manageVisible
        End Get
    End Property
   
    Private Sub btnManage_Click(sender As System.Object, e As System.EventArgs) Handles btnManage.Click
        RaiseEvent ManageClicked(Me, New System.ComponentModel.CancelEventArgs())
    End Sub

    Public Event ManageClicked As CancelEventHandler

    Private Sub btnUp_Click(sender As Object, e As System.EventArgs) Handles btnUp.Click
        ' Moving a row up or down is done entirely by the ordered handler.
        oh.MoveUp()
    End Sub


    ''' <summary>
    ''' Empty refresh hook for derived controls to fill in.
    ''' </summary>
    Public Overridable Sub RefreshData() Implements IRefreshable.RefreshData
    End Sub


    Private Sub btnDown_Click(sender As Object, e As System.EventArgs) Handles btnDown.Click
        oh.MoveDown()
    End Sub

    Private Sub cmdEnableAll_Click(sender As System.Object, e As System.EventArgs) Handles cmdEnableAll.Click
        ' The dialog defaults to No, and EnableAll receives Nothing together with True to enable
        ' every item.
        If WellaBexApp.Show(Me, "Do you want to ENABLE all items? This operation is not undoable.", WellaBexApp.MessageCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Return
        oh.EnableAll(Nothing, True)
    End Sub


    Private Sub cmdDisableAll_Click(sender As System.Object, e As System.EventArgs) Handles cmdDisableAll.Click
        If WellaBexApp.Show(Me, "Do you want to DISABLE all items? This operation is not undoable. You will most probably need to re-enable one or more items selectively after this operation.", WellaBexApp.MessageCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Return
        ' Same bulk path as Enable All, with False so that every item is disabled.
        oh.EnableAll(Nothing, False)
    End Sub
End Class
