Imports WellaBex.BusinessLayer
Imports System.Windows.Forms
Imports System.IO

Public Class ShellExecuteForm

    ''' <summary>
    ''' Must run on the UI thread, because the form is shown with the main form as owner.
    ''' </summary>
    Public Shared Sub Launch(ByVal url As String)
        Dim frm As New ShellExecuteForm
        frm.txtUrl.Text = url
        frm.bgWorker.RunWorkerAsync(url)
        frm.Show(WellaBexApp.MainForm)
    End Sub

    Private Sub bgWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgWorker.DoWork
        ' Any exception from Process.Start reaches RunWorkerCompleted as e.Error. Using disposes
        ' the returned process handle, and skips disposal when Process.Start returns Nothing.
        Using System.Diagnostics.Process.Start(CType(e.Argument, String))
            'found exception thrown from process handle 0(expected)
            'following threads suggestions the 'using' will
            'make the exception to go away

            'http://www.codeproject.com/Questions/482176/Process-StartplusThrows-exception
            'Opening TIFF file with Process.Start throws exception
            '>> to ignore, use "using()" around the "process.start" command to prevent the exception
            '>> adding "Process p = " did not avoid exception
        End Using
    End Sub

    Private Sub bgWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorker.RunWorkerCompleted
        If e.Error Is Nothing Then
            ' Success closes the window; on failure it stays open so the address can still be
            ' copied.
            Me.Close()
        Else
            pbAction.Visible = False
            lblError.Text = e.Error.Message
            ' lblFailOpen sits at the same spot as lblOpening, so the two labels are swapped.
            lblFailOpen.Visible = True
            lblOpening.Visible = False
            pbError.Image = SystemIcons.Error.ToBitmap
        End If
    End Sub
    Private Sub lnkCopy_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkCopy.LinkClicked
        Clipboard.SetText(txtUrl.Text)
        ToolTip1.Show("Clipboard set", lnkCopy)
    End Sub
End Class
