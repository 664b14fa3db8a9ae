Imports System.IO

''' <summary>
''' Asks for the name to save an e-mail template under. The list offers the templates already in
''' the HTML templates folder (choosing one overwrites it after a question); FileName is the
''' template's .html file in that folder.
''' </summary>
Public Class SaveHtmlTemplateDialog
    Inherits System.Windows.Forms.Form

    Private ReadOnly lblName As System.Windows.Forms.Label
    Private ReadOnly cmbName As System.Windows.Forms.ComboBox
    Private ReadOnly btnOk As System.Windows.Forms.Button
    Private ReadOnly btnCancel As System.Windows.Forms.Button
    Private ReadOnly errorProvider As System.Windows.Forms.ErrorProvider

    Public Sub New()
        lblName = New System.Windows.Forms.Label()
        lblName.AutoSize = True
        lblName.Location = New System.Drawing.Point(12, 12)
        lblName.Text = "Template name:"
        cmbName = New System.Windows.Forms.ComboBox()
        cmbName.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        cmbName.Location = New System.Drawing.Point(12, 30)
        cmbName.Size = New System.Drawing.Size(300, 21)
        cmbName.TabIndex = 0
        btnOk = New System.Windows.Forms.Button()
        btnOk.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        btnOk.Location = New System.Drawing.Point(156, 66)
        btnOk.Size = New System.Drawing.Size(75, 23)
        btnOk.TabIndex = 1
        btnOk.Text = "Save"
        AddHandler btnOk.Click, AddressOf OnOkClick
        btnCancel = New System.Windows.Forms.Button()
        btnCancel.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        btnCancel.DialogResult = DialogResult.Cancel
        btnCancel.Location = New System.Drawing.Point(237, 66)
        btnCancel.Size = New System.Drawing.Size(75, 23)
        btnCancel.TabIndex = 2
        btnCancel.Text = "Cancel"
        errorProvider = New System.Windows.Forms.ErrorProvider()
        errorProvider.ContainerControl = Me
        Me.Controls.AddRange(New Control() {lblName, cmbName, btnOk, btnCancel})
        Me.AcceptButton = btnOk
        Me.CancelButton = btnCancel
        Me.ClientSize = New System.Drawing.Size(324, 101)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "Save Template"
    End Sub

    Private Shared ReadOnly Property TemplatesFolder() As String
        Get
            Return WellaBexApp.GetHtmlTemplatesFolder()
        End Get
    End Property

    ''' <summary>The template file to write: the name typed, as an .html file of the templates folder.</summary>
    Public ReadOnly Property FileName() As String
        Get
            Return Path.Combine(TemplatesFolder, cmbName.Text.Trim() & ".html")
        End Get
    End Property

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        Dim folder As New DirectoryInfo(TemplatesFolder)
        If folder.Exists Then
            For Each file As FileInfo In folder.GetFiles("*.html").OrderBy(Function(f) f.Name)
                Dim name As String = Path.GetFileNameWithoutExtension(file.Name)
                If name.Length > 0 Then cmbName.Items.Add(name)
            Next
        End If
    End Sub

    Private Sub OnOkClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim name As String = cmbName.Text.Trim()
        If name.Length = 0 Then
            errorProvider.SetError(cmbName, "Template name cannot be empty.")
            Return
        End If
        If name.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 Then
            errorProvider.SetError(cmbName, "The name cannot contain any of these characters: \ / : * ? "" < > |")
            Return
        End If
        errorProvider.SetError(cmbName, "")
        If File.Exists(FileName) AndAlso
           WellaBexApp.Show(Me, String.Format("The template '{0}' already exists. Do you want to replace it?", name),
                            WellaBexApp.MessageCaption, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then
            Return
        End If
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

End Class
