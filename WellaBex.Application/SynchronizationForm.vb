' Runs a database synchronization on a background worker while this form shows progress, then
' reports the outcome. The Shown event calls Run, which starts bgWorker. DoWork builds a sync
' agent through SyncHelper, adds session parameters, synchronizes, refreshes user fields and
' caches, and puts either a SyncResult or an exception into e.Result. Progress events raised
' during Synchronize only store a value and text in fields, and a timer copies them onto the
' controls on the UI thread. RunWorkerCompleted reports the error or the statistics and then
' closes the form.
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports WellaBex.BusinessLayer
Imports Microsoft.Synchronization
Imports WellaBex.CommonData.Objects
Imports Microsoft.Synchronization.Data

Public Class SynchronizationForm

    Private Delegate Sub UpdateProgressDelegate(ByVal value As Int32, ByVal text As String)

    ''' <summary>
    ''' Carries a successful outcome from DoWork to RunWorkerCompleted through e.Result;
    ''' AnyDownloads is true only when at least one download change was applied.
    ''' </summary>
    Private Structure SyncResult
        Public Property AnyDownloads As Boolean
        Public Property Info As SyncInfo()
    End Structure

    <Serializable()> _
    Private Structure SyncInfo
        Public GroupKey As String
        Public GroupHeader As String
        Public Items As Dictionary(Of String, String)
        Public Any As Boolean
    End Structure

    Public Sub New()
        ' This call is required by the Windows form designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        pgStatus.Maximum = 100
        ' The 0 to 100 range matches the sync percentage fed in through UpdateProgress.
        pgStatus.Minimum = 0
        pgStatus.Value = 0
    End Sub

    Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
        ' With no visible main form the window stands alone, so it gets a fixed tool-window border
        ' and is made 20 pixels taller.
        If NoParent Then
            Dim h = Me.ClientSize.Height
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
            Dim h2 = Me.ClientSize.Height
            Me.Height += 20
        End If
        MyBase.OnHandleCreated(e)
    End Sub

    Sub Synchronization_SyncProgress(ByVal sender As Object, ByVal e As SessionProgressEventArgs)
        ' Splits the stage name at each lowercase-to-uppercase boundary, so a name such as
        ' ReadingSchema becomes "Reading Schema".
        Dim text = Regex.Replace(e.SyncStage.ToString, "\p{Ll}\p{Lu}", AddressOf InsertSpace)
        UpdateProgress(e.PercentCompleted, text)
    End Sub

    Private Shared Function InsertSpace(ByVal m As Match) As String
        ' Each match is exactly two characters, lowercase then uppercase, so "gS" becomes "g S".
        Return m.Value.Substring(0, 1) & " " & m.Value.Substring(1)
    End Function


    ''' <summary>
    ''' Written from the worker thread by UpdateProgress and read by tmrRefresh_Tick on the UI
    ''' thread, so the worker never touches controls directly.
    ''' </summary>
    Dim setProgressValue As Integer
    Dim setText As String

    Private Sub UpdateProgress(ByVal value As Int32, ByVal text As String)
        ' Zero or negative values leave the bar where it was, so UpdateProgress(0, ...) changes
        ' only the label.
        If value > 0 Then
            setProgressValue = value
        End If
        setText = text
    End Sub

    Public Sub Run()
        ' Calls made while a run is active are ignored, because RunWorkerAsync would throw on a
        ' busy worker. RefreshMeetings is cleared here and set again only after a successful sync.
        If Not bgWorker.IsBusy Then
            Me.Refresh()
            WellaBexApp.RefreshMeetings = False
            bgWorker.RunWorkerAsync()
        End If
    End Sub

    Public ReadOnly Property IsBusy() As Boolean
        Get
            Return bgWorker.IsBusy
        End Get
    End Property

    Private Sub SynchronizationStatusForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Run()
    End Sub

    Private _FirstSync As Boolean
    ''' <summary>
    ''' Passed to GetSyncAgent and sent as the "FirstSync" parameter; after a failure it also
    ''' decides whether the error is shown.
    ''' </summary>
    Public Property FirstSync() As Boolean
        Get
            Return _FirstSync
        End Get
        Set(ByVal value As Boolean)
            _FirstSync = value
        End Set
    End Property

    Private Sub bgWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgWorker.DoWork
        Try
            ConnectionManager.UpdateObjectsOwner()

            Dim info As SyncBackstageInformation = Nothing
            Dim nFailed As Integer
            Dim nUploaded As Integer

            ' info is dereferenced after Synchronize, so if it is still Nothing the
            ' NullReferenceException lands in the generic catch and becomes this run's result.
            Using syncAgent = SyncHelper.GetSyncAgent(My.Settings.SyncUploadOnly, info, FirstSync)
                Dim syncStat As New Microsoft.Synchronization.Data.SyncStatistics
                Using s As IDisposable = Nothing

                    ' The "Owners" table is excluded from this session's tables.
                    syncAgent.Configuration.SyncTables.Remove("Owners")

                    ' The handler is attached only around Synchronize; if Synchronize throws,
                    ' RemoveHandler is skipped, but the agent is disposed by the outer Using.
                    AddHandler syncAgent.SessionProgress, AddressOf Synchronization_SyncProgress
                    UpdateProgress(0, "Uploading attachments")
                    ' With nFailed at -1 and nUploaded at 0, the FAILED attachments row and their
                    ' terms in Any stay off; only values above zero switch them on.
                    nFailed = -1
                    Dim mf = WellaBexApp.MainForm
                    If mf IsNot Nothing AndAlso Not mf.IsDisposed AndAlso mf.IsHandleCreated Then mf.ShowUploadAttachments(True)
                    ' Parameters are added only when missing, so values an agent already carries
                    ' are kept.
                    If Not syncAgent.Configuration.SyncParameters.Contains("FirstSync") Then
                        syncAgent.Configuration.SyncParameters.Add("FirstSync", FirstSync)
                    End If
                    If Not syncAgent.Configuration.SyncParameters.Contains("ClientInfo") Then
                        Dim clientLicenseUser = ""
                        Dim clientInfo = ""
                        If WellaBexApp.IsTrial Then
                            clientLicenseUser = "TRIAL"
                            clientInfo = CStr(WellaBexApp.DaysLeft) & " days left"
                        Else
                            WellaBexApp.GetActivationInfo(clientLicenseUser, clientInfo)
                        End If
                        ' For a trial with 5 days left this gives "<title> <version>;Key=5 days
                        ' left;User=TRIAL".
                        syncAgent.Configuration.SyncParameters.Add("ClientInfo", String.Format("{0} {1};Key={2};User={3}", WellaBexApp.ApplicationTitle, WellaBexApp.CurrentVersionText, clientInfo, clientLicenseUser))
                    End If
                    If Not syncAgent.Configuration.SyncParameters.Contains("ClientVersion") Then
                        ' ToString(4) yields all four version parts, for example 2.1.0.15.
                        syncAgent.Configuration.SyncParameters.Add("ClientVersion", WellaBexApp.CurrentVersion.ToString(4))
                    End If
                    syncStat = syncAgent.Synchronize()
                    RemoveHandler syncAgent.SessionProgress, AddressOf Synchronization_SyncProgress
                End Using
                ' The bar is held full while the post-sync steps update only the label.
                UpdateProgress(100, "Refreshing user fields")

                UserFieldsHelper.RefreshUserFields()

                UpdateProgress(100, "Refreshing cache")
                Settings.UpdateServerUser()
                ConnectionManager.UpdateUserAccountIdContactIdLists()

                ' This code line will set the RefreshMeetings to True if should show Meetings
                info.Recreate()
                WellaBexApp.RefreshMeetings = info.RefreshMeetings

                ' The names are swapped in use: statistics holds the start and end times for the
                ' "Time" group, and timeItems holds the counts for "Total Changes". Counts use
                ' "#,##0", so 12345 shows as 12,345 with the current culture's separator.
                Dim statistics As New Dictionary(Of String, String)
                Dim timeItems As New Dictionary(Of String, String)
                statistics.Add("Sync start time", CStr(syncStat.SyncStartTime))
                statistics.Add("Sync complete time", CStr(syncStat.SyncCompleteTime))
                timeItems.Add("Download changes applied", syncStat.DownloadChangesApplied.ToString("#,##0"))
                timeItems.Add("Upload changes applied", syncStat.UploadChangesApplied.ToString("#,##0"))
                timeItems.Add("Download changes failed", syncStat.DownloadChangesFailed.ToString("#,##0"))
                timeItems.Add("Upload changes failed", syncStat.UploadChangesFailed.ToString("#,##0"))
                timeItems.Add("Uploaded attachment files", nUploaded.ToString("#,##0"))
                If nFailed > 0 Then
                    timeItems.Add("FAILED attachments", nFailed.ToString("#,##0"))
                End If
                Dim result As New SyncResult
                ' Only the second group sets Any; the time group keeps the default False.
                result.Info = {New SyncInfo With _
                                    {.GroupKey = "timeItems", .GroupHeader = "Time", _
                                     .Items = statistics}, _
                               New SyncInfo With _
                                    {.GroupKey = "totalItems", .GroupHeader = "Total Changes", _
                                     .Items = timeItems, _
                                     .Any = If(nFailed > 0 OrElse _
                                               nUploaded > 0 OrElse _
                                               syncStat.TotalChangesDownloaded > 0 OrElse _
                                               syncStat.TotalChangesUploaded > 0, _
                                               True, False)}}
                ' Counts only applied downloads, while Any looks at total downloaded and uploaded
                ' changes.
                result.AnyDownloads = syncStat.DownloadChangesApplied > 0
                e.Result = result
            End Using
        Catch sEx As SyncException
            ' Every failure is returned as e.Result rather than thrown, so RunWorkerCompleted
            ' tells success from failure only by the type of the result.
            e.Result = CreateNotifyUserException(sEx)
        Catch tiEx As System.Reflection.TargetInvocationException
            e.Result = CreateNotifyUserException(tiEx.InnerException)
        Catch ex As Exception
            e.Result = ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns a NotifyUserException unchanged. A TimeoutException gets fixed advice text, and any
    ''' other exception is wrapped with the server and database names.
    ''' </summary>
    Private Shared Function CreateNotifyUserException(ByVal ex As Exception) As NotifyUserException
        Dim userEx = TryCast(ex, NotifyUserException)
        If userEx Is Nothing Then
            Dim defaultMessage = String.Format("Cannot synchronize database: server {0}, database {1}", Settings.ServerName, Settings.ServerDatabase)
            If TypeOf ex Is System.TimeoutException Then
                Return New NotifyUserException(defaultMessage, "Timeout expired. Server did not respond within predefined timeout. Try later or contact your system administrator.", ex)
            End If
            Return NotifyUserException.Create(ex, "Cannot synchronize database: server {0}, database {1}", Settings.ServerName, Settings.ServerDatabase)
        End If
        Return userEx
    End Function

    ''' <summary>
    ''' Set only after a successful run; an error leaves the previous value.
    ''' </summary>
    Friend ReadOnly Property AnyDownloaded() As Boolean
        Get
            Return _anyDownloaded
        End Get
    End Property

    Dim _anyDownloaded As Boolean

    ''' <summary>
    ''' When set, the flag is passed to OnSyncException and keeps RunWorkerCompleted from calling
    ''' ShowEx.
    ''' </summary>
    Public Property ForceBackgroundMode() As Boolean
        Get
            Return _ForceBackgroundMode
        End Get
        Set(ByVal value As Boolean)
            _ForceBackgroundMode = value
        End Set
    End Property

    Dim _ForceBackgroundMode As Boolean

    Private Delegate Sub dlgt()
    Private Delegate Function dlgtDialog() As DialogResult

    Private Sub bgWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorker.RunWorkerCompleted
        ' If the form was disposed before the worker finished, nothing is reported and Close is
        ' skipped.
        If Me.IsDisposed Then Return
        Dim ex = TryCast(e.Result, Exception)
        If ex IsNot Nothing Then
            Dim ux = WellaBexApp.OnSyncException(ex, ForceBackgroundMode)
            If ux IsNot Nothing Then
                ' The error is shown only when OnSyncException returns something, this is a first
                ' sync and background mode is off.
                If FirstSync AndAlso Not ForceBackgroundMode Then WellaBexApp.ShowEx(ux)
            End If
        Else
            WellaBexApp.RegisterSyncException(Nothing)
            If TypeOf e.Result Is SyncResult Then
                Dim res = CType(e.Result, SyncResult)
                _anyDownloaded = res.AnyDownloads

                ' With SyncStatistic on, each row whose key contains "FAILED" also raises a
                ' warning message box.
                If WellaBexApp.SyncStatistic Then
                    Dim hasChanges = False
                    Dim ss As New StatisticForm(10)
                    ss.Height = 275
                    For Each rr In res.Info
                        ss.AddItems(rr.GroupKey, rr.GroupHeader, rr.Items)
                        If rr.Any Then hasChanges = True
                        If Not rr.Items Is Nothing Then
                            For Each key In rr.Items
                                If key.Key.Contains("FAILED") Then
                                    WellaBexApp.Show(String.Format("{0}: {1}", key.Key, key.Value), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                End If
                            Next
                        End If
                    Next
                    ' The statistics form is shown when changes happened or when the main form is
                    ' visible; otherwise it is disposed unshown.
                    If hasChanges OrElse Not Me.NoParent Then
                        ss.Show(WellaBexApp.MainForm)
                    Else
                        ss.Dispose()
                    End If
                End If
            End If
        End If
        Me.Close()
    End Sub

    Public ReadOnly Property NoParent() As Boolean
        Get
            Dim mf = WellaBexApp.MainForm
            ' True when the main form is missing, disposed or hidden, and read again at each use,
            ' so the answer can change during a run.
            If mf IsNot Nothing AndAlso Not mf.IsDisposed AndAlso mf.Visible Then Return False Else Return True
        End Get
    End Property

    Private Sub tmrRefresh_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrRefresh.Tick
        Try
            If Not Me.IsDisposed Then
                ' Any exception from these assignments, such as a value outside the bar's range,
                ' is swallowed so a tick never breaks the timer.
                pgStatus.Value = setProgressValue
                lblProgress.Text = setText
            End If
        Catch
        End Try
    End Sub
End Class
