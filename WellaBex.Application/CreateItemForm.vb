' A dialog that gathers a new item's name, optional code, description, enabled flag and parent,
' with an access-permissions editor in a second split panel. The constructor collapses that panel
' and narrows the form to the first panel. InitPermissions shows the panel again and loads the
' editor. Save writes permissions only while the panel is shown. Pressing OK closes the dialog
' with DialogResult.OK only after the name validator passes, and clears the global cache first.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData
Imports WellaBex.CommonData.UI
Imports WellaBex.WinControls.Skins.JanusSkins

Public Class CreateItemForm
    Private widthOrg As Integer
    Private _nameValidator As FieldNameValidator

    Private _codeLength As Integer
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Keeps the designed width so InitPermissions can restore it when the permissions panel is
        ' shown again.
        widthOrg = Me.Width
        ' Panel1's width (the splitter distance; Mono lays the panels out only later) must be read
        ' before collapsing Panel2, because after that Panel1 fills the whole split.
        Dim panel1Width As Integer = SplitShowPermissions.SplitterDistance
        ShowPermissions = False
        Me.Width = panel1Width

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Property ItemName() As String
        Get
            Return txtName.Text
        End Get
        Set(ByVal value As String)
            txtName.Text = value
        End Set
    End Property

    Public ReadOnly Property NameValidator() As FieldNameValidator
        Get
            ' The validator is created on first use and bound to txtName and the form's error
            ' provider, so every later call reuses the same instance.
            If _nameValidator Is Nothing Then
                UIUtils.CreateComponent(Me.components, _nameValidator)
                _nameValidator.Init(txtName)
                _nameValidator.ErrorProvider = Me.ErrorProvider1
            End If
            Return _nameValidator
        End Get
    End Property
    Public Property ShowCodeLength() As Integer
        Get
            Return _codeLength
        End Get
        Set(ByVal value As Integer)
            _codeLength = value
            ' Zero or a negative value hides the code label and box. The value is still stored and
            ' returned by the getter.
            If value <= 0 Then
                lblCode.Visible = False
                txtCode.Visible = False
            Else
                lblCode.Visible = True
                txtCode.Visible = True
                txtCode.MaxLength = value
                Using g As Graphics = Me.CreateGraphics()
                    ' Sizes the box to fit value wide "W" characters in its own font. For example,
                    ' 6 measures "WWWWWW", so any code up to MaxLength fits. MeasureString returns
                    ' a Single, which CInt rounds.
                    txtCode.Width = CInt(g.MeasureString(New String("W"c, value), txtCode.Font).Width)
                End Using

            End If
        End Set
    End Property

    Private _showPermissions As Boolean = True
    <System.ComponentModel.DefaultValue(True)> _
    Public Property ShowPermissions() As Boolean
        Get
            Return _showPermissions
        End Get
        Set(ByVal value As Boolean)
            _showPermissions = value
            SplitShowPermissions.Panel2Collapsed = Not _showPermissions
        End Set
    End Property
    Public Sub InitPermissions(ByVal id As Guid, ByVal objectTypeID As ObjectTypeID)
        ShowPermissions = True
        ' The width is restored only before the window exists, so a form that is already shown
        ' keeps its current size.
        If Not IsHandleCreated Then Me.Width = widthOrg
        EditAccess.Init(id, objectTypeID, False)
    End Sub

    Public Sub Save()
        ' When permissions are hidden, nothing is saved here.
        If ShowPermissions Then
            EditAccess.Save()
        End If
    End Sub
    Public Property ParentID() As Guid?
        Get
            ' A hidden combo returns Nothing whatever its selection is, so callers can tell that
            ' no parent list was offered.
            If ParentComboBox.Visible Then
                Return ParentComboBox.SelectedId
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As Guid?)
            ' Assigning Nothing selects Guid.Empty.
            ParentComboBox.SelectedId = value.GetValueOrDefault()
        End Set
    End Property
    Public Sub InitParentCombo(ByVal text As String, ByVal items As IEnumerable(Of NameWithId))
        If items IsNot Nothing Then
            ParentComboBox.Items = items.ToArray()
            ' An empty list leaves the label and combo as they were, so no empty choice is ever
            ' shown.
            If ParentComboBox.Items.Count > 0 Then
                ParentComboLabel.Text = text
                ParentComboLabel.Visible = True
                ParentComboBox.Visible = True
            End If
        End If
    End Sub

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

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        If NameValidator.Validate() Then
            ' A failed validation skips this block and leaves the dialog open.
            GlobalCache.ClearCache()
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' This handles the Validated event of both text boxes but checks only the name. It sets the
    ''' message when the name is empty and clears it otherwise.
    ''' </summary>
    Private Sub txtName_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCode.Validated, txtName.Validated
        If String.IsNullOrEmpty(txtName.Text) Then
            ErrorProvider1.SetError(txtName, "Name is required.")
        Else
            ErrorProvider1.SetError(txtName, "")
        End If
    End Sub


    Private Sub UiGroupBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UiGroupBox1.Click

    End Sub
End Class
