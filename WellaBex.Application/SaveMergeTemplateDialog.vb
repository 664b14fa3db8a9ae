Public Class SaveMergeTemplateDialog

    Public Sub New()
        InitializeComponent()
    End Sub

    Public ReadOnly Property FileName As String
        Get
            Return String.Format("{0}\{1}.doc", WellaBexApp.GetMergeTemplatesFolder(), Me.txtTemplateName.Text)
        End Get
    End Property

    Private Sub txtTemplateName_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTemplateName.KeyPress
        If (Char.IsLetterOrDigit(e.KeyChar) Or Char.IsControl(e.KeyChar) Or Char.IsWhiteSpace(e.KeyChar)) = False Then
            e.Handled = True
        End If
    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOk.Click
        If String.IsNullOrEmpty(Me.txtTemplateName.Text) Then
            Me.ErrorProvider1.SetError(Me.txtTemplateName, "Template name cannot be empty.")
        Else
            Me.ErrorProvider1.SetError(Me.txtTemplateName, "")
            If IO.File.Exists(FileName) Then
                If Not WellaBexApp.Show(
                       "Template with same name already exists." & Environment.NewLine &
                       "Do you want replace this template?",
                       WellaBexApp.MessageCaption,
                       MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.Yes Then
                    Exit Sub
                End If
            End If
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub
End Class
