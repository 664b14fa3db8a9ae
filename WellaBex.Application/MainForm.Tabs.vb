' Refreshes the main form's UI after data changes: it sets the Save button, re-syncs the current
' folder's detail control and tabs, and pushes meeting changes into open contact and account
' grids. Most methods start from CurrentFolder or the root folder and exit early when it or one of
' its parts is Nothing, so callers need no checks first. The file also holds attachment-folder
' cleanup that logs errors instead of throwing, removal of closed audit forms from dictAuditForms,
' a country lookup through the global cache, and a switch for the force upload command.
Imports WellaBex.BusinessLayer
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports WellaBex.IntegrationServices
Imports WellaBex.LocalDb
Imports WellaBex.Integration.OutlookSync
Imports System.Data.Linq
Imports WellaBex.BusinessLayer.Services
Imports WellaBex.BusinessLayer.BusinessObjects
Imports System.Windows.Forms
Imports Janus.Windows.UI.CommandBars
Imports GCF

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form
    Implements IContentControl
    Implements INotificationService

    ''' <summary>
    ''' The p parameter is not read; exceptions are logged and swallowed, so a failed cleanup never
    ''' reaches the caller.
    ''' </summary>
    Private Shared Sub CheckAndDeleteAttachments(p As Object)
        Try
            AttachmentsHelper.GetDeleteFolder(False, True)
        Catch ex As Exception
            LogService.Log(ex, "CheckAndDeleteAttachments")
        End Try
    End Sub

    ''' <summary>
    ''' All four flags are set together, so the group is neither shown nor usable and has no close
    ''' button.
    ''' </summary>
    Private Sub HideGroup(panelGroup As Janus.Windows.UI.Dock.UIPanelGroup)
        panelGroup.Enabled = False
        panelGroup.Visible = False
        panelGroup.CloseButtonVisible = Janus.Windows.UI.InheritableBoolean.False
        panelGroup.Closed = True
    End Sub

    Public Sub UpdateSaveButton()
        Dim isDataDirty As Boolean

        If (Not CurrentFolder Is Nothing) AndAlso (Not CurrentFolder.DataProvider Is Nothing) Then
            isDataDirty = CurrentFolder.DataProvider.IsDirty
            ' A Dashboards folder overrides the provider's dirty flag and keeps Save enabled.
            If CurrentFolder.FolderName Is "Dashboards" Then
                isDataDirty = True
            End If
        Else
            ' With no folder or no data provider, Save is disabled.
            isDataDirty = False
        End If

        If isDataDirty Then
            cmdSave1.Enabled = Janus.Windows.UI.InheritableBoolean.True
        Else
            cmdSave1.Enabled = Janus.Windows.UI.InheritableBoolean.False
        End If
    End Sub

    Public Sub UpdateDetailControls()

        Dim folder = Me.CurrentFolder
        If folder Is Nothing Then Exit Sub
        Dim detailControl = folder.DetailControl

        If Not detailControl Is Nothing Then
            ' Errors from UpdateControls are logged and swallowed, so the data-source check below
            ' still runs.
            Try
                detailControl.UpdateControls()
            Catch ex As Exception
                LogService.Log(ex, "")
            End Try

            ' The folder view is shown again when the detail control has no data source, or when
            ' its source differs from the current content view's source. If there is no current
            ' content view but the detail control has a source, nothing is redrawn.
            If (detailControl.DataSource Is Nothing) OrElse ((Not mCurrentContentView Is Nothing) AndAlso (Not detailControl.DataSource Is mCurrentContentView.DataSource)) Then
                ShowCurrentFolderView(False, False)
            End If
        End If
    End Sub

    Public Sub UpdateActivitiesTab(allTabs As Boolean)

        If allTabs Then
            ' Each top-level folder is refreshed, not just the current one; folders without a
            ' TabsControl are skipped.
            For Each fld As ApplicationFolder In WellaBexApp.RootFolder.Folders
                UpdateActivitiesByFolder(fld)
            Next
        Else
            ' CurrentFolder is checked here, as UpdateActivitiesByFolder does not check it for
            ' Nothing.
            If Not CurrentFolder Is Nothing Then UpdateActivitiesByFolder(CurrentFolder)
        End If
    End Sub

    Private Shared Sub UpdateActivitiesByFolder(fld As ApplicationFolder)
        If Not fld.TabsControl Is Nothing Then
            fld.TabsControl.UpdateActivities()
        End If
    End Sub

    ''' <summary>
    ''' This overload refreshes only the current folder.
    ''' </summary>
    Public Sub UpdateActivitiesTab()
        UpdateActivitiesTab(False)
    End Sub

    Public Sub UpdateTabs()
        If CurrentFolder Is Nothing Then Exit Sub
        Dim tabsControl = CurrentFolder.TabsControl
        If Not tabsControl Is Nothing Then
            tabsControl.UpdateCustomTabs()
        End If
    End Sub

    Public Sub UpdateActivitiesTabMeetings(ByVal contactId As Guid)

        'is the current view the contacts grid view? If it is, we need to update the meetings for that contact
        'we can't force a grid reload in case the user is trying to edit something in the meetings grid
        Dim root = WellaBexApp.RootFolder
        If root Is Nothing Then Exit Sub
        Dim cur As ApplicationFolder = root.ContactsFolder
        If Not cur Is Nothing AndAlso Not cur.CurrentContentView Is Nothing AndAlso TypeOf cur.CurrentContentView Is ContactsUnboundGridEXView Then
            If Not cur.CurrentContentView.DataProvider Is Nothing Then
                ' If the provider's DataObject is not a sequence of Contact, TryCast gives Nothing
                ' and no contact is updated.
                Dim contacts = TryCast(cur.CurrentContentView.DataProvider.DataObject, IEnumerable(Of Contact))
                If Not contacts Is Nothing Then
                    For Each cont In contacts
                        ' A Nothing entry ends the scan, so a matching contact after it is not
                        ' reached.
                        If cont Is Nothing Then Exit For
                        If cont.ContactId = contactId Then
                            cont.UpdateMeetings()
                            Exit For
                        End If
                    Next
                End If
            End If
        End If
        ' Accounts are checked whether or not a contact matched above.
        cur = root.AccountsFolder

        If Not cur Is Nothing AndAlso Not cur.CurrentContentView Is Nothing AndAlso TypeOf cur.CurrentContentView Is WellaBex.Application.AccountsUnboundGridEXView Then
            If Not cur.CurrentContentView.DataProvider Is Nothing Then

                Dim accounts = TryCast(cur.CurrentContentView.DataProvider.DataObject, IEnumerable(Of Account))
                If Not accounts Is Nothing Then
                    ' The contact's AccountId decides which account row gets its meetings
                    ' refreshed for this contact.
                    Dim info = ContactInfo.GetContactInfo(contactId)
                    If Not info Is Nothing Then
                        For Each acct In accounts
                            If acct Is Nothing Then Exit For
                            If acct.AccountId = info.AccountId Then
                                acct.UpdateMeetings(contactId)
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub OnDictFormClosed(sender As Object, e As FormClosedEventArgs)
        ' Each form tracked in dictAuditForms must carry its Guid key in Tag, or the CType
        ' conversion throws here.
        dictAuditForms.Remove(CType(CType(sender, Form).[Tag], Guid))
    End Sub

    ''' <summary>
    ''' Returns whatever the global cache resolves, including Nothing when the nullable has no
    ''' value.
    ''' </summary>
    Private Shared Function ResolveCountry(name As String) As CountryInfo?
        Return GlobalCache.Instance.ResolveCountry(name)
    End Function

    Friend Property EnableForceUpload As Boolean
        Get
            ' The getter reads IsVisible, while the setter writes the Visible setting.
            Return cmdForceUpload.IsVisible
        End Get
        Set(value As Boolean)
            If value Then
                cmdForceUpload.Visible = Janus.Windows.UI.InheritableBoolean.True
            Else
                cmdForceUpload.Visible = Janus.Windows.UI.InheritableBoolean.False
            End If
        End Set
    End Property

End Class
