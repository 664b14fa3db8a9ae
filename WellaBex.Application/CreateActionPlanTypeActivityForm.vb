''' <summary>
''' Edits one activity of an action plan type in a dialog. Its properties read and write the
''' activity type, regarding text, assignee and start and due day offsets straight from the
''' controls, so callers set them before showing the form and read them after it closes. OK closes
''' the dialog with DialogResult OK only when the regarding text passes validation, and it clears
''' the global business cache first.
''' </summary>
Public Class CreateActionPlanTypeActivityForm

  Public Sub New()
    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    If WellaBexApp.IsSingleVersion Then
      UiGroupBox3.Visible = False
    End If

  End Sub

  Public Property ActivityTypeId() As Guid
    Get
      Return cbxActivityType.SelectedActivityTypeIndex
    End Get
    Set(ByVal value As Guid)
      cbxActivityType.SelectedActivityTypeIndex = value
    End Set
  End Property

  Public ReadOnly Property ActivityType() As String
    Get
      ' Returns an empty string rather than failing when no activity type is selected.
      If cbxActivityType.SelectedItem Is Nothing Then Return ""
      Return cbxActivityType.SelectedItem.DataRow.Name
    End Get
  End Property

  Public Property Regarding() As String
    Get
      Return txtRegarding.Text
    End Get
    Set(ByVal value As String)
      txtRegarding.Text = value
    End Set
  End Property

  Public Property AssignedToId() As Guid
    Get
      Return cbxAssignedTo.SelectedUserId
    End Get
    Set(ByVal value As Guid)
      cbxAssignedTo.SelectedUserId = value
    End Set
  End Property

  Public Property StartAfterDays() As Integer
    Get
      Return nudStartAfterDays.Value
    End Get
    Set(ByVal value As Integer)
      nudStartAfterDays.Value = value
    End Set
  End Property

  Public Property DueAfterDays() As Integer
    Get
      Return nudDueAfterDays.Value
    End Get
    Set(ByVal value As Integer)
      nudDueAfterDays.Value = value
    End Set
  End Property

  Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
    ' On failure DialogResult stays unset, so the dialog remains open with the error icon shown.
    If ValidateItem() Then
      WellaBex.BusinessLayer.GlobalCache.ClearCache()
      Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End If
  End Sub

  Private Function ValidateItem() As Boolean
    Dim _mustReturn As Boolean = False

    ' Text made only of spaces is not empty, so it passes this check.
    If String.IsNullOrEmpty(txtRegarding.Text) Then
      ErrorProvider1.SetError(txtRegarding, "Regarding is required.")
      _mustReturn = True
    Else
      ' An empty message removes any error icon left from an earlier failure.
      ErrorProvider1.SetError(txtRegarding, "")
    End If


    ' Each check only sets the flag, so every failing field gets its icon before the method
    ' returns.
    If _mustReturn Then Return False

    Return True
  End Function
    ''' <summary>
    ''' Runs the same required check when focus leaves the box, so the icon updates before OK is
    ''' pressed.
    ''' </summary>
    Private Sub txtRegarding_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRegarding.Validated

        If String.IsNullOrEmpty(txtRegarding.Text) Then
            ErrorProvider1.SetError(txtRegarding, "Regarding is required.")
        Else
            ErrorProvider1.SetError(txtRegarding, "")
        End If
    End Sub


End Class
