' Handles clicks on the main window's menu and toolbar commands, and decides whether a clicked
' command may run at all. The click handler first asks IsCommandAvailable, which gathers every
' menu and toolbar place of the command key through CollectCommandPlaces and resolves each place's
' inheritable Enabled and Visible states with IsStateOn. An available command is then dispatched
' by key inside one held-open connection lock, so every branch runs against an open database
' connection. Most branches open a dialog or a shell target, toggle a pane, or call into the
' current content view or folder. The pipeline report branch is the longest: it builds a
' parameterised query, optionally runs a calculator, fills a DataTable and hands it to a
' background merge task.
Imports Janus.Windows.UI.CommandBars
Imports System.Linq
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData.Reporting
Imports WellaBex.CommonData.DataManagement
Imports WellaBex.BusinessLayer.BusinessObjects
Imports WellaBex.WinControls
Imports WellaBex.WinControls.Reporting
Imports System.Xml.Serialization
Imports System.IO
Imports WellaBex.WinControls.Skins
Imports WellaBex.Integration.Outlook.OutlookSync

''' <summary>
''' This contains the userinterface implementation for CRM
''' </summary>
Partial Public Class MainForm
    Inherits Form
    Implements IContentControl, INotificationService

#Region " Event Handling "

    Private Sub commandManager_CommandClick(ByVal sender As Object, ByVal e As CommandEventArgs) Handles commandManager.CommandClick

        ' An unknown key makes IsCommandAvailable return Nothing, and GetValueOrDefault(True)
        ' treats that as available. Only a known command whose places are all disabled or hidden
        ' is dropped here, which stops shortcut keys from running a command the UI has switched
        ' off.
        If Not IsCommandAvailable(e.Command.Key).GetValueOrDefault(True) Then
            Return
        End If

        ' Errors from any branch without its own handler reach the outer Catch and are shown
        ' through ShowEx instead of escaping the event.
        Try
            ' The lock is taken once for the whole dispatch. Because every early Return sits
            ' inside this Using, the lock is released on each exit path, including exceptions.
            Using ConnectionManager.LockOpenConnection()

                Select Case e.Command.Key

                    Case cmdOpenSpellcheckDictionaries.Key
                        WellaBexApp.OpenLink(DictionaryManager.RootFolder)
                        Return

                    Case cmdReleaseNotes.Key
                        WellaBexApp.ShowInfo("On the support website, use password '<password>' to access the release notes")
                        WellaBexApp.OpenLink(My.Resources.UrlReleaseNotes)
                        Return

                    Case cmdUploadAttachments.Key
                        ShowUploadAttachments(False)
                        Return

                    Case cmdPreferences.Key

                        ' Settings are reloaded into the current view only when the preferences
                        ' dialog ends with OK. A failed reload is swallowed, so a view that cannot
                        ' apply new settings does not block closing the dialog.
                        Using frm As New PreferenceEditorForm
                            If frm.ShowDialog(Me) = DialogResult.OK Then
                                Try
                                    CurrentContentView.LoadSettings()
                                Catch
                                    'Ignore any errors
                                End Try
                            End If
                        End Using
                        Return

                    Case cmdSupportWebsite.Key
                        WellaBexApp.OpenLink(My.Resources.UrlSupportWebsite)
                        Return

                    ' Keeps at most one audit window per object id in dictAuditForms. Non-Guid ids
                    ' and Guid.Empty open nothing.
                    Case cmdAuditChanges.Key
                        Try
                            Dim currId As Object = CurrentContentView.CurrentId
                            If TypeOf (currId) Is Guid Then
                                Dim id As Guid = CType(currId, Guid)
                                If id <> Guid.Empty Then

                                    Dim frm As AuditObjectDataForm
                                    ' An entry can outlive its window if the form was disposed
                                    ' without the close handler clearing it. A disposed form is
                                    ' removed and a new one is built under the same key.
                                    If dictAuditForms.ContainsKey(id) Then
                                        frm = dictAuditForms.Item(id)
                                        If frm.IsDisposed Then
                                            dictAuditForms.Remove(id)
                                            frm = Nothing
                                        End If
                                    Else
                                        frm = Nothing
                                    End If

                                    If frm Is Nothing Then
                                        frm = New AuditObjectDataForm
                                        Dim obj As Object = CurrentContentView.CurrentItem
                                        ' The window is initialised from the full item when the
                                        ' view exposes one that implements IHasId, otherwise from
                                        ' the bare id.
                                        If obj IsNot Nothing AndAlso TypeOf obj Is IHasId Then
                                            frm.Init(CType(obj, IHasId))
                                        Else
                                            frm.Init(id)
                                        End If
                                        ' Tag carries the id so the FormClosed handler registered
                                        ' below can find the dictionary entry for this window.
                                        frm.Tag = id
                                        dictAuditForms.Add(id, frm)
                                        AddHandler frm.FormClosed, AddressOf OnDictFormClosed
                                    End If

                                    ' The audit query is rerun on every invocation, so clicking
                                    ' the command again on an already open window refreshes its
                                    ' data before bringing it forward.
                                    frm.AuditDataTabPageControl.RunQuery()
                                    frm.Show()
                                End If
                            End If
                        Catch ex As Exception
                            WellaBexApp.ShowEx(ex)
                        End Try
                        Return

                    Case cmdConfigureClient.Key
                        ' Resolved from the application folder, giving
                        ' <base>\SupportTools\WellaBex.ClientConfig.exe.
                        StartShellEx(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, IO.Path.Combine("SupportTools", "WellaBex.ClientConfig.exe")))
                        Return

                    Case cmdConfigureEMail.Key
                        Using _frm As New frmEmailConfig
                            _frm.ShowDialog()
                        End Using
                        Return

                    ' Each documentation command opens a fixed address through the shell.
                    Case cmdOpenManualUserTraining.Key
                        StartShellEx("http://download.vendor.example/docs/QuickStart%20%20User%20Training.pdf")
                        Return

                    Case cmdOpenQuickStartImplementationGuide.Key
                        StartShellEx("http://download.vendor.example/docs/Product%20QuickStart%20Implementation%20Guide.pdf")
                        Return

                    Case cmdOpenOwnersManual.Key
                        StartShellEx("http://download.vendor.example/docs/ProductTE%20Owner's%20Manual.pdf")
                        Return

                    Case cmdOpenUserGuideSE.Key
                        StartShellEx("http://download.vendor.example/docs/Product%20User%20Guide%20SE%202011.pdf")
                        Return

                    Case cmdExit.Key
                        Me.Close()
                        Return

                    Case cmdShowFiles.Key
                        ' A set is filled and each member opened, so duplicate folders would open
                        ' only once. Currently it holds the single local root folder.
                        Dim s As New HashSet(Of String)
                        s.Add(BizUtils.RootLocalFolder)

                        For Each fl As String In s
                            StartShellEx(fl)
                        Next
                        Return

                    ' Marks selected objects so the next synchronization uploads them. First the
                    ' user needs update permission on the current view's object type, otherwise
                    ' the command stops with an error.
                    Case cmdForceUpload.Key

                        If WellaBexApp.HasAccessToModule(CurrentContentView.ObjectTypeID, AccessPermissionLevels.Update) Then
                            'OK
                        Else
                            WellaBexApp.ShowError("You do not have permission to edit objects of currently selected type")
                            Return
                        End If

                        ' Only selected items that implement IClaritySaveable and pass the
                        ' Standard ownership check are kept, and the rest are dropped silently.
                        ' For example, 5 selected items of which 2 are not owned give a count of 3
                        ' in the prompt.
                        Dim lsFiltered As New List(Of IClaritySaveable)
                        For Each m As Object In CurrentContentView.SelectedItems
                            Dim cs As IClaritySaveable = TryCast(m, IClaritySaveable)
                            If cs IsNot Nothing Then
                                If Settings.DetectIsOwner(cs, OwnershipMode.Standard) Then
                                    lsFiltered.Add(cs)
                                End If
                            End If
                        Next

                        ' The confirmation defaults to its second button, Cancel, so pressing
                        ' Enter does not mark anything.
                        If lsFiltered.Count = 0 Then
                            WellaBexApp.ShowError("Please select one or more objects which you can permissions to update")
                        ElseIf WellaBexApp.Show(String.Format("Mark {0:#,##0} object(s) as NEWLY UPDATED? They will be uploaded during next synchronization and will win sync conflicts if you synchronize immediately", lsFiltered.Count), _
                                                MessageBoxButtons.OKCancel, _
                                                MessageBoxIcon.Question, _
                                                MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.OK Then

                            ' Each object is solidified as updated and then saved one at a time.
                            ' An exception partway leaves the earlier objects saved and goes to
                            ' the outer Catch.
                            For Each cs As IClaritySaveable In lsFiltered
                                cs.SolidifyUpdate(True)
                                cs.SaveObject()
                            Next

                            ' Refetch reloads the view's data and RaiseRefresh redraws it, so the
                            ' saved objects show their new state.
                            CurrentContentView.Refetch(Nothing)
                            CurrentContentView.RaiseRefresh()

                            WellaBexApp.ShowInfo(String.Format("{0:#,##0} object(s) marked as updated. Perform synchronization to upload changes.", lsFiltered.Count))

                        End If
                        Return


                    Case cmdShowDatabases.Key
                        StartShellEx(BizUtils.RootDatabaseFolder)
                        Return

                    Case cmdShowLogs.Key
                        StartShellEx(WellaBexApp.LogPath)
                        Return

                    Case cmdViewNavigationPane.Key
                        ' The pane, toolbar and status bar commands flip the current visibility.
                        ' Only the status bar also flips its command's check mark, so the two must
                        ' stay in step.
                        Me.uipNavigator.Closed = Not Me.uipNavigator.Closed
                        Return

                    Case cmdViewDetailsPane.Key
                        Me.uipContentDetails.Closed = Not Me.uipContentDetails.Closed
                        Return

                    Case cmdViewTabsPane.Key
                        Me.uipContentTabs.Closed = Not Me.uipContentTabs.Closed
                        Return

                    Case cmdViewStandard.Key
                        Me.tbStandard.Visible = Not Me.tbStandard.Visible
                        Return

                    Case cmdViewStatusBar.Key
                        Me.uisbMainForm.Visible = Not Me.uisbMainForm.Visible
                        Me.cmdViewStatusBar.IsChecked = Not Me.cmdViewStatusBar.IsChecked
                        Return


                    Case cmdCustomize.Key
                        commandManager.ShowCustomizeDialog()
                        Return


                    ' Runs the dictionary editor inside a second lock on the database helper's
                    ' connection. requiredUpdate keeps its default until the dialog ends with OK.
                    Case cmdDictionaries.Key
                        Dim requiredUpdate As RefreshMode
                        Dim showDialogResult As Boolean = False

                        Using ConnectionManager.DatabaseHelperInstance.LockOpenConnection()


                            ' The current folder is updated with False before the editor opens and
                            ' with True after the editor has closed. The editor runs between the
                            ' two calls.
                            UpdateCurrentFolder(False)

                            Dim changeDetector As New ConfigChangeDetector

                            Using dictEditor As New DictionaryEditorForm

                                dictEditor.ConfigChangeDetector = changeDetector


                                If dictEditor.ShowDialog(Me) = DialogResult.OK Then
                                    ' The change detector, shared with the editor, reports which
                                    ' kind of refresh the edits need. It is read only after OK.
                                    requiredUpdate = changeDetector.DispatchUpdate
                                    showDialogResult = True
                                End If

                            End Using
                        End Using

                        If showDialogResult Then

                            ' A needed refresh runs first with its specific mode.
                            ' FullUpdate(RefreshMode.None) then always follows, and finally the
                            ' current folder is updated again.
                            If requiredUpdate <> RefreshMode.None Then
                                FullUpdate(requiredUpdate, False)
                            End If
                            FullUpdate(RefreshMode.None, False)
                            UpdateCurrentFolder(True)

                        End If

                        Return

                    Case cmdNewItem.Key
                        ' Adding, printing, opening, deleting and editing do nothing when there is
                        ' no current folder or content view.
                        If Me.CurrentFolder IsNot Nothing Then
                            CurrentFolder.AddNew(Me)
                        End If
                        Return

                    Case cmdPrintPreview.Key
                        If Me.mCurrentContentView IsNot Nothing Then
                            mCurrentContentView.PrintPreview(Me)
                        End If
                        Return

                    Case cmdPrint.Key
                        If Me.mCurrentContentView IsNot Nothing Then
                            mCurrentContentView.Print()
                        End If
                        Return

                    Case cmdOpen.Key
                        If Me.mCurrentContentView IsNot Nothing Then
                            mCurrentContentView.Open()
                        End If
                        Return

                    Case cmdDelete.Key
                        If Me.mCurrentContentView IsNot Nothing Then
                            ' Delete and edit ask the view first in interactive mode. A refusal
                            ' shows the view's reason with a stop icon and leaves the data
                            ' untouched.
                            Dim rslt As ManageDataFailureReason = Me.mCurrentContentView.CanDelete(CheckObjectStateMode.Interactive)
                            If rslt.OK Then
                                Me.mCurrentContentView.Delete()
                            Else
                                WellaBexApp.Show( _
                                    rslt.Reason, _
                                    MessageBoxIcon.Stop)
                            End If
                        End If
                        Return

                    Case cmdEdit.Key
                        If Me.mCurrentContentView IsNot Nothing Then
                            Dim rslt As ManageDataFailureReason = Me.mCurrentContentView.CanEdit(CheckObjectStateMode.Interactive)
                            If rslt.OK Then
                                Me.mCurrentContentView.Edit()
                            Else
                                WellaBexApp.Show( _
                                    rslt.Reason, _
                                    MessageBoxIcon.Stop)
                            End If
                        End If
                        Return
                    Case cmdSave.Key
                        ' The Dashboards folder saves through its content view. Any other folder
                        ' is saved by updating the current folder, with the wait cursor restored
                        ' in Finally even if the update throws.
                        If CurrentFolder IsNot Nothing AndAlso CurrentFolder.FolderName = "Dashboards" Then
                            Me.mCurrentContentView.Save()
                        Else
                            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                            Try
                                UpdateCurrentFolder(True)
                            Finally
                                Me.Cursor = System.Windows.Forms.Cursors.Default
                            End Try
                        End If
                        Return
                    Case cmdFillObjectByCombo.Key

                        ' A plain 800 by 600 host form is built around the plan control, and the
                        ' Using disposes it with its controls when the dialog closes.
                        Using frm As New Form
                            frm.Size = New Size(800, 600)
                            frm.Text = "Territory Plans"
                            frm.StartPosition = FormStartPosition.CenterParent
                            Dim planControl As New NamedObjectDataControl_Grace
                            planControl.Dock = DockStyle.Fill
                            frm.Controls.Add(planControl)
                            frm.ShowDialog()
                        End Using

                    Case cmdAbout.Key
                        Using _frm As New AboutBox
                            _frm.ShowDialog(Me)
                        End Using
                        Return

                    Case cmdManageItems.Key
                        Using frm As New ManageItemsForm
                            ' The manage items dialog takes its starting size from the saved
                            ' ManageProductsSize user setting.
                            frm.Size = My.Settings.ManageProductsSize
                            frm.ShowDialog(Me)
                        End Using
                        Return

                    Case cmdRefresh.Key
                        DoRefresh()
                        Return

                    Case cmdImportWizard.Key
                        ImportWizard()
                        Return

                    Case cmdImportItems.Key
                        ImportItemsWizard()
                        Return

                    Case cmdImportLeads.Key
                        ImportLeadWizard()
                        Return

                    Case cmdQBIntegration.Key
                        ImportQBWizard()
                        Return
                    Case cmdNewLocalDatabase.Key
                        ' Database creation failures are shown here with their message and title,
                        ' instead of the generic exception display.
                        Try
                            CreateLocalDatabase()
                        Catch ex As Exception
                            WellaBexApp.Show(Me, ex.Message, "Create Local Database", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try
                        Return

                    Case cmdOpenLocalDatabase.Key
                        OpenLocalDatabase()
                        Return

                    Case cmdCloseDatabase.Key
                        ' With sync on close enabled and a connection present, an exclusive
                        ' synchronization runs before the database is closed.
                        If Settings.SyncOnClose AndAlso ConnectionManager.IsConnection Then
                            Synchronize(ClaritySyncMode.ForceExclusive, False)
                        End If
                        CloseDatabase()
                        Return

                    Case cmdImportPackage.Key
                        If openPackageDialog.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                            ' RunSqlPackageFile reports success as a Boolean, and the outcome is
                            ' shown to the user either way.
                            If ConnectionManager.RunSqlPackageFile(openPackageDialog.FileName) Then
                                WellaBexApp.Show("Import successful")
                            Else
                                WellaBexApp.Show("Package cannot be imported")
                            End If
                        End If

                    Case cmdRefreshReports.Key
                        WellaBexApp.RunActualizeReports()

                    Case cmdSync.Key
                        Synchronize(ClaritySyncMode.Normal, False)
                        Return

                    Case cmdSyncOptions.Key
                        SynchronizationSetup()
                        Return

                    Case cmdSearchAuditLog.Key
                        AuditSearchForm.Instance.Show(Me)
                        Return

                    Case cmdServerDatabase.Key
                        SetServerDatabaseOptions()
                        Return

                    Case cmdAdvancedReport.Key

                        Using rslist As New GenericListReporting
                            rslist.ShowDialog(Me)
                        End Using

                    Case cmdAccountReport.Key
                        Using RsAccounts As New BaseReportForm
                            RsAccounts.Handler = New AccountListReportingHandler
                            RsAccounts.ShowDialog(Me)
                        End Using
                        Return

                    Case cmdActivityReport.Key
                        Using RsActivities As New ActivityListReporting
                            RsActivities.Handler = New ActivityListReportingHandler(RsActivities)
                            RsActivities.ShowDialog(Me)
                        End Using
                        Return

                    Case cmdSalesReport.Key
                        Using RsAccounts As New BaseReportForm
                            RsAccounts.Handler = New SalesListReportingHandler
                            RsAccounts.ShowDialog(Me)
                        End Using
                        Return


                    Case cmdContactReport.Key
                        Using RsAccounts As New BaseReportForm
                            RsAccounts.Handler = New ContactListReportingHandler
                            RsAccounts.ShowDialog(Me)
                        End Using
                        Return

                    Case cmdPipelineReport.Key
                        ' Pipeline report. Saved report definitions are read from the
                        ' Main_Pipeline folder. Any entry whose source file equals the built-in
                        ' name is removed, so that name always means the standard report.
                        Dim icons As List(Of FileReportingIconInfo) = FileReportingIconInfo.ReadFromRelFolder("Main_Pipeline", False)
                        Const INITIAL As String = "Standard report"
                        If icons IsNot Nothing Then
                            icons.RemoveAll(Function(ri) ri.SourceFile = INITIAL)
                        End If

                        ' With no saved definitions left, the standard pipeline report opens
                        ' directly and the picker is skipped.
                        If icons Is Nothing OrElse icons.Any = False Then
                            Using RsAccounts As New BaseReportForm
                                RsAccounts.Handler = New PipelineReportingHandler
                                RsAccounts.ShowDialog()
                            End Using
                            Return
                        End If

                        ' The standard report is inserted first in the picker under the reserved
                        ' name, with a stock icon.
                        Dim basic As New FileReportingIconInfo
                        basic.SourceFile = INITIAL
                        basic.Icon = My.Resources.paste
                        icons.Insert(0, basic)

                        Using host As IDialogHost(Of ISelectIcon) = SkinFactory.Instance.CreateDialogHost(Of ISelectIcon)()
                            host.Skin.ShowReports(icons.ToArray)
                            If CType(host, IFormHost).Form.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then

                                ' The picker hands back the chosen entry's Id, which is its
                                ' SourceFile. If nothing matches, fi is Nothing and the
                                ' command ends without a report.
                                Dim fi As FileReportingIconInfo = icons.Find( _
                                    Function(ic As FileReportingIconInfo) _
                                        ic.SourceFile = host.Skin.SelectedId)
                                ' Choosing the inserted entry is detected by reference, not by
                                ' name, and opens the standard report form.
                                If fi Is basic Then
                                    Using RsAccounts As New BaseReportForm
                                        RsAccounts.Handler = New PipelineReportingHandler
                                        RsAccounts.ShowDialog()
                                    End Using
                                ElseIf fi Is Nothing Then
                                Else
                                    ' d collects the query parameters for the opportunity lookup.
                                    ' It stays empty when the query defines no fields.
                                    Dim d As New Dictionary(Of String, Object)
                                    If fi.Query.Fields IsNot Nothing Then
                                        If fi.Values IsNot Nothing Then
                                            ' Values remembered from the last run are copied into
                                            ' query fields whose name matches exactly. Entries
                                            ' with an empty name or value, or no matching field,
                                            ' are skipped.
                                            For Each kvp In fi.Values
                                                Dim name As String = kvp.Key
                                                Dim value As String = kvp.Value

                                                If String.IsNullOrEmpty(name) OrElse String.IsNullOrEmpty(value) Then
                                                    Continue For
                                                End If
                                                Dim qf As QueryField = fi.Query.Fields.FirstOrDefault(Function(qfi As QueryField) kvp.Key = qfi.Name)
                                                If qf Is Nothing Then
                                                    Continue For
                                                End If

                                                qf.Value = value
                                            Next
                                        End If

                                        ' Only fields not marked Hidden are offered to the user.
                                        ' When every field is hidden, no parameter dialog appears
                                        ' and the stored values are used as they are.
                                        Dim fields() = fi.Query.Fields.Where(Function(f) f.Hidden = False).ToArray

                                        If fields.Any Then
                                            Using parameters As IDialogHost(Of IParametersEditor) = SkinFactory.Instance.CreateDialogHost(Of IParametersEditor)
                                                parameters.Skin.SetParameters(fields)

                                                ' Cancelling the parameter dialog ends the whole
                                                ' handler. The enclosing Using blocks still dispose
                                                ' the dialogs and release both locks.
                                                If parameters.Form.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then
                                                    Exit Sub
                                                End If

                                                ' The remembered values are rebuilt from the visible
                                                ' fields only, and empty answers are left out, so
                                                ' clearing a field forgets its value.
                                                fi.Values = New Dictionary(Of String, String)
                                                For Each f In fields
                                                    If Not String.IsNullOrEmpty(f.Value) Then
                                                        fi.Values(f.Name) = f.Value
                                                    End If
                                                Next

                                                ' Values are saved beside the report file with its
                                                ' extension replaced. For example, C:\r\Pipe.xlsx
                                                ' gives C:\r\Pipe.v.xml.
                                                Dim fn As String = Path.ChangeExtension(fi.SourceFile, ".v.xml")
                                                Try
                                                    ' The values are written as an XML array of DictPair
                                                    ' key and value objects. Any failure to write is
                                                    ' ignored, so a read-only folder only loses the
                                                    ' remembered values.
                                                    Using wrt As New StreamWriter(fn)
                                                        Dim x As New  _
                                                            XmlSerializer( _
                                                                GetType(DictPair()) _
                                                                )
                                                        x.Serialize(wrt, (From kvp As KeyValuePair(Of String, String) In fi.Values _
                                                                          Select New DictPair With {.Key = kvp.Key, .Value = kvp.Value}).ToArray)
                                                    End Using
                                                Catch
                                                    'Ignore
                                                End Try

                                            End Using
                                        End If
                                        If Not String.IsNullOrEmpty(fi.Query.Calculator) Then
                                            ' The calculator type is resolved from its name with
                                            ' throwOnError set, so a bad name throws to the outer
                                            ' Catch before any data is fetched.
                                            Dim calculatorType As Type = Type.GetType(fi.Query.Calculator, True)
                                            Dim c As Reporting.ICalculator = CType(Activator.CreateInstance(calculatorType), Reporting.ICalculator)

                                            For Each f In fi.Query.Fields
                                                ' Only input fields with a non-null deserialized
                                                ' value are pushed into the calculator. Each value
                                                ' is converted to the property's type using the
                                                ' invariant culture, so number formats do not depend
                                                ' on the user's locale.
                                                If f.Direction = QueryFieldDirection.out Then
                                                    Continue For
                                                End If
                                                Dim v As Object = f.Deserialize
                                                If v Is Nothing Then
                                                    Continue For
                                                End If

                                                Dim pi As System.Reflection.PropertyInfo = calculatorType.GetProperty(f.Name)

                                                pi.SetValue(c, Convert.ChangeType(v, pi.PropertyType, System.Globalization.CultureInfo.InvariantCulture), Nothing)
                                            Next

                                            c.Calculate()

                                            ' After Calculate, every field, input and output
                                            ' alike, is set from the calculator property of the
                                            ' same name.
                                            For Each f In fi.Query.Fields
                                                f.SetValue(calculatorType.GetProperty(f.Name).GetValue(c, Nothing))
                                            Next

                                        End If

                                        ' Every field with a parameter name becomes a query
                                        ' parameter under that name. A later field with the same
                                        ' parameter name overwrites an earlier one.
                                        For Each f In fi.Query.Fields
                                            If Not String.IsNullOrEmpty(f.ParameterName) Then
                                                d(f.ParameterName) = f.Deserialize
                                            End If
                                        Next
                                    End If

                                    ' Opportunities are fetched with the definition's where
                                    ' clause, the collected parameters and Guid.Empty. An empty
                                    ' result ends the command with a message.
                                    Dim pips As Opportunities = _
                                        Opportunities.GetOpportunities("", fi.Query.Where, d, Guid.Empty)

                                    If Not pips.Any Then
                                        WellaBexApp.Show("No data")
                                        Return
                                    End If

                                    Using t As New DataTable

                                        ' c maps each plain property to its column, and fp maps
                                        ' each formatted field to its text column. Together they
                                        ' drive the row-filling loop below.
                                        Dim c As Dictionary(Of System.Reflection.PropertyInfo, DataColumn) = New Dictionary(Of System.Reflection.PropertyInfo, DataColumn)
                                        Dim fp As Dictionary(Of QueryFormattedField, DataColumn) = New Dictionary(Of QueryFormattedField, DataColumn)


                                        If fi.Query.Properties IsNot Nothing Then
                                            For Each p As String In fi.Query.Properties
                                                ' Plain columns are named after the Opportunity
                                                ' property and use its exact type.
                                                Dim pi As System.Reflection.PropertyInfo = _
                                                    GetType(Opportunity).GetProperty(p)
                                                c.Add(pi, t.Columns.Add(pi.Name, pi.PropertyType))
                                            Next
                                        End If

                                        If fi.Query.FormattedProperties IsNot Nothing Then
                                            For Each frm As QueryFormattedField In fi.Query.FormattedProperties
                                                ' A formatted field names its input properties in
                                                ' Input, separated by commas. Those properties are
                                                ' resolved once here, not once per row.
                                                If Not String.IsNullOrEmpty(frm.Input) Then
                                                    Dim inp As New List(Of System.Reflection.PropertyInfo)
                                                    For Each p As String In frm.Input.Split(","c)
                                                        inp.Add(GetType(Opportunity).GetProperty(p))
                                                    Next

                                                    ' The resolved array is stored on the instance used
                                                    ' as the dictionary key, which is where the row loop
                                                    ' reads it back.
                                                    Dim frm1 As QueryFormattedField = frm
                                                    frm1.ResolvedProperties = inp.ToArray
                                                    fp.Add(frm1, t.Columns.Add(frm.Name, GetType(String)))
                                                End If
                                            Next
                                        End If

                                        For Each pip As Opportunity In pips
                                            Dim r As DataRow = t.NewRow

                                            For Each kvp As KeyValuePair(Of System.Reflection.PropertyInfo, DataColumn) In c
                                                Dim v As Object = kvp.Key.GetValue(pip, Nothing)
                                                ' A Nothing property value leaves the cell unset, so
                                                ' the column holds DBNull for that row.
                                                If v IsNot Nothing Then
                                                    r.Item(kvp.Value) = v
                                                End If
                                            Next

                                            For Each kvp As KeyValuePair(Of QueryFormattedField, DataColumn) In fp

                                                ' The format string receives the input property
                                                ' values in the order Input lists them. For example,
                                                ' Format "{0} - {1}" with Input "A,B" and values 3
                                                ' and 4 gives "3 - 4".
                                                r.Item(kvp.Value) = String.Format(kvp.Key.Format, (From p As System.Reflection.PropertyInfo In kvp.Key.ResolvedProperties Select p.GetValue(pip, Nothing)).ToArray)

                                            Next

                                            t.Rows.Add(r)
                                        Next

                                        ' The filled table and the report's source file are handed
                                        ' to a background merge task on the main form.
                                        WellaBexApp.MainForm.StartBackgroundTask(New ExcelMergeTask(fi.SourceFile, t))
                                    End Using

                                End If
                            End If

                        End Using

                        Return

                    Case cmdRegistration.Key
                        Dim frm As New RegistrationBox
                        frm.ShowDialog()
                        Return

                    Case cmdOutlookSync.Key
                        frmOutlookSync.Instance.DoShow(Me, False)
                        Return

                    ' Both update commands start the same update check.
                    Case cmdCheckForUpdates.Key, cmdDownloadUpdates.Key
                        WellaBexApp.UpdaterService.CheckForUpdates()
                        Return

                End Select
            End Using
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Whether the main window's command with this key may run now. The code enables and shows a
    ''' command on the command itself (cmdNewItem, cmdDelete, ...) or on one of its places in a menu
    ''' or toolbar (cmdSave1): a place set to True or False decides for itself, a place left at
    ''' Default follows the command. The command is available when one of its places is enabled
    ''' and visible. Nothing when the main command manager holds no command with this key.
    ''' </summary>
    Private Function IsCommandAvailable(ByVal key As String) As Boolean?
        ' Nothing means the main command manager has no command with this key, which the click
        ' handler treats as available.
        If String.IsNullOrEmpty(key) OrElse Not commandManager.Commands.Contains(key) Then
            Return Nothing
        End If

        Dim command As UICommand = commandManager.Commands(key)
        Dim places As New List(Of UICommand)
        ' Places are gathered from every toolbar and from the submenus of every command, searched
        ' to any depth.
        For Each bar As UICommandBar In commandManager.CommandBars
            CollectCommandPlaces(bar.Commands, key, places)
        Next
        For Each menu As UICommand In commandManager.Commands
            CollectCommandPlaces(menu.Commands, key, places)
        Next
        ' A command placed in no menu or toolbar is judged on its own states.
        If places.Count = 0 Then
            places.Add(command)
        End If

        For Each place As UICommand In places
            ' One enabled and visible place is enough. For example, a toolbar copy left at Default
            ' under a disabled command counts as off, while a menu copy set to True still makes
            ' the command available.
            If IsStateOn(place.Enabled, command.Enabled) AndAlso IsStateOn(place.Visible, command.Visible) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Walks a command collection depth-first and adds every entry with the given key to places.
    ''' The same command can be added once per menu or toolbar where it appears.
    ''' </summary>
    Private Shared Sub CollectCommandPlaces(ByVal commands As UICommandCollection, ByVal key As String, ByVal places As List(Of UICommand))
        For Each place As UICommand In commands
            If place.Key = key Then
                places.Add(place)
            End If
            CollectCommandPlaces(place.Commands, key, places)
        Next
    End Sub

    ''' <summary>
    ''' Default takes the command's own state. The result is on unless the state is explicitly
    ''' False, so a command-level Default also counts as on.
    ''' </summary>
    Private Shared Function IsStateOn(ByVal own As Janus.Windows.UI.InheritableBoolean, ByVal inherited As Janus.Windows.UI.InheritableBoolean) As Boolean
        If own = Janus.Windows.UI.InheritableBoolean.Default Then
            own = inherited
        End If
        Return own <> Janus.Windows.UI.InheritableBoolean.False
    End Function

#End Region


End Class
