' Handles several MainForm events and helpers. Double-clicking a status-bar panel can turn a sync
' failure into a credentials prompt or an error dialog. When the login dialog closes, the form
' checks the local database, then syncs and refreshes. The auto-updater hooks can block an install
' until the user syncs. A BackgroundWorker asks the server for the upload queue off the UI thread
' and passes the result to ShowAsyncUploadStatus when it completes. Nested types support
' long-running and import work: task classes built on InteractiveProcessData, a LoadingHelper that
' ends a load only if it is still current, value-type import counters, and lead-source and term
' caches.
Imports Janus.Windows.GridEX
Imports Janus.Windows.UI.StatusBar
Imports System
Imports System.ComponentModel
Imports System.Diagnostics.CodeAnalysis
Imports System.Windows.Forms
Imports System.Xml
Imports wyDay.Controls
Imports WellaBex.BusinessLayer
Imports WellaBex.DataLayer
Imports WellaBex.BusinessLayer.Services.DBSync
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Lifetime
Imports WellaBex.BusinessLayer.Services.Attachments
Imports WellaBex.CommonData
Imports WellaBex.CommonData.MetaData
Imports WellaBex.Wcf.Interface
Imports WellaBex.Wcf.ServiceContracts
Imports System.IO
Imports Ionic.Zip
Imports WellaBex.WinControls
Imports WellaBex.WinControls.Skins
Imports WellaBex.IntegrationServices
Imports WellaBex.Excel
Imports WellaBex.Excel.Reporting
Imports Janus.Windows.Schedule
Imports WellaBex.BusinessLayer.Services
Imports System.Drawing
Imports Janus.Windows.GridEX.EditControls

Partial Public Class MainForm
    Inherits Form
    Implements IContentControl, INotificationService

#Region "Class Level Variables"

    ''' <summary>
    ''' For each row, removes every lead whose first name, last name, company, email and lead source
    ''' ID all match the row's values compared in lower case, and saves the list after each row.
    ''' Missing or DBNull cells become empty strings, so they match leads whose field is empty. The
    ''' result is always True.
    ''' </summary>
    Private Function IsLeadExitst(ByVal dtlItems As DataTable) As Boolean
        Dim allLeads As Leads = Leads.GetLeads()

        Dim lCompany As String = String.Empty
        Dim lEmail As String = String.Empty
        Dim lFirstName As String = String.Empty
        Dim lLastName As String = String.Empty
        Dim leadSourceID As String = String.Empty
        ' The five lower-cased keys are reset for every row so a blank cell never keeps the
        ' previous row's value.
        For Each row As DataRow In dtlItems.Rows
            lCompany = String.Empty
            lEmail = String.Empty
            lFirstName = String.Empty
            lLastName = String.Empty
            leadSourceID = String.Empty
            Dim str As String = row("CompanyName").ToString()
            If Not String.IsNullOrEmpty(str) Then
                lCompany = str.ToLower()
            End If
            str = row("FirstName").ToString()
            If Not String.IsNullOrEmpty(str) Then
                lFirstName = str.ToLower()
            End If
            str = row("LastName").ToString()
            If Not String.IsNullOrEmpty(str) Then
                lLastName = str.ToLower()
            End If
            str = row("Email").ToString()
            If Not String.IsNullOrEmpty(str) Then
                lEmail = str.ToLower()
            End If
            str = row("LeadSourceId").ToString()
            If Not String.IsNullOrEmpty(str) Then
                leadSourceID = str.ToLower()
            End If

            ' Iterating a ToList copy lets Remove change allLeads without breaking the loop.
            For Each l As Lead In allLeads.ToList()
                If l.FirstName.ToLower = lFirstName And l.LastName.ToLower() = lLastName And l.CompanyName.ToLower = lCompany And l.Email.ToLower = lEmail And l.LeadSourceID.ToString.ToLower = leadSourceID Then
                    allLeads.Remove(l)
                End If

            Next

            allLeads.Save()
        Next
        Return True

    End Function

    Private Sub OppViewSalesStagesComboBox_SelectedIdChanged(ByVal sender As Object, ByVal e As EventArgs) Handles OppViewSalesStagesComboBox.SelectedIdChanged
        LoadCurrentFolder()
    End Sub

