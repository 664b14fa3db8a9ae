' Downloads one file asynchronously through a WebClient while showing progress, then runs a
' callback supplied by the caller when it finishes. StartDownload begins the transfer, and
' progress events drive the bar. The completion handler closes the form with OK after the callback
' runs, or without a result on cancel or error. Closing the form or clicking Cancel aborts a
' running download.
Imports System.Net
Imports System.ComponentModel

Public Class frmDownload

    Private WithEvents downloadClient As New WebClient
    Private _callback As Action

    Public Sub New()
        InitializeComponent()
        If components Is Nothing Then
            components = New System.ComponentModel.Container()
        End If
        ' Registering the client in components disposes it together with the form.
        components.Add(downloadClient)
    End Sub

    Public Sub StartDownload(ByVal downloadFrom As Uri, ByVal downloadTo As String, ByVal callback As Action)
        ' Only one download is allowed per form, so a second call while the first is still running
        ' throws.
        If downloadClient.IsBusy Then
            Throw New InvalidOperationException("Download has already started")
        End If
        _callback = callback
        downloadClient.DownloadFileAsync(downloadFrom, downloadTo)
    End Sub

    Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
        If downloadClient.IsBusy Then
            ' Cancelling still raises DownloadFileCompleted with Cancelled set, which is why that
            ' handler checks IsDisposed and Visible before closing.
            downloadClient.CancelAsync()
        End If
        MyBase.OnClosed(e)
    End Sub

    Private Sub downloadClient_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles downloadClient.DownloadFileCompleted
        Try
            If e.Cancelled Then
                If Not Me.IsDisposed AndAlso Me.Visible Then
                    Me.Close()
                End If
                Exit Sub
            End If
            If e.Error IsNot Nothing Then
                GCF.LogService.ShowEx(e.Error)
                Me.Close()
                Exit Sub
            End If
            If _callback IsNot Nothing Then
                _callback()
            End If
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            GCF.LogService.ShowEx(ex)
        End Try
    End Sub

    Private Sub downloadClient_DownloadProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs) Handles downloadClient.DownloadProgressChanged
        progressBar.Value = e.ProgressPercentage
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' The button is disabled so repeated clicks do nothing. The form closes once the cancelled
        ' completion event arrives.
        btnCancel.Enabled = False
        downloadClient.CancelAsync()
    End Sub
End Class
