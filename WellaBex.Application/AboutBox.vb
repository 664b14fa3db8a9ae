Imports System.Reflection

''' <summary>
''' Program name, version, copyright and trial state.
''' </summary>
Public Class AboutBox
    Inherits System.Windows.Forms.Form

    Private ReadOnly lblTitle As New Label()
    Private ReadOnly lblVersion As New Label()
    Private ReadOnly lblCopyright As New Label()
    Private ReadOnly lblTrial As New Label()
    Private ReadOnly btnOk As New Button()

    Public Sub New()
        Text = "About " & WellaBexApp.ApplicationTitle
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        ClientSize = New Size(360, 160)

        lblTitle.Text = WellaBexApp.ApplicationTitle
        lblTitle.Font = New Font(Font.FontFamily, Font.Size + 4, FontStyle.Bold)
        lblTitle.SetBounds(12, 12, 336, 28)
        lblVersion.Text = "Version " & WellaBexApp.CurrentVersionText
        lblVersion.SetBounds(12, 46, 336, 20)
        lblCopyright.Text = GetCopyright()
        lblCopyright.SetBounds(12, 68, 336, 20)
        lblTrial.SetBounds(12, 90, 336, 20)
        If WellaBexApp.IsTrial Then
            lblTrial.Text = String.Format("Trial version: {0} days left", WellaBexApp.DaysLeft())
        End If

        btnOk.Text = "OK"
        btnOk.SetBounds(262, 124, 86, 26)
        btnOk.DialogResult = DialogResult.OK

        Controls.AddRange(New Control() {lblTitle, lblVersion, lblCopyright, lblTrial, btnOk})
        AcceptButton = btnOk
        CancelButton = btnOk
    End Sub

    Private Shared Function GetCopyright() As String
        Dim program As Assembly = If(Assembly.GetEntryAssembly(), GetType(AboutBox).Assembly)
        Dim attrs As Object() = program.GetCustomAttributes(GetType(AssemblyCopyrightAttribute), False)
        If attrs.Length = 0 Then Return ""
        Return DirectCast(attrs(0), AssemblyCopyrightAttribute).Copyright
    End Function

End Class