#End Region

#Region "AutoUpdate"

    ''' <summary>
    ''' Returns True when no wyUpdate location is set. Otherwise the check may run only if that file
    ''' exists, and any exception from the file test counts as the file being absent.
    ''' </summary>
    Private Function CanRunAutoUpdater() As Boolean
        If Not String.IsNullOrEmpty(automaticUpdater.wyUpdateLocation) Then
            Try
                Return File.Exists(automaticUpdater.wyUpdateLocation)
            Catch
                Return False
            End Try
        End If
        Return True
    End Function

    Private Sub automaticUpdater_BeforeChecking(ByVal sender As Object, ByVal e As BeforeArgs) Handles automaticUpdater.BeforeChecking
        ' Cancelling here stops the update check before it starts when the configured updater file
        ' is missing.
        If Not CanRunAutoUpdater() Then
            e.Cancel = True
            Return
        End If
    End Sub

    Private Sub automaticUpdater_CheckingFailed(ByVal sender As Object, ByVal e As FailArgs) Handles automaticUpdater.CheckingFailed
    End Sub

    Private Sub automaticUpdater_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles automaticUpdater.VisibleChanged
    End Sub

#End Region


    Private Sub ActivityDateFilter_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ActivityDateFilter.ValueChanged
        ' Date changes made during the form's first load do not reload the folder.
        If _isFirstLoad Then Return
        LoadCurrentFolder()
    End Sub

    Public Sub ResumeDataBinding() Implements IContentControl.ResumeDataBinding
    End Sub

    Public Sub SuspendDataBinding() Implements IContentControl.SuspendDataBinding
    End Sub

    Private Sub MainForm_LocationChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.LocationChanged
    End Sub

#Region "LongRunningTask"

    Private Sub uisbMainForm_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles uisbMainForm.DoubleClick
    End Sub

    ''' <summary>The failure the sync status panel shows (WellaBexApp.RegisterSyncException), Nothing after a success.</summary>
    Friend syncException As Exception

    ''' <summary>
    ''' Shows details for the status-bar panel under the mouse. A sync failure refused for its
    ''' credentials reopens the credentials dialog, and other panels show their text. Panels at
    ''' image index 4 show an error, with technical details when the tooltip differs from the text.
    ''' </summary>
    Private Sub uisbMainForm_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles uisbMainForm.MouseDoubleClick
        Dim pnl As UIStatusBarPanel = uisbMainForm.GetPanelAt
        If pnl Is Nothing Then
            Return
        End If

        ' A synchronization refused for its credentials asks for others.
        Dim refused = TryCast(syncException, NotifyUserException)
        ' All conditions must hold: this is the sync status panel at image index 4, and the stored
        ' exception is a NotifyUserException carrying one of the two login error codes. Any other
        ' exception falls through to the generic error display below.
        If pnl.Key = "SyncStatus" AndAlso pnl.ImageIndex = 4 AndAlso refused IsNot Nothing AndAlso (refused.ErrorCode = "FailedAuthentication" OrElse refused.ErrorCode = "LOGINFAILED") Then
            AskSyncCredentialsForm.CreateAndDisplay(refused)
            Return
        End If

        ' Panels at any other image index only echo their text, and only when they are text
        ' panels.
        If pnl.ImageIndex <> 4 Then
            If (pnl.PanelType = StatusBarPanelType.Text) Then
                WellaBexApp.Show(pnl.Text)
            End If
            Return
        End If

        ' A tooltip that differs from the panel text is shown as the technical detail of the
        ' error.
        If pnl.ToolTipText <> pnl.Text Then
            WellaBexApp.ShowErrorWithTechnicalInfo(Me, pnl.Text, pnl.ToolTipText)
        Else
            WellaBexApp.ShowError(pnl.Text)
        End If
    End Sub

