Imports System.ServiceModel
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData
Imports WellaBex.CommonData.DataManagement
Imports WellaBex.Integration.Outlook.OutlookSync.DataContracts

''' <summary>
''' The signed-in user and its rights, synchronization state, and the editing of objects from
''' anywhere in the program.
''' </summary>
Partial Public Class WellaBexApp

#Region "User"

    Public Shared ReadOnly Property UserId As Guid
        Get
            Return ConnectionManager.UserId
        End Get
    End Property

    Public Shared ReadOnly Property ServerUserName As String
        Get
            Return BusinessLayer.Settings.ServerUserName
        End Get
    End Property

    ''' <summary>
    ''' Makes the server user of the current local database the session user; returns its name,
    ''' or "" when it is not found.
    ''' </summary>
    Public Shared Function UpdateServerUser() As String
        Return BusinessLayer.Settings.UpdateServerUser()
    End Function

    Public Shared ReadOnly Property IsAdmin As Boolean
        Get
            Return BusinessLayer.Settings.IsAdmin
        End Get
    End Property

    Public Shared ReadOnly Property IsActivitiesManager As Boolean
        Get
            Return BusinessLayer.Settings.IsActivitiesManager
        End Get
    End Property

    Public Shared Function HasAccessToModule(ByVal objectType As ObjectTypeID, Optional ByVal level As AccessPermissionLevels = AccessPermissionLevels.Edit) As Boolean
        Return BusinessLayer.Settings.HasAccessToModule(objectType, level)
    End Function

    Public Shared Function IsOwner(ByVal obj As Object, Optional ByVal mode As OwnershipMode = OwnershipMode.Edit) As Boolean
        Return BusinessLayer.Settings.DetectIsOwner(obj, mode)
    End Function

#End Region

