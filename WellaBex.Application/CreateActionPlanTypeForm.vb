' Edits an action plan type in a modal dialog. The caller binds an ActionPlanType, and its
' activity templates appear in a grid. The add, remove and double-click handlers change that
' collection in place and then rebind the grid. Name, description and enabled state are exposed
' only as properties over the controls, not written to the bound object here. OK closes the dialog
' only after the lazily created name validator passes, and it clears the global cache first.
' BindActionPlanType must run before any activity handler, since they all read _actionPlanType.
Imports WellaBex.BusinessLayer

Public Class CreateActionPlanTypeForm

#Region " Fields "

    Private _nameValidator As FieldNameValidator

    Private _actionPlanType As ActionPlanType

#End Region


#Region " Constructor "

    Public Sub New()
        InitializeComponent()

        If WellaBexApp.IsSingleVersion Then
            ' Only the column is hidden; AssignedToId is still copied to and from the activity
            ' form in the add and edit handlers.
            dgvActivities.CurrentTable.Columns("AssignedTo").Visible = False
        End If
    End Sub

#End Region


#Region " Properties "

    Public ReadOnly Property NameValidator() As FieldNameValidator
        Get
            ' Created on first use and registered in components so it is disposed with the form,
            ' then tied to txtName and reporting through ErrorProvider1.
            If _nameValidator Is Nothing Then
                UIUtils.CreateComponent(Of FieldNameValidator)(components, _nameValidator)
                _nameValidator.Init(txtName)
                _nameValidator.ErrorProvider = ErrorProvider1
            End If
            Return _nameValidator

        End Get
    End Property

    Public Property ItemName() As String
        Get
            Return txtName.Text
        End Get
        Set(ByVal value As String)
            txtName.Text = value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return txtDescription.Text
        End Get
        Set(ByVal value As String)
            txtDescription.Text = value
        End Set
    End Property

    Public Property IsEnabled() As Boolean
        Get
            Return chkEnabled.Checked
        End Get
        Set(ByVal value As Boolean)
            chkEnabled.Checked = value
        End Set
    End Property

#End Region

    Public Sub BindActionPlanType(ByRef actionPlanType As ActionPlanType)
        _actionPlanType = actionPlanType
        ' Reading NameValidator here also creates the validator if nothing has touched it yet.
        Me.NameValidator.ValueId = actionPlanType.ActionPlanTypeId
        BindActivities()
    End Sub

    Private Sub BindActivities()
        ' Clearing DataSource before reassigning the same collection reference makes the grid
        ' rebind, so added, removed or edited rows show.
        dgvActivities.DataSource = Nothing
        dgvActivities.DataSource = _actionPlanType.ActionPlanTypeActivities
    End Sub

    Private Sub btnOk_Click(sender As System.Object, e As System.EventArgs) Handles btnOk.Click
        ' On failure the dialog stays open and the validator shows its error through the
        ' ErrorProvider.
        If ValidateItem() = False Then
            Exit Sub
        End If

        ' Setting DialogResult on a modal form closes it.
        GlobalCache.ClearCache()
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Function ValidateItem() As Boolean
        Return Me.NameValidator.Validate()
    End Function

    Private Sub btnAddActivity_Click(sender As System.Object, e As System.EventArgs) Handles btnAddActivity.Click
        Dim form = New CreateActionPlanTypeActivityForm()
        form.Text = "New Activity Template"
        If form.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' Both ActivityTypeId and ActivityType are copied, and the parent id comes from the
            ' bound type.
            Dim activity = ActionPlanTypeActivity.NewActionPlanTypeActivity()
            activity.ActivityTypeId = form.ActivityTypeId
            activity.ActivityType = form.ActivityType
            activity.Regarding = form.Regarding
            activity.AssignedToId = form.AssignedToId
            activity.StartAfterDays = form.StartAfterDays
            activity.DueAfterDays = form.DueAfterDays
            activity.ActionPlanTypeId = _actionPlanType.ActionPlanTypeId
            _actionPlanType.ActionPlanTypeActivities.Add(activity)
            BindActivities()
        End If
        ' Runs whether the user confirmed or cancelled, because a form shown with ShowDialog is
        ' not disposed when it closes.
        form.Dispose()
    End Sub

    Private Sub btnRemoveActivity_Click(sender As System.Object, e As System.EventArgs) Handles btnRemoveActivity.Click
        ' With several rows selected only the first is removed; with none nothing happens.
        If dgvActivities.SelectedItems.Count > 0 Then
            _actionPlanType.ActionPlanTypeActivities.Remove(DirectCast(dgvActivities.SelectedItems(0).GetRow().DataRow, ActionPlanTypeActivity))
            BindActivities()
        End If
    End Sub

    Private Sub dgvActivities_DoubleClick(sender As Object, e As System.EventArgs) Handles dgvActivities.DoubleClick
        ' The parameterless HitTest checks the current mouse position; double-clicks on areas not
        ' listed below are ignored.
        Dim area = dgvActivities.HitTest()

        Select Case area
            Case Janus.Windows.GridEX.GridArea.RecordField, Janus.Windows.GridEX.GridArea.RowIndicator, Janus.Windows.GridEX.GridArea.Cell
                Dim item = dgvActivities.SelectedItems(0)
                ' Only record rows carry an ActionPlanTypeActivity in DataRow, so other row types
                ' are skipped.
                If (item.RowType = Janus.Windows.GridEX.RowType.Record) Then
                    Dim activity = DirectCast(item.GetRow().DataRow, ActionPlanTypeActivity)
                    Dim form = New CreateActionPlanTypeActivityForm()
                    form.Text = "Edit Activity Template"
                    ' Only the type id is preset; ActivityType is read back from the form together
                    ' with the id on OK.
                    form.ActivityTypeId = activity.ActivityTypeId
                    form.Regarding = activity.Regarding
                    form.AssignedToId = activity.AssignedToId
                    form.StartAfterDays = activity.StartAfterDays
                    form.DueAfterDays = activity.DueAfterDays
                    ' On cancel the activity keeps its values, because fields are copied back only
                    ' on OK.
                    If form.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                        activity.ActivityTypeId = form.ActivityTypeId
                        activity.ActivityType = form.ActivityType
                        activity.Regarding = form.Regarding
                        activity.AssignedToId = form.AssignedToId
                        activity.StartAfterDays = form.StartAfterDays
                        activity.DueAfterDays = form.DueAfterDays
                        BindActivities()
                    End If
                    form.Dispose()
                End If
        End Select
    End Sub
End Class
