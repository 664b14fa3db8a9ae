''' <summary>
''' Trial state and activation of the program: the user enters a name and an activation key.
''' An accepted key closes the box with OK; any other close is Cancel.
''' </summary>
Public Class RegistrationBox
    Inherits System.Windows.Forms.Form

    Private ReadOnly lblTrial As New Label()
    Private ReadOnly lblStarted As New Label()
    Private ReadOnly lblName As New Label()
    Private ReadOnly txtName As New TextBox()
    Private ReadOnly lblKey As New Label()
    Private ReadOnly txtKey As New TextBox()
    Private ReadOnly btnActivate As New Button()
    Private ReadOnly btnClose As New Button()

    Public Sub New()
        Text = WellaBexApp.ApplicationTitle & " Registration"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        ClientSize = New Size(420, 190)

        lblTrial.SetBounds(12, 12, 396, 20)
        lblStarted.SetBounds(12, 34, 396, 20)
        lblName.Text = "Name:"
        lblName.SetBounds(12, 68, 100, 20)
        txtName.SetBounds(118, 66, 290, 22)
        lblKey.Text = "Activation key:"
        lblKey.SetBounds(12, 100, 100, 20)
        txtKey.SetBounds(118, 98, 290, 22)

        btnActivate.Text = "Activate"
        btnActivate.SetBounds(230, 150, 86, 26)
        AddHandler btnActivate.Click, AddressOf btnActivate_Click

        btnClose.Text = "Close"
        btnClose.SetBounds(322, 150, 86, 26)
        btnClose.DialogResult = DialogResult.Cancel

        Controls.AddRange(New Control() {lblTrial, lblStarted, lblName, txtName, lblKey, txtKey, btnActivate, btnClose})
        AcceptButton = btnActivate
        CancelButton = btnClose

        If WellaBexApp.IsTrial Then
            Dim firstRun As DateTime?
            Dim days As Integer = WellaBexApp.DaysLeft(firstRun)
            lblTrial.Text = If(days > 0, String.Format("Trial version: {0} days left", days), "Your trial period has expired.")
            If firstRun.HasValue Then SetDate(firstRun.Value)
        End If
    End Sub

    ''' <summary>
    ''' The date the trial started.
    ''' </summary>
    Public Sub SetDate(ByVal value As DateTime)
        lblStarted.Text = String.Format("Started using on {0:D}", value)
    End Sub

    Private Sub btnActivate_Click(ByVal sender As Object, ByVal e As EventArgs)
        If String.IsNullOrWhiteSpace(txtName.Text) OrElse String.IsNullOrWhiteSpace(txtKey.Text) Then
            WellaBexApp.Show(Me, "Please enter your name and the activation key.", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        If WellaBexApp.Activate(txtName.Text.Trim(), txtKey.Text.Trim()) Then
            DialogResult = DialogResult.OK
            Close()
        Else
            WellaBexApp.Show(Me, "The activation key is not valid.", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

End Class