#Region "Synchronization"

    Public Shared ReadOnly Property SyncStatistic As Boolean
        Get
            Return BusinessLayer.Settings.SyncStatistic
        End Get
    End Property

    ''' <summary>
    ''' Set by a synchronization when meetings changed on the server.
    ''' </summary>
    Public Shared Property RefreshMeetings As Boolean

    ''' <summary>
    ''' True while a synchronization window is running a sync.
    ''' </summary>
    Public Shared ReadOnly Property IsInSync As Boolean
        Get
            Return System.Windows.Forms.Application.OpenForms.OfType(Of SynchronizationForm)().Any(Function(f) f.IsBusy)
        End Get
    End Property

    ''' <summary>
    ''' Logs a failed synchronization, turns a failure to reach the server into a message for the
    ''' user, shows it in the status bar and as a notification; returns the exception to show, or
    ''' Nothing when there is nothing to show (e.g. cancelled).
    ''' </summary>
    Public Shared Function OnSyncException(ByVal ex As Exception, ByVal background As Boolean) As Exception
        If ex Is Nothing Then Return Nothing
        GCF.LogService.Log(ex, If(background, "Background synchronization", "Synchronization"))
        If String.IsNullOrEmpty(GetExceptionMessage(ex, False)) Then Return Nothing

        Dim ux As Exception = ex
        If TypeOf ex Is EndpointNotFoundException OrElse TypeOf ex Is Net.WebException OrElse TypeOf ex Is TimeoutException _
            OrElse TypeOf ex Is CommunicationException Then
            ux = New NotifyUserException("Server unavailable. Synchronization could not be completed; it will be retried later.", ex.Message, ex)
        End If
        RegisterSyncException(ux)
        NotifyError(ux, "Synchronization failed")
        Return ux
    End Function

    ''' <summary>
    ''' Shows the last synchronization error in the status bar (error image, message, details in
    ''' the tooltip); Nothing clears it after a successful sync.
    ''' </summary>
    Public Shared Sub RegisterSyncException(ByVal ex As Exception)
        Dim form As MainForm = _mainForm
        If form Is Nothing OrElse form.IsDisposed OrElse Not form.IsHandleCreated Then Return
        If form.InvokeRequired Then
            form.BeginInvoke(New Action(Of Exception)(AddressOf RegisterSyncException), ex)
            Return
        End If
        Dim panel = form.uisbMainForm.Panels("SyncStatus")
        If panel Is Nothing Then Return
        form.syncException = ex
        If ex Is Nothing Then
            panel.ImageIndex = 1
            panel.Text = ""
            panel.ToolTipText = ""
        Else
            panel.ImageIndex = 4
            panel.Text = GetExceptionMessage(ex, False)
            panel.ToolTipText = GetExceptionMessage(ex, True)
        End If
    End Sub

#End Region

#Region "Objects"

    ''' <summary>
    ''' Saves an object edited in the UI and updates every view that shows it (isNew: the object
    ''' was just created).
    ''' </summary>
    Public Shared Sub SaveUIObject(ByVal obj As Object, Optional ByVal isNew As Boolean = False)
        If obj Is Nothing Then Return
        Dim saveable As IClaritySaveable = TryCast(obj, IClaritySaveable)
        If saveable IsNot Nothing Then
            saveable.SaveObject()
        End If
        RootFolder.DispatchUpdateViewCascade(obj, If(isNew, ObjectUpdateMode.NewObject, ObjectUpdateMode.Updated), Nothing)
    End Sub

    ''' <summary>
    ''' Suspends the data binding of the current view until the result is disposed.
    ''' </summary>
    Public Shared Function SuspendDataBinding() As IDisposable
        Dim view As ContentViewControl = Nothing
        If _mainForm IsNot Nothing Then view = _mainForm.CurrentContentView
        If view Is Nothing Then Return GCF.ControlFlow.AsDisposable(Sub()
                                                                      End Sub)
        view.SuspendDataBinding()
        Return GCF.ControlFlow.AsDisposable(Sub() view.ResumeDataBinding())
    End Function

    ''' <summary>
    ''' Lookups run without a cancellable background host when set (setting
    ''' WellaBex.AvoidAsynchronousCalls in app.config or HKCU\Software\WellaBex\WellaBex).
    ''' </summary>
    Public Shared ReadOnly Property AvoidAsynchronousCalls As Boolean
        Get
            Return If(GCF.Settings.GetSettingBool(SettingsChapter, "AvoidAsynchronousCalls"), False)
        End Get
    End Property

    ''' <summary>
    ''' The calendar view of the meetings folder.
    ''' </summary>
    Public Shared ReadOnly Property MeetingsScheduleView As IMeetingsView
        Get
            Return DirectCast(RootFolder.MeetingsFolder.CurrentContentView, IMeetingsView)
        End Get
    End Property

    Public Shared Function EditContact(ByVal contactId As Guid) As Boolean
        Dim item As Contact = GlobalCache.Instance.FetchActiveContact(contactId, False)
        If item Is Nothing Then Return False
        Return EditObject(New ContactsDataForm(DataFormMode.Edit), item)
    End Function

    Public Shared Function EditLead(ByVal leadId As Guid) As Boolean
        Dim item As Lead = GlobalCache.Instance.FetchActiveLead(leadId, False)
        If item Is Nothing Then Return False
        Return EditObject(New LeadsDataForm(DataFormMode.Edit), item)
    End Function

    Public Shared Function EditAccount(ByVal accountId As Guid) As Boolean
        Dim item As Account = GlobalCache.Instance.FetchActiveAccount(accountId, False)
        If item Is Nothing Then Return False
        Return EditObject(New AccountsDataForm(DataFormMode.Edit), item)
    End Function

    ''' <summary>
    ''' Shows the object in its edit form over the main form; on OK it is saved and the views
    ''' showing it are updated. Returns True on OK.
    ''' </summary>
    Private Shared Function EditObject(ByVal form As DataForm, ByVal item As Object) As Boolean
        Using form
            Using bindHost As New UiBindHost()
                form.UIBindHost = bindHost
                form.DataSource = item
                Dim ok As Boolean = (form.ShowDialog(_mainForm) = DialogResult.OK)
                If ok Then
                    SaveUIObject(item)
                    form.DispatchPostCloseUpdates()
                End If
                Return ok
            End Using
        End Using
    End Function

    ''' <summary>
    ''' The contact, or else the lead, with that id; Nothing when neither exists.
    ''' </summary>
    Public Shared Function GetActiveContact(ByVal id As Guid) As IContactInfo
        If id = Guid.Empty Then Return Nothing
        Dim contact As Contact = GlobalCache.Instance.FetchActiveContact(id, False)
        If contact IsNot Nothing Then Return contact
        Return GlobalCache.Instance.FetchActiveLead(id, False)
    End Function

    ''' <summary>
    ''' The first contact whose e-mail address is the recipient's (case ignored); Nothing when
    ''' there is none.
    ''' </summary>
    Public Shared Function GetActiveContact(ByVal info As EmailRecipientInfo) As IContactInfo
        If info Is Nothing OrElse String.IsNullOrEmpty(info.Email) Then Return Nothing
        Dim email As String = info.Email.Trim().ToLowerInvariant()
        Dim contactId As Guid
        Using dataContext As BusinessLayer.Linq.ClarityGridDataContext = BusinessLayer.Linq.ClarityGridDataContext.CreateWrapped()
            contactId = dataContext.ContactsViews.Where(Function(c) c.Email IsNot Nothing AndAlso c.Email.ToLower() = email) _
                .Select(Function(c) c.ContactId).FirstOrDefault()
        End Using
        Return GetActiveContact(contactId)
    End Function

    ''' <summary>
    ''' Name of a grid column for the user: its caption (on one line), else its data member.
    ''' </summary>
    Public Shared Function GetColumnFriendlyName(ByVal column As IGridColumnAdapter) As String
        Return FriendlyColumnName(column.Caption, column.DataMember)
    End Function

    Public Shared Function GetColumnFriendlyName(ByVal column As Janus.Windows.GridEX.GridEXColumn) As String
        Return FriendlyColumnName(column.Caption, column.DataMember)
    End Function

    Private Shared Function FriendlyColumnName(ByVal caption As String, ByVal dataMember As String) As String
        If String.IsNullOrEmpty(caption) OrElse caption.Trim().Length = 0 Then Return If(dataMember, "")
        Return caption.Replace(vbCrLf, " ").Replace(vbLf, " ").Replace(vbCr, " ").Trim()
    End Function

#End Region

End Class
