' Drives a ClickOnce update check and download through a single progress form. Run reuses or
' creates the form, and Launch starts an asynchronous check. The deployment's completion events
' then ask whether to download, start UpdateAsync, and finally offer a restart. The
' checkingUpdates and downloading flags record which asynchronous phase is running, so Run knows
' whether to bring the form forward and the button knows which operation to cancel. The shared
' instance points to the live form and is cleared when the form closes.
Imports System.Deployment.Application
Imports System.ComponentModel
Imports WellaBex.Application.My

Partial Public Class frmCheckForClickOnceUpdate

    ''' <summary>
    ''' True from Launch until CheckForUpdateCompleted fires.
    ''' </summary>
    Private checkingUpdates As Boolean
    ''' <summary>
    ''' True from the start of UpdateAsync until UpdateCompleted fires.
    ''' </summary>
    Private downloading As Boolean

    Private WithEvents d As ApplicationDeployment

    ''' <summary>
    ''' Set by every constructor call and cleared on FormClosed, so Run can find the live form
    ''' across calls.
    ''' </summary>
    Private Shared instance As frmCheckForClickOnceUpdate

    Public Sub New()
        InitializeComponent()
        instance = Me
    End Sub

    Private Function Launch() As Boolean
        ' Because d is declared WithEvents, this assignment also hooks up the Handles d.* handlers
        ' below.
        d = ApplicationDeployment.CurrentDeployment
        If d Is Nothing Then
            Me.Close()
            Return False
        End If

        checkingUpdates = True
        GCF.LogService.LogInformation("Start check for updates: ActivationUri '{0}', UpdateLocation '{1}'; current version {2}", d.ActivationUri, d.UpdateLocation, d.CurrentVersion)
        Try
            d.CheckForUpdateAsync()
        Catch ex As Exception
            GCF.LogService.ShowEx(ex, "Unable to check for updates", True)
            Return False
        End Try

        ' The form is shown only after the asynchronous check has started, so a failure to start
        ' leaves it hidden for Run to close.
        Me.Show()
        Return True
    End Function

    ''' <summary>
    ''' Brings the tracked form to the front while it checks or downloads, else relaunches it if it
    ''' is still alive. A disposed form, or one whose relaunch fails, is dropped and replaced by a
    ''' new form.
    ''' </summary>
    Public Shared Sub Run()
        Try

            Dim form = instance

            If form IsNot Nothing AndAlso form.IsDisposed Then
                instance = Nothing
                form = Nothing
            End If

            If form IsNot Nothing Then
                ' While a phase is running, another Run only brings the existing form forward
                ' instead of starting a second check.
                If form.checkingUpdates OrElse form.downloading Then
                    form.Activate()
                ElseIf Not form.IsDisposed Then
                    If Not form.Launch() Then
                        form.Close()
                        form = Nothing
                        instance = Nothing
                    End If
                End If
            End If

            ' Covers both the case with no tracked form and a form dropped above; a new form that
            ' fails to launch is closed.
            If form Is Nothing OrElse form.IsDisposed Then
                form = New frmCheckForClickOnceUpdate()
                If Not form.Launch() Then
                    form.Close()
                End If
            End If

        Catch exp As Exception
            GCF.LogService.Log(exp, "")
        End Try
    End Sub

    Private Sub d_CheckForUpdateCompleted(ByVal sender As Object, ByVal e As System.Deployment.Application.CheckForUpdateCompletedEventArgs) Handles d.CheckForUpdateCompleted
        checkingUpdates = False

        If e.Cancelled Then
            WellaBexApp.ShowError("Update cancelled")
            Me.Close()

        ElseIf e.Error IsNot Nothing Then
            WellaBexApp.ShowEx(e.Error)
            Me.Close()
        Else
            Dim updateSize As Long
            Dim updateAvailable As Boolean

            Try
                If e.UpdateAvailable Then
                    GCF.LogService.LogInformation("Update received: version {0}, current version {1}", e.AvailableVersion, d.CurrentVersion)
                    updateSize = e.UpdateSizeBytes
                Else
                    GCF.LogService.LogInformation("Update received: not available")
                    updateSize = 0
                End If
                updateAvailable = e.UpdateAvailable AndAlso (d.CurrentVersion.CompareTo(e.AvailableVersion) < 0)
            Catch ex As Exception
                GCF.LogService.ShowEx(ex)
                updateAvailable = False
                updateSize = 0
            End Try

            If updateAvailable Then
                ' The byte count is shown with group separators, for example 1,234,567 bytes.
                If WellaBexApp.Show(String.Format("Update is available: version {0}, {1:#,##0} bytes. Do you want to download it?", e.AvailableVersion, updateSize), Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.OK Then
                    Try
                        ' Setting the flag before UpdateAsync makes the button cancel the download
                        ' rather than the finished check.
                        downloading = True
                        ProgressBar1.Value = 0
                        lblDownloadingUpdates.Visible = True
                        lblCheckingUpdates.Visible = False
                        d.UpdateAsync()
                    Catch ex As Exception
                        GCF.LogService.LogWarningOnce(ex.ToString())
                        WellaBexApp.ShowEx(ex)
                        Me.Close()
                    End Try
                Else
                    Me.Close()
                End If
            Else
                WellaBexApp.Show("No updates available", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Close()
            End If
        End If
    End Sub

    Private Sub d_CheckForUpdateProgressChanged(ByVal sender As Object, ByVal e As System.Deployment.Application.DeploymentProgressChangedEventArgs) Handles d.CheckForUpdateProgressChanged
        ProgressBar1.Value = e.ProgressPercentage
    End Sub

    Private Sub d_UpdateCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles d.UpdateCompleted
        downloading = False

        ' The form is hidden before any message appears, and a cancelled download simply closes it
        ' with no message.
        Me.Hide()
        If e.Cancelled Then

        ElseIf e.Error IsNot Nothing Then
            GCF.LogService.ShowEx(e.Error)
        Else
            If WellaBexApp.Show("Update completed. You need to restart WellaBex application to launch new version. Restart now?", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.OK Then
                System.Windows.Forms.Application.Restart()
            End If
        End If
        Me.Close()
    End Sub

    Private Sub d_UpdateProgressChanged(ByVal sender As Object, ByVal e As System.Deployment.Application.DeploymentProgressChangedEventArgs) Handles d.UpdateProgressChanged
        ProgressBar1.Value = e.ProgressPercentage
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' With no deployment the button just closes the form. Otherwise it cancels whichever
        ' asynchronous phase is running, and the matching completion handler then closes the form.
        If d Is Nothing Then
            Me.Close()
        ElseIf checkingUpdates Then
            d.CheckForUpdateAsyncCancel()
        ElseIf downloading Then
            d.UpdateAsyncCancel()
        End If
    End Sub

    Private Sub frmCheckForUpdate_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    Private Sub frmCheckForUpdate_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Clearing instance makes the next Run create a fresh form, and setting d to Nothing
        ' unhooks the deployment event handlers.
        instance = Nothing
        d = Nothing
    End Sub
End Class
