Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

Public Class EditContactNameForm

    ''' <summary>
    ''' Each read builds a new ContactName from the current control values, so ValidateItem always
    ''' checks what is on screen and callers get a fresh object per read.
    ''' </summary>
    Public Property ContactName As ContactName
        Get
            ' Prefix and suffix pass through BizUtils.Trim with 32 and 12; the typed names are
            ' bounded only by their boxes' MaxLength (32, 64, 32).
            Return New ContactName() With {.PrefixName = BizUtils.Trim(cmbPrefix.Text, 32),
                                           .SuffixName = BizUtils.Trim(cmbSuffix.Text, 12),
                                           .FirstName = txtFirstName.Text,
                                           .LastName = txtLastName.Text,
                                           .MiddleName = txtMiddleName.Text}
        End Get
        Set(ByVal value As WellaBex.BusinessLayer.ContactName)
            ' The Load handler calls InitCombos again, so setting this before showing the form
            ' initializes both combos twice.
            InitCombos()
            cmbPrefix.Text = value.PrefixName
            cmbSuffix.Text = value.SuffixName
            txtFirstName.Text = value.FirstName
            txtLastName.Text = value.LastName
            txtMiddleName.Text = value.MiddleName
        End Set
    End Property

    Private Sub InitCombos()
        cmbPrefix.Init(ObjectTypeID.ContactPrefixes, False)
        cmbSuffix.Init(ObjectTypeID.ContactSuffixes, False)
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' DialogResult is set only when validation passes; on failure the dialog stays open with
        ' the error icon shown on the first-name box.
        If ValidateItem() Then
            ''fill the Global Cache on need 
            BusinessLayer.GlobalCache.ClearCache()
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

    ''' <summary>
    ''' Passes only if ContactName.IsEmpty is false for the name built from the current boxes.
    ''' </summary>
    Private Function ValidateItem() As Boolean
        Dim bFail As Boolean = False

        ' Validate firstname
        If ContactName.IsEmpty Then
            ' The error is attached to the first-name box whatever IsEmpty tested.
            Me.ErrorProvider1.SetError(txtFirstName, "Name is required.")
            bFail = True
        Else
            ' Setting an empty message removes the error icon from the box.
            Me.ErrorProvider1.SetError(txtFirstName, "")
        End If

        If bFail Then Return False
        Return True

    End Function

    ''' <summary>
    ''' Runs when focus leaves the first-name box and tests only that box's text, while the OK
    ''' button goes through ContactName.IsEmpty.
    ''' </summary>
    Private Sub txtName_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFirstName.Validated
        If String.IsNullOrEmpty(txtFirstName.Text) Then
            Me.ErrorProvider1.SetError(txtFirstName, "Name is required.")
        Else
            Me.ErrorProvider1.SetError(txtFirstName, "")
        End If
    End Sub

    Private Sub cmbSuffix_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSuffix.Click

    End Sub

    Private Sub EditContactNameForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Loads the prefix and suffix lists when the form first loads.
        InitCombos()
    End Sub
End Class