#End Region

    Private Sub loginForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles loginForm.FormClosed
        ' Only an OK close continues; cancelling the login leaves the form's state as it was.
        If loginForm.DialogResult = DialogResult.OK Then
            Dim wasInitialized As Boolean = initialized
            ' initialized is cleared before the database check and stays False if that check fails
            ' and the method returns early.
            initialized = False
            Dim upgradeStep As Integer
            ' The login form's rerun option passes upgrade step 5 instead of 0 to
            ' CheckVersionAndUpdateLocalDatabase.
            If loginForm.RerunUpgradeScripts Then
                upgradeStep = 5
            Else
                upgradeStep = 0
            End If
            If Not CheckVersionAndUpdateLocalDatabase(loginForm.LocalDatabase, loginForm.Password, True, upgradeStep) Then
                Return
            End If
            ' When the setting asks for it, synchronization starts before the views are refreshed.
            If WellaBex.BusinessLayer.Settings.SyncOnOpen Then
                Synchronize(ClaritySyncMode.Normal, False)
            End If
            ' A form that was already initialized gets a full refresh followed by a normal one; a
            ' first login gets only the full refresh.
            If wasInitialized Then
                FullUpdate(RefreshMode.Full, True)
                FullUpdate(RefreshMode.Normal, False)
            Else
                FullUpdate(RefreshMode.Full, True)
            End If
            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' True when the condensed-fields feature is off, or when it is on and the toggle is unchecked.
    ''' The getter reads the checkbox, not the stored setting. The setter stores the opposite of
    ''' value in UseCondensedDetailFields, forced to False when the feature is off; for example,
    ''' with the feature on, setting False stores True.
    ''' </summary>
    Friend Property ShowAllDetailFields() As Boolean
        Get
            Return Not My.Settings.ShowCondensedDetailFields OrElse Not chkToggleShow.Checked
        End Get
        Set(ByVal value As Boolean)
            If Not My.Settings.ShowCondensedDetailFields Then
                My.Settings.UseCondensedDetailFields = False
            Else
                My.Settings.UseCondensedDetailFields = Not value
            End If
            UpdateToggleShowCaption()
        End Set
    End Property

    ''' <summary>
    ''' Asks the current folder's detail control to update its controls; with no folder or no detail
    ''' control it does nothing.
    ''' </summary>
    Private Sub UpdateToggleShowCaption()
        If mCurrentFolder IsNot Nothing AndAlso mCurrentFolder.DetailControl() IsNot Nothing Then
            mCurrentFolder.DetailControl().UpdateControls()
        End If
    End Sub

    Private Sub chkToggleShow_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkToggleShow.VisibleChanged
        UpdateToggleShowCaption()
    End Sub

    Private Sub chkToggleShow_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkToggleShow.CheckedChanged
        ' A checked toggle means condensed fields, so the property receives the negation.
        ShowAllDetailFields = Not chkToggleShow.Checked
    End Sub

    ''' <summary>
    ''' Runs on a worker thread and returns the server's upload queue for this user and local
    ''' database. Without a connection, a network or local database settings, the result stays
    ''' Nothing, and the completion handler passes that on unchanged.
    ''' </summary>
    Private Sub bgCheckAsyncUpload_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles bgCheckAsyncUpload.DoWork
        If ConnectionManager.IsConnection() AndAlso IsNetworkAvailable() Then
            Dim localDb As LocalDbInfo = ConnectionManager.GetLocalDatabaseSettings()
            If localDb IsNot Nothing Then
                ' The ServiceManager is disposed as soon as the single queue query returns.
                Using service As New ServiceManager(Of IClientDataService)(localDb, Nothing, WellaBexApp.CreateServerManagerInitParameters(True))
                    e.Result = service.Manager.GetUploadQueueInfo(ConnectionManager.UserId, localDb.LocalId, Nothing)
                End Using
            End If
        End If
    End Sub

    Private Sub bgCheckAsyncUpload_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles bgCheckAsyncUpload.RunWorkerCompleted
        ' On failure the async-upload setting is cleared and the status display is reset before
        ' the error is reported as a sync exception.
        If e.Error IsNot Nothing Then
            My.Settings.InAsyncUpload = False
            ShowAsyncUploadStatus(Nothing)
            WellaBexApp.OnSyncException(e.Error, True)
        Else
            ShowAsyncUploadStatus(CType(e.Result, UploadQueueInfo()))
        End If
    End Sub

    Private Sub automaticUpdater_BeforeInstalling(ByVal sender As Object, ByVal e As BeforeArgs) Handles automaticUpdater.BeforeInstalling
        ' Setting Cancel stops the install; EnsureSyncBeforeUpdate decides when.
        If Not EnsureSyncBeforeUpdate() Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Returns True to let the install go ahead. It returns True without asking when the upload
    ''' service has no uncommitted changes, when there is no connection, or when the service is
    ''' missing or disabled and the warning was already shown once. Otherwise it asks the user:
    ''' Update now proceeds, Sync now starts a sync and cancels this install, and Cancel also
    ''' cancels it.
    ''' </summary>
    Private Function EnsureSyncBeforeUpdate() As Boolean
        Dim advancedBox As IAdvancedMessageBox
        Dim uploadService As IDbUploadPacketService = Nothing
        Try
            ' A failure to resolve the service is swallowed, leaving uploadService Nothing, which
            ' is handled the same as a disabled service.
            GCF.GetService(uploadService)
        Catch
        End Try
        If uploadService Is Nothing OrElse Not uploadService.Enabled Then
            If ensureSyncWarningDisplayed Then
                Return True
            End If
        ElseIf Not uploadService.HasUncommittedChanges() Then
            Return True
        End If
        If Not ConnectionManager.IsConnection(False) Then
            Return True
        End If
        advancedBox = SkinFactory.Instance.CreateAdvancedMessageBoxHost()
        advancedBox.SetButtonText(DialogResult.Yes, "Sync now")
        advancedBox.SetButtonText(DialogResult.No, "Update now")
        advancedBox.Init("Software update", WellaBexApp.MessageCaption, "Please sync before proceeding with this update.", SystemIcons.Warning, MessageBoxButtons.YesNoCancel, MessageBoxDefaultButton.Button1, AdvancedMessageBoxOptions.None, "")
        ' The flag is set before the dialog is shown, so even a cancelled dialog counts as
        ' displayed for later calls.
        ensureSyncWarningDisplayed = True
        Using hostForm As Form = advancedBox.Form
            ' The dialog is owned by the active form, or else by the first open form; with
            ' neither, it shows without an owner.
            Dim owner As Form = Form.ActiveForm
            If owner Is Nothing AndAlso System.Windows.Forms.Application.OpenForms.Count > 0 Then
                owner = System.Windows.Forms.Application.OpenForms(0)
            End If
            ' Cancel, and Yes after it starts the sync, both fall through to return False.
            Select Case advancedBox.Form.ShowDialog(owner)
                Case DialogResult.No
                    Return True
                Case DialogResult.Yes
                    Synchronize(ClaritySyncMode.Normal, False)
            End Select
        End Using
        Return False
    End Function

    ''' <summary>
    ''' Ends a load when disposed, but only if it is still the form's current _isLoading helper. A
    ''' helper replaced by a newer load is only marked disposed and leaves the cursor and the view
    ''' alone.
    ''' </summary>
    Private Class LoadingHelper
        Implements IDisposable

        Public m As MainForm
        Private disposedValue As Boolean

        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            If Not disposedValue AndAlso m._isLoading Is Me Then
                m._isLoading = Nothing
                System.Windows.Forms.Cursor.Current = Cursors.Default
                Dim view As ContentViewControl = m.CurrentContentView
                If view IsNot Nothing Then
                    Try
                        ' An exception from the view's completion hook is logged and swallowed so
                        ' Dispose does not throw.
                        view.OnCompleteLoad()
                    Catch ex As Exception
                        GCF.LogService.Log(ex, "")
                    End Try
                End If
            End If
            disposedValue = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
    End Class

#Region "Function Improt Statistics"

    ''' <summary>
    ''' Long-running status with a fixed message and no progress: GetCurrentState reports -1 percent
    ''' and the message, and disposing raises Disposed once.
    ''' </summary>
    <SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Public Class DisposableNotification
        Implements IDisposable
        Implements ILongRunningStatus

        Private _message As String
        Public ReadOnly Property Message() As String
            Get
                Return _message
            End Get
        End Property

        Public Event Disposed As EventHandler Implements ILongRunningStatus.Disposed

        Public Sub New(ByVal message As String)
            _message = message
        End Sub

#Region " IDisposable Support "

        Public Function GetCurrentState(ByRef percentCompleted As Integer) As String Implements ILongRunningStatus.GetCurrentState
            percentCompleted = -1
            Return _message
        End Function

        Private disposedValue As Boolean = False        ' To detect redundant calls

        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                    ' Disposed fires only on the first explicit Dispose; later calls only keep
                    ' disposedValue True.
                    RaiseEvent Disposed(Me, System.EventArgs.Empty)
                End If
            End If
            Me.disposedValue = True
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' Runs any delegate as an interactive process. GetArgument hands on Argument, and NoArguments
    ''' chooses between invoking with no parameters or with that single object. DynamicInvoke wraps
    ''' any exception thrown by the delegate in a TargetInvocationException.
    ''' </summary>
    Public Class GenericBackgroundTask
        Inherits InteractiveProcessData

        Public Property Action As [Delegate]
        Public Property Argument As Object
        Public Property NoArguments As Boolean

        Protected Overrides Function GetArgument() As Object
            Return Argument
        End Function

        Protected Overrides Function RunInner(ByVal obj As Object) As Object
            If NoArguments Then
                Return Action.DynamicInvoke()
            Else
                Return Action.DynamicInvoke(obj)
            End If
        End Function
    End Class

    ''' <summary>
    ''' Carries a DataTable as an XML string that includes its schema, together with the template
    ''' path, then merges them through the reporting factory and opens the result.
    ''' </summary>
    Public Class ExcelMergeTask
        Inherits InteractiveProcessData

        Private objArg As String()

        ''' <summary>
        ''' dt must not already belong to another DataSet, because Tables.Add throws in that case.
        ''' The task's text core is the template name without folder or extension, so Invoice.xlsx
        ''' gives Invoice.
        ''' </summary>
        Public Sub New(ByVal templateFileName As String, ByVal dt As DataTable)
            Dim str As New System.Text.StringBuilder
            Using xw As XmlWriter = XmlWriter.Create(str)
                Using ds As New DataSet
                    ds.Tables.Add(dt)
                    ds.WriteXml(xw, XmlWriteMode.WriteSchema)
                End Using
            End Using
            TextCore = Path.GetFileNameWithoutExtension(templateFileName)
            objArg = New String() {templateFileName, str.ToString}
        End Sub

        Protected Overrides Sub CreateText()
            MyBase.CreateText()
        End Sub

        Protected Overrides Function GetArgument() As Object
            Return objArg
        End Function

        Protected Overrides Function RunInner(ByVal obj As Object) As Object
            ' The String array from GetArgument arrives here and is read as Object(), which array
            ' covariance allows; element 0 is the template path and element 1 the XML.
            Dim parms() As Object = CType(obj, Object())

            Dim di As New DataInfo

            Dim resultPath As String
            Using sr As New StringReader(CStr(parms(1)))
                Using ds As New DataSet
                    ' The schema was written with the XML, so ReadXml restores the columns and
                    ' their types.
                    ds.ReadXml(sr)
                    di.DataTable = ds.Tables(0)
                    If parms.Length > 2 Then
                        di.GetAssociatedObject = CType(parms(2), Converter(Of Object(), Object))
                    End If
                    Dim rf As IExcelReportingFactory = Nothing
                    ' The factory comes from GCF, and the path of the merged file it returns is
                    ' opened through the shell after the DataSet is disposed.
                    GCF.GetService(rf)
                    di.SourceTemplate = CStr(parms(0))
                    resultPath = rf.Merge(di)
                End Using
            End Using

            WellaBexApp.MainForm.StartShellEx(resultPath)
            Return Nothing
        End Function

    End Class

    ''' <summary>
    ''' Counters for one record type. ToString adds them up, so Imported 1200, Skipped 3 and Errors
    ''' 0 prints Imported 1,200; skipped 3; errors 0. Total rows: 1,203.
    ''' </summary>
    <Serializable()> Private Structure StatElement
        Public Imported As Integer
        Public Errors As Integer
        Public Skipped As Integer

        ''' <summary>
        ''' True when any counter is positive; all zero gives False.
        ''' </summary>
        Public ReadOnly Property Any() As Boolean
            Get
                Return Imported > 0 OrElse Errors > 0 OrElse Skipped > 0
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return String.Format("Imported {0:#,##0}; skipped {1:#,##0}; errors {2:#,##0}. Total rows: {3:#,##0}", Imported, Skipped, Errors, Imported + Skipped + Errors)
        End Function

    End Structure

    ''' <summary>
    ''' As a structure it is copied on assignment, so AddLog and AddChapter must be called on the
    ''' stored variable, or their flags and entries are lost. AllLogs starts as Nothing and is
    ''' created on first use; a list created through a copy stays with that copy, while copies made
    ''' afterwards share one list.
    ''' </summary>
    <Serializable()> Private Structure ImportStatistics
        Public Accounts As StatElement
        Public Contacts As StatElement
        Public Opportunities As StatElement
        Public Activities As StatElement
        Public Quotations As StatElement
        Public Sales As StatElement
        Public Leads As StatElement
        Public [Exception] As String

        Public AllLogs As List(Of String)
        Public Sub AddChapter(ByVal desc As String)
            EnsureLogs.Add(desc)
        End Sub
        Private Function EnsureLogs() As List(Of String)
            If AllLogs Is Nothing Then AllLogs = New List(Of String)
            Return AllLogs
        End Function

        Public HasMessages As Boolean
        Public Sub AddLog(ByVal msg As String, ByVal lineID As Integer)
            HasMessages = True
            Dim fmsg As String = String.Format("Source line {0:#,##0}: {1}", lineID, msg.Replace("%RECORD%", lineID.ToString("#,##0")))
            EnsureLogs.Add(fmsg)
            GCF.LogService.LogInformation(fmsg)
        End Sub

        Public Sub AddLog(ByVal ex As Exception, ByVal lineid As Integer)
            ' Only the exception's message is kept; its type and stack trace are not logged here.
            AddLog(ex.Message, lineid)
        End Sub
    End Structure

    ''' <summary>
    ''' Resolves lead-source names from import rows to IDs and creates any that are missing. Results
    ''' are cached per instance by name, ignoring case, and the existing sources are loaded only
    ''' once.
    ''' </summary>
    Private Class SaveResultsLogic
        Private allLeadSource As NamedObjects
        Private dictLeadSources As New Dictionary(Of String, Guid)(StringComparer.OrdinalIgnoreCase)

        Public Property DataRow As DataRow

        ''' <summary>
        ''' Reads the Lead Source column of DataRow, which must be set first; an empty value returns
        ''' Nothing instead of creating a source.
        ''' </summary>
        Public Function GetLeadSourceID() As Guid?
            Dim strLeadSource As String = "Lead Source"
            Dim leadSourceName As String = UIUtils.GetStr(DataRow, strLeadSource, 32)
            If String.IsNullOrEmpty(leadSourceName) Then Return Nothing

            Return GetLeadSourceID(leadSourceName)
        End Function

        ''' <summary>
        ''' Checks the cache first, then searches the existing sources ignoring case, and failing
        ''' that saves a new enabled source with this name. Either way the ID is cached, so a later
        ''' call with Web or WEB skips the lookup.
        ''' </summary>
        Public Function GetLeadSourceID(ByVal leadSourceName As String) As Guid
            If dictLeadSources.ContainsKey(leadSourceName) Then
                Return dictLeadSources(leadSourceName)
            End If
            If allLeadSource Is Nothing Then
                allLeadSource = NamedObjects.GetNamedObjects(ObjectTypeID.LeadSourceTypeID, False)
            End If
            Dim newLeadSource As NamedObject = (From s As NamedObject In allLeadSource Where String.Equals(s.Name, leadSourceName, StringComparison.OrdinalIgnoreCase)).FirstOrDefault
            If newLeadSource Is Nothing Then
                newLeadSource = allLeadSource.AddNew
                newLeadSource.Name = leadSourceName
                newLeadSource.Enabled = True
                newLeadSource.SaveObject()
            End If
            dictLeadSources.Add(leadSourceName, newLeadSource.ID)
            Return newLeadSource.ID
        End Function
    End Class

    ''' <summary>
    ''' Adapts an Activity to ITaskDataWrapper by forwarding each member to it; Data returns the
    ''' activity itself.
    ''' </summary>
    Public Class ActivityDataWrapper
        Implements ITaskDataWrapper

        Private _a As Activity

        Public Sub New(ByVal activity As Activity)
            _a = activity
        End Sub

        Public ReadOnly Property Data As ITaskData Implements ITaskDataWrapper.Data
            Get
                Return _a
            End Get
        End Property

        Public Sub Delete() Implements ITaskDataWrapper.Delete
            _a.Delete()
        End Sub

        Public Function Exists() As Boolean Implements ITaskDataWrapper.Exists
            ' Existence is checked through Activity's shared Exists, passing the wrapped activity.
            Return Activity.Exists(_a)
        End Function

        Public ReadOnly Property IsNew As Boolean Implements ITaskDataWrapper.IsNew
            Get
                Return _a.IsNew
            End Get
        End Property

        Public Sub SaveObject() Implements ITaskDataWrapper.SaveObject
            _a.SaveObject()
        End Sub

        Public Sub SetContactId(ByVal value As System.Guid) Implements ITaskDataWrapper.SetContactId
            _a.ContactId = value
        End Sub
    End Class

    ''' <summary>
    ''' The same forwarding adapter for a Task; the wrapped task cannot be replaced after
    ''' construction.
    ''' </summary>
    Public Class TaskDataWrapper
        Implements ITaskDataWrapper

        Private ReadOnly _t As Task

        Public Sub New(ByVal t As Task)
            _t = t
        End Sub

        Public ReadOnly Property Data As ITaskData Implements ITaskDataWrapper.Data
            Get
                Return _t
            End Get
        End Property

        Public Sub Delete() Implements ITaskDataWrapper.Delete
            _t.Delete()
        End Sub

        Public Function Exists() As Boolean Implements ITaskDataWrapper.Exists
            Return Task.Exists(_t)
        End Function

        Public ReadOnly Property IsNew As Boolean Implements ITaskDataWrapper.IsNew
            Get
                Return _t.IsNew
            End Get
        End Property

        Public Sub SaveObject() Implements ITaskDataWrapper.SaveObject
            _t.SaveObject()
        End Sub

        Public Sub SetContactId(ByVal value As System.Guid) Implements ITaskDataWrapper.SetContactId
            _t.ContactId = value
        End Sub
    End Class

    Partial Private Class ContactImportManager
        ''' <summary>
        ''' Default column names read from the import source; they are public fields and can be
        ''' changed for each import.
        ''' </summary>
        Public AccountFieldName As String = "Account"
        Public BranchFieldName As String = "Site"
        Public FirstNameFieldName As String = "First Name"
        Public LastNameFieldName As String = "Last Name"

        ''' <summary>
        ''' Account names map to IDs, ignoring case under the current culture.
        ''' </summary>
        Public accountList As New Dictionary(Of String, Guid)(StringComparer.CurrentCultureIgnoreCase)

        Public contactIDs As New Dictionary(Of Guid, Dictionary(Of ContactName, Guid))

        Private _accountID As Guid

        Private allTerms As Terms = Nothing

        Public CachedAccounts As New Dictionary(Of Guid, Account)
        Private accountName As String
        Private partnerName As ContactName

        ''' <summary>
        ''' Returns the ID of the first cached term equal to term, and creates, saves and caches a
        ''' new term when none matches. When nothing matches, FirstOrDefault yields Guid.Empty, and
        ''' that is what triggers creation.
        ''' </summary>
        Public Function EnsureTermId(ByVal term As String) As Guid
            If allTerms Is Nothing Then
                allTerms = GlobalCache.Instance.GetTerms()
            End If

            Dim t As Guid = (From x As Term In allTerms Where x.Term = term Select x.TermId).FirstOrDefault()

            If t = Guid.Empty Then
                Dim obj As Term = allTerms.CreateNew()
                obj.Term = term
                obj.SaveObject()
                ' Adding the new term to the cached list lets the next call with the same text
                ' find it instead of creating a duplicate.
                allTerms.Add(obj)
                t = obj.TermId
            End If

            Return t

        End Function

    End Class

#End Region

    End Class
