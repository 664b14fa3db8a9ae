' Hosts a set of tab pages bound to one shared data source. It saves and restores which tabs are
' visible, builds extra grid tabs from a custom-tab list, and shows a tab's caption in bold when
' that page reports data for the current record. Setting DataSource or calling OnRecordChanged
' clears the page sources, rebuilds the per-page has-data checks through AddBinding, and starts a
' background worker. The worker copies those checks under a reader lock and reports each page's
' result back to the UI thread, which sets the caption weight. Requests made while the worker is
' busy or a LockRunHasData scope is open are queued and replayed later by RerunHasData.
Imports WellaBex.BusinessLayer

''' <summary>
''' Base control to be re-used by tab container screens
''' </summary>
Partial Public Class DataTabsControl

    ''' <summary>
    ''' Set once in OnLoad. SaveLayout and UpdateCustomTabs check it, so nothing is saved or rebuilt
    ''' before the control has loaded.
    ''' </summary>
    Private initializationCompleted As Boolean
    Private mDataSource As Object
    ''' <summary>
    ''' Holds the source used by the latest worker pass. RunHasDataIsNewRecord compares it by
    ''' reference with the current item to decide whether captions must be reset.
    ''' </summary>
    Private ReadOnly runHasDataHandlerObj As New RunHasDataHandler


    ''' <summary>
    ''' Writes the tab layout to the shared settings path. Any failure, such as a missing folder, is
    ''' swallowed and the layout simply stays unsaved.
    ''' </summary>
    Protected Sub SaveLayout()
        If initializationCompleted Then
            Try
                Using fs As System.IO.FileStream = System.IO.File.Create(GetSettingsFileName("tabLayout.xml"))
                    Me.contentTabs.SaveLayoutFile(fs)
                End Using
            Catch ex As Exception
                'ignore
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Sets the selected tab to the first visible and enabled tab
    ''' </summary>
    Protected Sub InitSelectedTab()
        ' OfType skips any entry that is not a tab page. If no page is both visible and enabled,
        ' the current selection is left unchanged.
        Dim firstPage As Janus.Windows.UI.Tab.UITabPage = Me.contentTabs.TabPages.OfType(Of Janus.Windows.UI.Tab.UITabPage).Where(Function(x) x.TabVisible AndAlso
                                                                                                                                           x.Enabled).FirstOrDefault
        If firstPage IsNot Nothing Then
            Me.contentTabs.SelectedTab = firstPage
        End If

    End Sub

    ''' <summary>
    ''' An entry is removed when its page is shown again. Because this is a set, a page hidden twice
    ''' is still stored once.
    ''' </summary>
    Private ReadOnly pagesHiddenByShowTabPage As New HashSet(Of Janus.Windows.UI.Tab.UITabPage)
    Protected Sub ShowTabPage(ByVal page As Janus.Windows.UI.Tab.UITabPage, ByVal isVisible As Boolean)
        ' Showing adds an unparented page, shows it again if hiding here hid it (a page the user hid
        ' from the menu stays hidden) and enables it. Hiding keeps the page in the collection but
        ' disables it, which also drops it from the context menu.
        If isVisible Then
            ' A page that is not yet in any container is appended at the end of the tab
            ' collection.
            If page.Parent Is Nothing Then
                contentTabs.TabPages.Add(page)
            End If

            If pagesHiddenByShowTabPage.Remove(page) Then page.TabVisible = True
            page.Enabled = True
        Else
            ' Suspending layout lets the two property changes cause a single relayout.
            Me.contentTabs.SuspendLayout()

            page.TabVisible = False
            page.Enabled = False
            pagesHiddenByShowTabPage.Add(page)

            Me.contentTabs.ResumeLayout()
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds custom tabs as soon as a form is reachable, before OnLoad has run. Any exception is
    ''' swallowed, so a failing tab list never breaks re-parenting.
    ''' </summary>
    Protected Overrides Sub OnParentChanged(ByVal e As System.EventArgs)

        MyBase.OnParentChanged(e)

        If Me.FindForm IsNot Nothing Then
            Try
                UpdateCustomTabsInner()
            Catch ex As Exception

            End Try
        End If
    End Sub


    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)

        ' Set before the base OnLoad so that handlers raised during load already see the control
        ' as initialised.
        Me.initializationCompleted = True

        MyBase.OnLoad(e)


    End Sub


    ''' <summary>
    ''' Applies only visibility from the file written by SaveLayout. Each element under
    ''' UITabLayoutFile/TabPages is matched to a page by its ID attribute, and IDs not in the
    ''' collection are skipped. A missing TabVisible node means visible, and only the exact text
    ''' "False" hides a page. Showing a page also enables it; hiding leaves Enabled alone. Every
    ''' error, including a malformed file, is swallowed.
    ''' </summary>
    Public Sub LoadLayout()

        Try
            Dim fn As String = Me.GetSettingsFileName("tabLayout.xml")

            If System.IO.File.Exists(fn) AndAlso Me.contentTabs IsNot Nothing Then
                Dim xmlDoc As New System.Xml.XmlDocument
                ' Clearing the resolver stops the loader from fetching external DTDs or entities
                ' that the file refers to.
                xmlDoc.XmlResolver = Nothing

                xmlDoc.Load(fn)

                Dim nTabPages As System.Xml.XmlNode = xmlDoc.SelectSingleNode("UITabLayoutFile/TabPages")
                If nTabPages IsNot Nothing Then

                    ' Tracks the IDs already applied. A second element with the same ID is
                    ' ignored, so the first entry in the file wins.
                    Dim loadedKeys As New HashSet(Of String)

                    Dim index As Integer = 0

                    For Each n As System.Xml.XmlElement In nTabPages.ChildNodes
                        Dim key As String = n.GetAttribute("ID")

                        If Me.contentTabs.TabPages.Contains(key) Then

                            'only process a tab once!
                            If loadedKeys.Add(key) Then
                                Dim p As Janus.Windows.UI.Tab.UITabPage = Me.contentTabs.TabPages.Item(key)

                                If Not p.Index = index Then
                                End If

                                index += 1

                                Dim nTabVisible As System.Xml.XmlNode = n.SelectSingleNode("TabVisible")
                                Dim isVisible As Boolean = True
                                If nTabVisible IsNot Nothing Then
                                    If nTabVisible.InnerText = "False" Then
                                        isVisible = False
                                    End If
                                End If

                                ' For example, a saved "False" for a page that is now visible
                                ' hides it. A saved "True", or no node at all, for a hidden page
                                ' shows it and enables it.
                                If Not p.TabVisible = isVisible Then
                                    p.TabVisible = isVisible
                                    If isVisible Then
                                        p.Enabled = True
                                    End If
                                End If
                            End If
                        End If
                    Next n
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Function GetSettingsFileName(ByVal fn As String) As String
        Return BizUtils.GetSharedSettingsPath(fn, Me)
    End Function

    ''' <summary>
    ''' Fixed default of 300 by 150; derived controls may override it.
    ''' </summary>
    Public Overridable ReadOnly Property FullSize As System.Drawing.Size
        Get
            Return New System.Drawing.Size(300, 150)
        End Get
    End Property

    ''' <summary>
    ''' Hidden from designer serialization, so the designer never writes a data source into
    ''' generated code.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility _
        (System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property DataSource() As Object
        Get
            Return Me.mDataSource
        End Get
        Set(ByVal value As Object)
            'prevent linq tables from causing crashes
            If value IsNot Nothing AndAlso value.GetType.FullName.StartsWith("System.Data.Linq") Then
                ' Any source whose type's full name starts with System.Data.Linq is treated as
                ' Nothing, so it clears the pages like an unset source.
                value = Nothing
            End If

            ' The comparison is by reference. Assigning the same object again triggers no requery;
            ' Requery forces one.
            If mDataSource IsNot value Then
                mDataSource = value

                OnDataSourceChanged()
            End If
        End Set
    End Property

    Private Sub OnDataSourceChanged()

        If Me.bgHasData.IsBusy Then
            Me.bgHasData.CancelAsync()
        End If

        'reset the contents of the tabs bound by datasource
        For Each p As DataTabPageControl In EnumeratePageControls(PageControlType.BoundDynamically)
            ' Dynamically bound pages are cleared only when they sit under the selected tab. The
            ' exception is a new source of Nothing, which clears every such page that has a
            ' source. The walk climbs parents from the page control until it finds the selected
            ' tab or reaches contentTabs.
            If p IsNot Nothing AndAlso p.DataSource IsNot Nothing Then
                Dim found As Boolean = DataSource Is Nothing
                Dim currentPage As Janus.Windows.UI.Tab.UITabPage = Me.contentTabs.SelectedTab
                Dim curr As Control

                curr = p.Parent
                Do While curr IsNot Nothing AndAlso curr IsNot Me.contentTabs
                    If curr Is currentPage Then
                        found = True
                        Exit Do
                    End If

                    curr = curr.Parent
                Loop
                If found Then p.DataSource = Nothing
            End If
        Next

        ' Pages bound always are cleared only when the source goes away entirely; otherwise they
        ' keep their bindings.
        If DataSource Is Nothing Then
            For Each p As DataTabPageControl In EnumeratePageControls(PageControlType.BoundAlways)
                If p IsNot Nothing Then
                    p.DataSource = Nothing
                End If
            Next p
        End If


        ' A source that is itself an IHasId becomes the current record. Otherwise the previous
        ' _currentItem is kept; for example, a list source keeps the last row passed to
        ' OnRecordChanged.
        Dim row As IHasId = TryCast(Me.mDataSource, IHasId)
        If row Is Nothing Then
            row = Me._currentItem
        End If
        OnRecordChanged(row)
    End Sub

    ''' <summary>
    ''' The order matters. BindDataTabs and SetCustomTabsBinding rebuild the accessors before
    ''' RunHasData starts the worker that reads them. Passing Nothing asks for every page to be
    ''' refreshed.
    ''' </summary>
    Public Sub OnRecordChanged(ByVal item As IHasId)
        Me._currentItem = item

        BindDataTabs()
        SetCustomTabsBinding()
        Me.RunHasData(Nothing)
    End Sub

    ''' <summary>
    ''' Yields each page in the collection in order, then the parent of each enabled custom tab
    ''' control that has a parent. The first two loop iterations produce no page. A custom tab's
    ''' page that is also in the collection is yielded twice.
    ''' </summary>
    Private Iterator Function EnumerateAllPages() As IEnumerable(Of Janus.Windows.UI.Tab.UITabPage)

        For i As Integer = -2 To Me.contentTabs.TabPages.Count - 1
            Dim page As Janus.Windows.UI.Tab.UITabPage

            Select Case i
                Case -2
                    page = Nothing
                Case -1

                    page = Nothing
                Case Else
                    page = Me.contentTabs.TabPages(i)
            End Select

            If page IsNot Nothing Then
                Yield page
            End If
        Next

        For Each pair As KeyValuePair(Of Guid, CustomTabPageControl) In Me.GetCustomTabs
            If pair.Value.Enabled AndAlso Not pair.Value.Parent Is Nothing Then
                Yield pair.Value.Parent
            End If
        Next


    End Function

    ''' <summary>
    ''' Returns p itself if it is a tab page, otherwise its nearest ancestor that is one. Returns
    ''' Nothing when p is Nothing or no ancestor is a tab page.
    ''' </summary>
    Private Shared Function FindUiPage(p As Control) As Janus.Windows.UI.Tab.UITabPage
        Do While p IsNot Nothing
            Dim page As Janus.Windows.UI.Tab.UITabPage = TryCast(p, Janus.Windows.UI.Tab.UITabPage)
            If page IsNot Nothing Then
                Return page
            End If

            p = p.Parent
        Loop

        Return Nothing
    End Function

    ''' <summary>
    ''' Maps the flag to one of two font-bold states and assigns it only when it differs from the
    ''' current one.
    ''' </summary>
    Private Shared Sub SetPageCaptionBold(tp As Janus.Windows.UI.Tab.UITabPage, bold As Boolean)
        Dim newWeight As Janus.Windows.UI.TriState = CType(0, Janus.Windows.UI.TriState)

        If bold Then
            newWeight = CType(2, Janus.Windows.UI.TriState)
        End If

        If tp.StateStyles.FormatStyle.FontBold = newWeight Then
            Return
        End If

        tp.StateStyles.FormatStyle.FontBold = newWeight
    End Sub

    ''' <summary>
    ''' Nesting count for LockRunHasData. It is clamped at zero on both entry and release, so an
    ''' extra release cannot drive it negative.
    ''' </summary>
    Private lockRunDepth As Integer = 0
    ''' <summary>
    ''' Maps each tab page to a parameterless check built by reflection. The UI thread writes it
    ''' under the write lock, and the worker copies it under the read lock. A Nothing value means
    ''' the page has no check and its caption stays normal weight.
    ''' </summary>
    Private ReadOnly hasDataAccessorMembers As New Dictionary(Of Janus.Windows.UI.Tab.UITabPage, Func(Of Boolean))
    ''' <summary>
    ''' One check shared by all custom tabs, called with each tab's Guid. It is Nothing when the
    ''' data member has no matching method.
    ''' </summary>
    Private getCustomTabAccessorMember As Func(Of Guid, Boolean)
    Private ReadOnly hasDataAccessorLock As New System.Threading.ReaderWriterLockSlim

    ''' <summary>
    ''' The depth is raised before RunHasData is called, so that call only queues refreshTabs, or
    ''' sets the all flag when refreshTabs is Nothing. Nested scopes stack, and the queued work runs
    ''' through RerunHasData only when the last returned object is disposed.
    ''' </summary>
    Friend Function LockRunHasData(refreshTabs() As Control) As IDisposable
        If lockRunDepth < 0 Then lockRunDepth = 0

        Me.lockRunDepth += 1

        RunHasData(refreshTabs)

        Return GCF.ControlFlow.AsDisposable(AddressOf OnLockRunHasDataDisposed)
    End Function

    Private Sub OnLockRunHasDataDisposed()
        Me.lockRunDepth -= 1
        If lockRunDepth < 0 Then lockRunDepth = 0

        If lockRunDepth = 0 Then
            Me.RerunHasData()
        End If
    End Sub

    Friend Sub RunHasData(refreshTabs() As Control)
        RunHasData(refreshTabs, RunHasDataIsNewRecord)
    End Sub

    ''' <summary>
    ''' Returns quietly if the control is disposed. While a lock is held, Nothing is recorded as the
    ''' all flag, and specific controls go into the set, where duplicates collapse.
    ''' </summary>
    Private Sub RunHasData(refreshTabs() As Control, isNewRecord As Boolean)
        If Me.IsDisposed Then Return

        If lockRunDepth > 0 Then
            If refreshTabs Is Nothing Then
                Me.needRefreshHasDataAll = True
            Else
                For Each c As Control In refreshTabs
                    Me.needRefreshHasData.Add(c)
                Next
            End If

            Return
        End If

        DispatchRunHasData(refreshTabs, isNewRecord)
    End Sub

    ''' <summary>
    ''' When the worker is idle, a full refresh for a new record first resets every caption to
    ''' normal weight. The worker is then started with refreshTabs as its argument, but only if
    ''' there is a current item or data source.
    ''' </summary>
    Private Sub DispatchRunHasData(refreshTabs() As Control, actOnNewRecord As Boolean)

        ' While the worker is busy, specific controls are queued, and a Nothing request sets the
        ' all flag; RerunHasData picks either up after completion.
        If Me.bgHasData.IsBusy Then
            If refreshTabs IsNot Nothing Then
                For Each c As Control In refreshTabs
                    Me.needRefreshHasData.Add(c)
                Next
            Else
                Me.needRefreshHasDataAll = True
            End If

            Return
        End If


        If refreshTabs Is Nothing Then
            If actOnNewRecord Then
                For Each tp As Janus.Windows.UI.Tab.UITabPage In EnumerateAllPages()
                    SetPageCaptionBold(tp, False)
                Next
            End If
        End If

        If Me.CurrentItemOrDataSource IsNot Nothing Then
            Me.bgHasData.RunWorkerAsync(refreshTabs)
        End If

    End Sub

    ''' <summary>
    ''' Enabled when a source exists and is either not a collection or a non-empty one. For example,
    ''' an empty list disables this whole control and every custom tab. Disabled tabs lose their
    ''' bindings and source; enabled ones bind their DataSource to the TabDatas member.
    ''' </summary>
    Protected Overridable Sub SetCustomTabsBinding()
        Dim src As Object = CurrentItemOrDataSource
        Dim isEnabled As Boolean

        If src Is Nothing Then
            isEnabled = False
        Else
            Dim coll As ICollection = TryCast(src, ICollection)
            isEnabled = coll Is Nothing OrElse coll.Count > 0
        End If

        Me.Enabled = isEnabled

        For Each pair As KeyValuePair(Of Guid, CustomTabPageControl) In GetCustomTabs()
            pair.Value.SetAllowEnabled(isEnabled)
            If Not isEnabled Then
                pair.Value.DataBindings.Clear()
                pair.Value.DataSource = Nothing
            Else
                AddBinding(pair.Value, "DataSource", "TabDatas")
            End If
        Next
    End Sub

    ''' <summary>
    ''' The base returns no tabs. Derived classes yield pairs of a tab id and its control.
    ''' </summary>
    Protected Overridable Iterator Function GetCustomTabs() As IEnumerable(Of KeyValuePair(Of Guid, CustomTabPageControl))
    End Function

    ''' <summary>
    ''' Clears every accessor under the write lock. The AddBinding calls made afterwards refill the
    ''' dictionary.
    ''' </summary>
    Protected Overridable Sub BindDataTabs()
        Me.hasDataAccessorLock.EnterWriteLock()
        Try
            Me.hasDataAccessorMembers.Clear()
        Finally
            Me.hasDataAccessorLock.ExitWriteLock()
        End Try
    End Sub

    ''' <summary>
    ''' Only a selected page that holds exactly one child control is refreshed.
    ''' </summary>
    Protected Sub RefreshCurrentTab()
        Dim page As Janus.Windows.UI.Tab.UITabPage = Me.contentTabs.SelectedTab
        If page Is Nothing Then
            Return
        End If

        If page.Controls.Count = 1 Then
            Dim c As Control = page.Controls(0)
            ReadBoundValues(c)
        End If
    End Sub

    ''' <summary>
    ''' Payload sent from the worker to ProgressChanged: the control whose page is restyled and
    ''' whether to make it bold.
    ''' </summary>
    Private Structure ReportHasData
        Public Control As Control
        Public SetBold As Boolean
    End Structure

    Private _currentItem As IHasId

    Private _tabList As ICustomTabList

    ''' <summary>
    ''' Bindings to the current DataSource just re-read their value, with errors ignored. Bindings
    ''' to any other source are removed and re-created through AddBinding on the DataSource property
    ''' against the current source, one per distinct member name, whatever property they bound
    ''' before.
    ''' </summary>
    Protected Sub ReadBoundValues(c As Control)

        Dim bindMembers As New HashSet(Of String)
        Dim goodBindings As New List(Of System.Windows.Forms.Binding)

        For i As Integer = 0 To c.DataBindings.Count - 1
            Dim b As System.Windows.Forms.Binding = c.DataBindings(i)

            If b.DataSource Is Me.DataSource Then
                Try
                    b.ReadValue()
                Catch

                End Try
            Else

                ' Collected first and removed after the loop, because removing from DataBindings
                ' while indexing it would shift positions.
                bindMembers.Add(b.BindingMemberInfo.BindingMember)
                goodBindings.Add(b)
            End If

        Next

        For Each b As System.Windows.Forms.Binding In goodBindings
            c.DataBindings.Remove(b)
        Next

        For Each s As String In bindMembers
            Me.AddBinding(c, "DataSource", s)
        Next

    End Sub

    ''' <summary>
    ''' Add appropriate binding between the control and the current data source
    ''' </summary>
    ''' <returns>True if binding was set</returns>
    Protected Function AddBinding(ByVal control As Control, ByVal propertyName As String, ByVal dataMember As String) As Boolean
        ' Registers the has-data accessor even when the binding below already exists. This way the
        ' clear in BindDataTabs is always refilled.
        If propertyName = "DataSource" Then
            Me.AddHasDataAccessor(control, dataMember)
        End If

        'check if already bound
        If control.DataBindings.Count > 0 Then
            ' Only the first binding is checked. If it has the same control, property, source
            ' reference and member, it is re-read and False is returned, so callers can tell that
            ' nothing was rebound.
            Dim bind As System.Windows.Forms.Binding = control.DataBindings(0)
            If bind.Control Is control AndAlso bind.PropertyName = propertyName AndAlso bind.DataSource Is mDataSource Then
                If bind.BindingMemberInfo.BindingMember = dataMember Then

                    Try
                        bind.ReadValue()
                    Catch ex As Exception
                        GCF.LogService.Log(ex, "DataTabsControl::AddBinding - ReadValue")
                    End Try
                    Return False
                End If
            End If
        End If

        ' In every other case, all existing bindings are dropped before rebinding.
        control.DataBindings.Clear()

        ' With no source, the control is disabled and left unbound, yet True is still returned. A
        ' LINQ table source also leaves the control unbound.
        If IsNothing(mDataSource) Then
            control.Enabled = False 'default to disabled
        Else
            Try
                If Not BizUtils.IsLinqTable(mDataSource) Then
                    ' The page binds through this control's BindingContext (the list's, set after the pages were made; Mono
                    ' keeps a child's first context), so it follows the current row.
                    control.BindingContext = Me.BindingContext
                    Dim bind As System.Windows.Forms.Binding = control.DataBindings.Add(propertyName, mDataSource, dataMember)
                    'Disables Data Source Update Mode
                    If String.IsNullOrEmpty(dataMember) Then
                        ' An empty member binds the whole source object. Never stops the binding
                        ' from writing values back into it.
                        bind.DataSourceUpdateMode = System.Windows.Forms.DataSourceUpdateMode.Never
                    End If

                End If
            Catch ex As Exception
                GCF.LogService.Log(ex, "DataTabsControl::AddBinding")
            End Try
        End If

        Return True
    End Function

    ''' <summary>
    ''' Finds a property named dataMember on the source's type, then a HasDataOnTab(Guid) method on
    ''' that property's type, and binds a delegate to the property's value at this moment. Any miss
    ''' stores Nothing, replacing the previous accessor. A later change to the property's value is
    ''' not seen until this runs again.
    ''' </summary>
    Protected Sub AddCustomTabAccessor(ByVal dataMember As String)
        Dim mem As Func(Of Guid, Boolean) = Nothing

        If mDataSource IsNot Nothing Then
            Dim prop As Reflection.PropertyInfo = mDataSource.GetType.GetProperty(dataMember)
            If prop IsNot Nothing Then

                Dim method As Reflection.MethodInfo = prop.PropertyType.GetMethod("HasDataOnTab", {GetType(Guid)})
                If method IsNot Nothing Then
                    mem = DirectCast([Delegate].CreateDelegate(GetType(Func(Of Guid, Boolean)), prop.GetValue(mDataSource, Nothing), method), Func(Of Guid, Boolean))
                End If

            End If
        End If

        Me.getCustomTabAccessorMember = mem
    End Sub

    Protected Sub AddHasDataAccessor(ByVal control As Control, ByVal dataMember As String)

        ' Empty members, and the TabDatas member used by custom tabs, get no accessor.
        If String.IsNullOrEmpty(dataMember) Or dataMember = "TabDatas" Then
            'ignore
        Else
            ' A control that is not inside a tab page stores nothing.
            Dim tp As Janus.Windows.UI.Tab.UITabPage = FindUiPage(control)

            If tp IsNot Nothing Then

                Dim accessor As [Delegate] = Nothing

                If Me.mDataSource IsNot Nothing Then
                    ' Looks for a public method named after the member plus "HasData" on the
                    ' current item, or on the source when there is no item. For example, member
                    ' "Notes" finds "NotesHasData". CreateDelegate throws unless that method takes
                    ' no parameters and returns Boolean.
                    Dim src As Object = CurrentItemOrDataSource

                    Dim t As Type = src.GetType

                    Dim prop As Reflection.MethodInfo = t.GetMethod(dataMember & "HasData")

                    If prop IsNot Nothing Then
                        accessor = [Delegate].CreateDelegate(GetType(Func(Of Boolean)), src, prop)
                    End If
                End If


                Me.hasDataAccessorLock.EnterWriteLock()
                Try
                    ' Nothing is still stored when no method was found, so the page is reported as
                    ' having no data.
                    Me.hasDataAccessorMembers(tp) = accessor
                Finally
                    Me.hasDataAccessorLock.ExitWriteLock()
                End Try
            End If
        End If

    End Sub

    Public Overridable Sub UpdateActivities()
    End Sub

    ''' <summary>
    ''' Before OnLoad this call does nothing; OnParentChanged calls the inner method directly
    ''' instead.
    ''' </summary>
    Public Overridable Sub UpdateCustomTabs()
        If Me.initializationCompleted Then
            UpdateCustomTabsInner()
        End If
    End Sub


    ''' <summary>
    ''' Hides pages tagged as custom whose key is not a valid Guid or is not in the list. Then, for
    ''' each list entry, it finds or creates a page keyed by the entry's id and fills it with a new
    ''' grid control holding one column per entry column. Entries without columns hide their
    ''' existing page. It ends by re-running the data-source pipeline, applying row filters and
    ''' reapplying the saved layout.
    ''' </summary>
    Private Sub UpdateCustomTabsInner()

        Dim list As WellaBex.BusinessLayer.ICustomTabList = Me.GetTabList

        Dim tabsToHide As New List(Of Object)

        For Each tp As Janus.Windows.UI.Tab.UITabPage In Me.contentTabs.TabPages
            If tp.Tag IsNot Nothing AndAlso CStr(tp.Tag) = "CustomTab" Then

                Try
                    ' When list is Nothing, the Contains call throws here, so the tab is hidden
                    ' just like one whose key is not a Guid.
                    Dim id As Guid = New Guid(tp.Key)

                    If list.Contains(id) Then

                    Else
                        'does not exist, hide it
                        tabsToHide.Add(tp)
                    End If
                Catch ex As Exception
                    tabsToHide.Add(tp)
                End Try
            End If
        Next

        For Each tp As Janus.Windows.UI.Tab.UITabPage In tabsToHide
            ' Hidden pages stay in the collection and are recorded in pagesHiddenByShowTabPage.
            ShowTabPage(tp, False)
        Next

        If list Is Nothing Then
            Return '***EXIT POINT***
        End If

        Dim info As ICustomTabInfo
        For Each info In list.GetInfo
            Dim tabPage As Janus.Windows.UI.Tab.UITabPage = Nothing

            ' If several pages share the id as their key, the last match wins.
            For Each tp As Janus.Windows.UI.Tab.UITabPage In Me.contentTabs.TabPages
                If tp.Key = info.Id.ToString Then
                    tabPage = tp
                End If
            Next

            Dim ti As CustomTabPageControl = Nothing

            ' The grid control is created only when the first column is seen, so ti stays Nothing
            ' for an entry with no columns.
            For Each column As Col In info.Columns
                If ti Is Nothing Then
                    ti = New CustomTabPageControl
                    ti.Dock = DockStyle.Fill
                End If

                Dim c As New Janus.Windows.GridEX.GridEXColumn(column.GetGridExColumnKey, CType(0, Janus.Windows.GridEX.ColumnType), CType(0, Janus.Windows.GridEX.EditType))
                c.Caption = column.Name
                c.Tag = "CustomColumn"
                c.Selectable = False
                c.BoundMode = CType(1, Janus.Windows.GridEX.ColumnBoundMode)

                ti.GridEX.CurrentTable.Columns.Add(c)
            Next

            If ti IsNot Nothing Then
                If tabPage Is Nothing Then
                    tabPage = New Janus.Windows.UI.Tab.UITabPage
                    tabPage.Key = info.Id.ToString
                    contentTabs.TabPages.Add(tabPage)
                End If

                tabPage.TabVisible = True
                tabPage.Enabled = True

                ' The previous contents are cleared before the new grid is added, so a rebuild
                ' replaces the grid instead of stacking a second one.
                UIUtils.ClearControls(tabPage.Controls)

                tabPage.Tag = "CustomTab"
                tabPage.Text = info.Name
                tabPage.Padding = New Padding(3)

                tabPage.Controls.Add(ti)
                ti.Size = New System.Drawing.Size(267, 155)

                tabPage.TabVisible = True
                tabPage.Enabled = True

            Else
                If tabPage IsNot Nothing Then
                    tabPage.TabVisible = False
                    tabPage.Enabled = False
                End If
            End If

        Next


        ' Runs after the pages exist, so that resetting, filtering and the worker all see the new
        ' tabs. LoadLayout runs last, so saved visibility overrides the TabVisible = True set
        ' above.
        Me.OnDataSourceChanged()
        Me.BindCustomTabs()
        Me.LoadLayout()

    End Sub


    ''' <summary>
    ''' Fetched from GetTabList on first read. The base GetTabList returns Nothing, so it is asked
    ''' again on every read until a value is set.
    ''' </summary>
    Public Property TabList As ICustomTabList
        Get
            If Me._tabList Is Nothing Then
                Me._tabList = Me.GetTabList
            End If

            Return Me._tabList
        End Get
        Set(value As ICustomTabList)
            Me._tabList = value
        End Set
    End Property

    Friend Overridable Function GetTabList() As ICustomTabList
        Return Nothing
    End Function

    ''' <summary>
    ''' Chooses which pages are cleared on each source change (BoundDynamically, under the selected
    ''' tab) and which only when the source becomes Nothing (BoundAlways).
    ''' </summary>
    Protected Enum PageControlType
        BoundAlways
        BoundDynamically
    End Enum

    ''' <summary>
    ''' Skips LINQ tables and sources with no current position. The current row's Id is read once,
    ''' at the first custom tab, and each tab is filtered by that Id and its own key. An empty Id
    ''' exits without filtering any tab, and a Current that is not an IHasId makes the cast throw.
    ''' </summary>
    Public Sub BindCustomTabs()
        If DataSource Is Nothing Then
            Return
        End If

        Dim pos As Integer
        If BizUtils.IsLinqTable(DataSource) Then
            pos = -1
        Else
            pos = Me.BindingContext(DataSource).Position
        End If

        If pos >= 0 Then
            Dim rowId As Guid = Guid.Empty

            For Each row As KeyValuePair(Of Guid, CustomTabPageControl) In GetCustomTabs()
                If rowId = Guid.Empty Then
                    rowId = DirectCast(Me.BindingContext(DataSource).Current, IHasId).Id
                    If rowId = Guid.Empty Then
                        Exit Sub
                    End If
                End If

                row.Value.SetFilter(rowId, row.Key)

            Next
        End If

    End Sub


    Public Sub Requery()
        'Force a requery, when the descendent object was changed
        Me.OnDataSourceChanged()
    End Sub


    ''' <summary>
    ''' The first child of every non-empty page must be a DataTabPageControl, or DirectCast throws.
    ''' </summary>
    Public Sub SetEditable(parentEditable As Boolean)
        For Each tp As Janus.Windows.UI.Tab.UITabPage In Me.contentTabs.TabPages
            If tp.Controls.Count > 0 Then
                DirectCast(tp.Controls(0), DataTabPageControl).SetAllowSelfEditEnabled(parentEditable)
            End If
        Next
    End Sub


    ''' <summary>
    ''' Menu command keys are tab keys, as set in cmTabs_Popup, so a click toggles that page.
    ''' Showing the page enables it and selects it; in either case the layout is saved at once.
    ''' </summary>
    Private Sub commandManager_CommandClick(ByVal sender As System.Object, ByVal e As Janus.Windows.UI.CommandBars.CommandEventArgs) Handles commandManager.CommandClick
        Dim page As Janus.Windows.UI.Tab.UITabPage = Me.contentTabs.TabPages(e.Command.Key)

        page.TabVisible = Not page.TabVisible
        If page.TabVisible Then
            If Not page.Enabled Then
                page.Enabled = True
            End If

            If Not contentTabs.TabPages.Contains(page) Then
                ' A page that is missing from the collection is inserted before the last page.
                Me.contentTabs.TabPages.Insert(Me.contentTabs.TabPages.Count - 1, page)
            End If

            Me.contentTabs.SelectedTab = page
        End If

        SaveLayout()
        Me.Refresh()

    End Sub


    ''' <summary>
    ''' Rebuilds the context menu each time it opens: visible enabled pages first, then hidden
    ''' enabled ones, each with Checked reflecting visibility. Disabled pages never appear, and that
    ''' includes pages hidden through ShowTabPage.
    ''' </summary>
    Private Sub cmTabs_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmTabs.Popup
        UIUtils.ClearCommands(Me.cmTabs.Commands)

        Dim sortedTabs As New List(Of Janus.Windows.UI.Tab.UITabPage)


        For Each t As Janus.Windows.UI.Tab.UITabPage In contentTabs.TabPages
            If t.TabVisible AndAlso t.Enabled Then
                sortedTabs.Add(t)
            End If

        Next

        For Each t As Janus.Windows.UI.Tab.UITabPage In contentTabs.TabPages
            If Not t.TabVisible AndAlso t.Enabled Then
                sortedTabs.Add(t)
            End If

        Next

        For Each t As Janus.Windows.UI.Tab.UITabPage In sortedTabs
            Dim c As New Janus.Windows.UI.CommandBars.UICommand(t.Key, t.Text, CType(1, Janus.Windows.UI.CommandBars.CommandType))

            If t.TabVisible Then
                c.Checked = Janus.Windows.UI.InheritableBoolean.True
            Else
                c.Checked = Janus.Windows.UI.InheritableBoolean.False
            End If

            cmTabs.Commands.Add(c)
        Next

    End Sub

    Private Sub contentTabs_SelectedTabChanged(ByVal sender As Object, ByVal e As Janus.Windows.UI.Tab.TabEventArgs) Handles contentTabs.SelectedTabChanged
        contentTabs.ShowTabs = False
        contentTabs.ShowTabs = True
    End Sub

    Private Sub contentTabs_TabIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles contentTabs.TabIndexChanged
        If Me.initializationCompleted Then
            SaveLayout()
        End If
    End Sub

    ''' <summary>
    ''' A record set through OnRecordChanged takes precedence; DataSource is used only while no
    ''' record is set.
    ''' </summary>
    Private ReadOnly Property CurrentItemOrDataSource As Object
        Get
            If Me._currentItem Is Nothing Then
                Return DataSource
            Else
                Return Me._currentItem
            End If
        End Get
    End Property

    ''' <summary>
    ''' True when the last pass used a different object. Before any pass the handler's source is
    ''' Nothing, so this is True whenever a current item or data source exists.
    ''' </summary>
    Private ReadOnly Property RunHasDataIsNewRecord As Boolean
        Get
            Dim src As Object = CurrentItemOrDataSource
            Return Not (Me.runHasDataHandlerObj.DataSource Is src)
        End Get
    End Property

    ''' <summary>
    ''' Picks one pending request in priority order: a new record gets a full pass with a caption
    ''' reset and clears the all flag; otherwise queued controls run; otherwise the all flag does.
    ''' Whenever a run starts, the queued controls are discarded.
    ''' </summary>
    Private Sub RerunHasData()
        Dim rerun As Boolean = False
        Dim refreshControls() As Control = Nothing
        Dim actOnNewRecord As Boolean = False

        If Me.RunHasDataIsNewRecord Then
            'always run on a new record
            rerun = True
            actOnNewRecord = True
            Me.needRefreshHasDataAll = False
        ElseIf Me.needRefreshHasData.Any Then
            refreshControls = Me.needRefreshHasData.ToArray
            rerun = True
        ElseIf Me.needRefreshHasDataAll Then
            rerun = True
            Me.needRefreshHasDataAll = False
        End If

        'hack
        If Not Me.firstRun Then
            ' firstRun is set on the first call whatever the source type. For the two types
            ' checked, the first rerun covers every page even if only some controls were queued.
            Me.firstRun = True
            Dim src As Object = CurrentItemOrDataSource
            If TypeOf src Is Opportunity OrElse TypeOf src Is Quotation Then
                rerun = True
                refreshControls = Nothing 'run on all panels the first time (workaround done to stop overdue balance being subject to "confirming" at the wrong time)
                Me.needRefreshHasDataAll = False
            End If
        End If

        If rerun Then
            Me.needRefreshHasData.Clear()
            Me.RunHasData(refreshControls, actOnNewRecord)
        End If
    End Sub

    ''' <summary>
    ''' Each finished pass checks for queued work, so requests made while the worker was busy run
    ''' afterwards, one pass at a time.
    ''' </summary>
    Private Sub bgHasData_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgHasData.RunWorkerCompleted
        If Not Me.IsDisposed Then
            Me.RerunHasData()
        End If


    End Sub

    ''' <summary>
    ''' Runs on the worker thread. It records the source, copies the accessors under the read lock
    ''' so the UI thread may rebuild them meanwhile, and maps the requested controls to their pages.
    ''' It then calls each visible, enabled page's accessor and reports the result, checking for
    ''' cancellation once per page. Custom tabs are reported after that, with no filter or
    ''' cancellation check, and are bold only when the shared custom accessor says so.
    ''' </summary>
    Private Sub bgHasData_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgHasData.DoWork
        Me.runHasDataHandlerObj.DataSource = Me.CurrentItemOrDataSource

        Dim hasDataDic As New Dictionary(Of Janus.Windows.UI.Tab.UITabPage, Func(Of Boolean))
        Dim refreshTabs As Control()

        ' Copied to a local so that a whole pass uses one accessor even if AddCustomTabAccessor
        ' replaces it.
        Dim getCustomTab As Func(Of Guid, Boolean) = Me.getCustomTabAccessorMember

        Me.hasDataAccessorLock.EnterReadLock()
        Try
            For Each pair As KeyValuePair(Of Janus.Windows.UI.Tab.UITabPage, Func(Of Boolean)) In Me.hasDataAccessorMembers
                hasDataDic.Add(pair.Key, pair.Value)
            Next
        Finally
            Me.hasDataAccessorLock.ExitReadLock()
        End Try

        refreshTabs = e.Argument

        'translate the refresh tabs to UITabPages 
        If refreshTabs IsNot Nothing Then
            For i As Integer = 0 To refreshTabs.Length - 1
                ' Overwrites the caller's array in place. A control with no enclosing page becomes
                ' Nothing and matches no page.
                refreshTabs(i) = FindUiPage(refreshTabs(i))
            Next
        End If

        For Each tp As Janus.Windows.UI.Tab.UITabPage In EnumerateAllPages()
            If refreshTabs Is Nothing OrElse refreshTabs.Contains(tp) Then
                If tp.TabVisible AndAlso tp.Enabled Then
                    If Me.bgHasData.CancellationPending Then Exit For

                    Dim hasData As Boolean = False
                    ' Pages with no entry, or with a Nothing entry, are reported as not bold, so
                    ' their caption is reset on every refresh.
                    If hasDataDic.ContainsKey(tp) Then
                        Dim mem As Func(Of Boolean) = hasDataDic(tp)

                        If mem IsNot Nothing Then
                            hasData = mem()
                        End If
                    End If

                    Dim r As ReportHasData
                    With r
                        .Control = tp
                        .SetBold = hasData
                    End With

                    Me.bgHasData.ReportProgress(0, r)
                End If
            End If
        Next tp

        For Each pair As KeyValuePair(Of Guid, CustomTabPageControl) In Me.GetCustomTabs
            Dim r As ReportHasData
            With r
                .Control = pair.Value
                .SetBold = False
            End With

            If getCustomTab IsNot Nothing Then
                r.SetBold = getCustomTab(pair.Key)
            End If

            Me.bgHasData.ReportProgress(0, r)
        Next pair
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. The reported control is walked up to its page, so a custom tab
    ''' control resolves to the page that hosts it.
    ''' </summary>
    Private Sub bgHasData_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgHasData.ProgressChanged

        Dim r As ReportHasData = e.UserState

        Dim page As Janus.Windows.UI.Tab.UITabPage = FindUiPage(r.Control)
        If page IsNot Nothing Then
            SetPageCaptionBold(page, r.SetBold)
        End If

    End Sub

    ''' <summary>
    ''' Used only by the first-call special case in RerunHasData.
    ''' </summary>
    Private firstRun As Boolean = False

    ''' <summary>
    ''' Controls queued while a lock is held or the worker is busy. As a HashSet, repeated requests
    ''' for the same control collapse into one.
    ''' </summary>
    Private ReadOnly needRefreshHasData As New HashSet(Of Control)
    Private needRefreshHasDataAll As Boolean

    Private Sub DataTabsControl_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
    End Sub

    ''' <summary>
    ''' Holds the source of the latest worker pass, written at the start of DoWork.
    ''' </summary>
    Public Class RunHasDataHandler
        Public DataSource As Object
    End Class

End Class
