Imports System.ComponentModel
Imports System.IO
Imports WellaBex.BusinessLayer

''' <summary>
''' The attachment files of one local database that wait to be uploaded to the server (the *.csat
''' files of its attachments temp folder), and their upload in the background. Closing the window
''' while it uploads only hides it; the upload goes on.
''' </summary>
Public Class frmUploadAttachments
    Inherits System.Windows.Forms.Form

    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents lvFiles As System.Windows.Forms.ListView
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents pbUpload As System.Windows.Forms.ProgressBar
    Friend WithEvents btnUpload As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button

    ''' <summary>
    ''' Chunk size of an upload to a server that takes attachments in chunks (as SyncHelper uses).
    ''' </summary>
    Private Const MaxChunk As Integer = 1024 * 1024

    Private ReadOnly _folder As String
    Private _silent As Boolean

    Public Sub New(ByVal folder As String)
        _folder = folder
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        BackgroundWorker1 = New System.ComponentModel.BackgroundWorker With {.WorkerReportsProgress = True}
        lvFiles = New System.Windows.Forms.ListView With {.View = View.Details, .FullRowSelect = True, .HideSelection = False,
            .Location = New Point(8, 8), .Size = New Size(464, 240), .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
        lvFiles.Columns.Add("File", 250)
        lvFiles.Columns.Add("Size", 80, HorizontalAlignment.Right)
        lvFiles.Columns.Add("Status", 110)
        pbUpload = New System.Windows.Forms.ProgressBar With {.Location = New Point(8, 256), .Size = New Size(464, 16),
            .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
        lblStatus = New System.Windows.Forms.Label With {.Location = New Point(8, 280), .Size = New Size(296, 40), .AutoEllipsis = True,
            .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
        btnUpload = New System.Windows.Forms.Button With {.Text = "Upload", .Location = New Point(316, 288), .Size = New Size(75, 23),
            .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
        btnClose = New System.Windows.Forms.Button With {.Text = "Close", .Location = New Point(397, 288), .Size = New Size(75, 23),
            .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right, .DialogResult = DialogResult.Cancel}

        SuspendLayout()
        Controls.AddRange(New Control() {lvFiles, pbUpload, lblStatus, btnUpload, btnClose})
        ClientSize = New Size(480, 320)
        MinimumSize = New Size(360, 240)
        CancelButton = btnClose
        ShowInTaskbar = False
        Text = "Upload attachments"
        ResumeLayout(False)
    End Sub

    Public ReadOnly Property Folder As String
        Get
            Return _folder
        End Get
    End Property

    ''' <summary>
    ''' The files waiting for the upload, smallest first (as SyncHelper uploads them).
    ''' </summary>
    Public Function GetPendingFiles() As FileInfo()
        Dim dir As New DirectoryInfo(_folder)
        If Not dir.Exists Then Return New FileInfo() {}
        Return dir.GetFiles("*.csat").OrderBy(Function(f) f.Length).ToArray()
    End Function

    ''' <summary>
    ''' Lists the files waiting now; not while an upload runs (its list shows the progress).
    ''' </summary>
    Public Sub RefreshList()
        If BackgroundWorker1.IsBusy Then Return
        Dim files As FileInfo() = GetPendingFiles()
        lvFiles.BeginUpdate()
        lvFiles.Items.Clear()
        For Each fi As FileInfo In files
            Dim item As ListViewItem = lvFiles.Items.Add(fi.Name, fi.Name, -1)
            item.SubItems.Add(String.Format("{0:#,##0} KB", Math.Ceiling(fi.Length / 1024.0)))
            item.SubItems.Add("Waiting")
        Next
        lvFiles.EndUpdate()
        If files.Length = 0 Then
            lblStatus.Text = "No attachments are waiting to be uploaded."
        Else
            lblStatus.Text = String.Format("{0:#,##0} attachment(s) waiting to be uploaded.", files.Length)
        End If
        btnUpload.Enabled = files.Length > 0
    End Sub

    ''' <summary>
    ''' Uploads the waiting files unless an upload runs already. silent (no window): failures come
    ''' as a notification of the main form.
    ''' </summary>
    Public Sub StartUpload(ByVal silent As Boolean)
        _silent = silent AndAlso Not Visible
        If BackgroundWorker1.IsBusy Then Return
        RefreshList()
        Dim files As FileInfo() = GetPendingFiles()
        If files.Length = 0 Then Return
        btnUpload.Enabled = False
        pbUpload.Maximum = files.Length
        pbUpload.Value = 0
        lblStatus.Text = "Connecting to the server..."
        BackgroundWorker1.RunWorkerAsync(files)
    End Sub

    Private Class UploadState
        Public FileName As String
        Public Status As String
    End Class

    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim files As FileInfo() = DirectCast(e.Argument, FileInfo())
        Dim loginResult As Global.WellaBex.Wcf.ServiceContracts.LoginResult = Nothing
        Dim failed As Integer = 0
        Using service = SyncHelper.GetServiceManager(loginResult, WellaBexApp.CreateServerManagerInitParameters(False))
            Dim allowChunks As Boolean = New ServerSyncInfo(loginResult.Version).SupportsUploadsInChunks
            For i As Integer = 0 To files.Length - 1
                Dim fi As FileInfo = files(i)
                BackgroundWorker1.ReportProgress(i, New UploadState With {.FileName = fi.Name, .Status = "Uploading..."})
                fi.Refresh()
                ' A file gone meanwhile was uploaded by a sync.
                Dim ok As Boolean = Not fi.Exists OrElse SyncHelper.UploadAttachment(service.Manager, allowChunks, fi, MaxChunk)
                If Not ok Then failed += 1
                BackgroundWorker1.ReportProgress(i + 1, New UploadState With {.FileName = fi.Name, .Status = If(ok, "Uploaded", "FAILED")})
            Next
        End Using
        e.Result = failed
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        Dim state As UploadState = TryCast(e.UserState, UploadState)
        If state Is Nothing OrElse IsDisposed Then Return
        pbUpload.Value = Math.Min(pbUpload.Maximum, e.ProgressPercentage)
        Dim item As ListViewItem = lvFiles.Items(state.FileName)
        If item IsNot Nothing Then
            item.SubItems(2).Text = state.Status
            item.EnsureVisible()
        End If
        lblStatus.Text = String.Format("{0}: {1}", state.FileName, state.Status)
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        If IsDisposed Then Return
        btnUpload.Enabled = True
        If e.Error IsNot Nothing Then
            lblStatus.Text = "Upload failed: " & WellaBexApp.GetExceptionMessage(e.Error, False)
            If _silent Then
                WellaBexApp.NotifyError(e.Error, "Attachments upload failed")
            Else
                WellaBexApp.ShowEx(e.Error)
            End If
            Return
        End If

        Dim failed As Integer = CInt(e.Result)
        If failed > 0 Then
            lblStatus.Text = String.Format("{0:#,##0} attachment(s) could not be uploaded; they stay for the next upload.", failed)
            If _silent Then
                WellaBexApp.NotifyError(New NotifyUserException(lblStatus.Text), "Attachments upload")
            End If
        Else
            lblStatus.Text = "All attachments have been uploaded."
            If Visible Then Close()
        End If
    End Sub

    Private Sub btnUpload_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUpload.Click
        StartUpload(False)
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        Close()
    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        ' The upload goes on without the window; the main form asks before it quits while one runs.
        If e.CloseReason = CloseReason.UserClosing AndAlso BackgroundWorker1.IsBusy Then
            e.Cancel = True
            _silent = True
            Hide()
        End If
        MyBase.OnFormClosing(e)
    End Sub

End Class
