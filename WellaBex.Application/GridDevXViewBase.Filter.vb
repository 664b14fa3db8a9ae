' Adds grid behaviour to the view: it gathers selected business objects for drag and drop, keeps
' and restores the row position, rewrites column filters into Contains criteria for partial-match
' fields, and runs a timer that boosts background loading of on-screen rows. LoadSelectedObjects
' waits on an ObjectPointerLoader and may fall back to WaitLoadForm. The noDelayLoading flag is
' set during each timer tick, and while it is set LoadSelectedObjects does not wait. The
' instant-feedback source gets its query from a QueryWrapper that is built on demand and dropped
' when its DataContext is dismissed. Layout changes save settings through a second timer, so a
' burst of changes leads to one save.
Imports WellaBex.Services
Imports DevExpress.XtraEditors.Filtering
Imports DevExpress.XtraEditors.Filtering.Templates
Imports WellaBex.WinControls.WinDX.DXFilter
Imports System.Linq.Expressions
Imports WellaBex.Core.Windows.Linq
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.FilterEditor
Imports WellaBex.Windows.Common
Imports System.Text.RegularExpressions
Imports System.Drawing
Imports DevExpress.XtraGrid.Views.Grid
Imports WellaBex.Windows.WinDX
Imports DevExpress.Utils.Menu
Imports DevExpress.Data.Filtering
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.Data
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports WellaBex.DAL
Imports WellaBex.BusinessLayer
Imports WellaBex.BusinessLayer.Services
Imports System.Linq

Partial Public Class GridDevXViewBase
    Inherits ContentViewControl
    Implements IDragDropObjectsProvider

    ''' <summary>
    ''' Gathers the business objects behind the given rows. The loader first collects for
    ''' timeOutSilent. If fewer objects came back than there are items, the rows still lacking
    ''' objects are queued with LoadRow and WaitLoadForm waits for them. When nothing was queued, or
    ''' noDelayLoading is set, the method returns whatever has been collected so far.
    ''' </summary>
    Friend Function LoadSelectedObjects( _
        ByVal items() As LinqItem, _
        ByVal silent As Boolean, _
        ByVal timeOutSilent As TimeSpan, _
        ByVal timeOutAbsolute As TimeSpan) As IHasId()

        ' The Reloader is bound to this grid and these items, and its GetLoadedItems is the
        ' callback the loader uses to gather objects; timeOutAbsolute is passed to the loader's
        ' constructor.
        Dim itemReloader = New Reloader() With {.grid = Me, .items = items}
        Dim objPtrLoader = New ObjectPointerLoader( _
            AddressOf itemReloader.GetLoadedItems, _
            timeOutAbsolute)
        objPtrLoader.Collect(timeOutSilent)

        'Attempt force load for the objects not loaded by visual layer.
        If objPtrLoader.Count < items.Length Then
            'Clear objects that failed to load...
            objPtrLoader.ClearAborted()

            'Enumerate not loaded objects and enqueue them for loading.
            Dim itms = From it In items Where it.HasUnloadedBusinessObject
            ' Counts the rows handed to LoadRow, so the wait below only starts when at least one
            ' row was queued.
            Dim cntNotLoaded As Integer = 0
            For Each it In itms
                GridView.LoadRow(it.RowHandle)
                cntNotLoaded += 1
            Next
            ' noDelayLoading is true while Timer1_Tick runs, so a call made during a tick skips
            ' the modal wait and returns the partial result.
            If cntNotLoaded > 0 AndAlso Not noDelayLoading Then
                'Wait for object load operation to complete.
                cntNotLoaded += objPtrLoader.Count
                ' Example: 5 items, 3 still collected after ClearAborted, 2 rows queued, so DoLoad
                ' waits for 2 + 3 = 5 objects.
                Dim behavior = NotLoadedBehavior
                ' A silent request always skips unloaded rows, whatever NotLoadedBehavior is set
                ' to.
                If silent Then behavior = GridNotLoadedBehavior.SkipRows
                Return WaitLoadForm.DoLoad(cntNotLoaded, objPtrLoader, behavior, GridEX, True)
            End If
        End If

        'Return resolved objects.
        Return objPtrLoader.GetCollected
    End Function

    ''' <summary>
    ''' Stores the data-source row index instead of the row handle, so the position can be mapped
    ''' back after the rows are reloaded. Leaving the grid and every focus change overwrite it, and
    ''' RestoreRowPosition consumes it.
    ''' </summary>
    Private Sub SaveRowPosition()

        savedGridSettings = New GridSettings() With { _
            .TopRowIndex = GridView.TopRowIndex, _
            .FocusedRowIndex = GridView.GetFocusedDataSourceRowIndex()}

    End Sub

    ''' <summary>
    ''' Applies the saved position once and only if the grid has rows, so an empty reload keeps the
    ''' value for the next RowCountChanged or FocusedRowLoaded. Clearing _gotoFirst stops
    ''' RaiseSelectionChanged from jumping to the first row after the restore.
    ''' </summary>
    Public Sub RestoreRowPosition()

        If savedGridSettings.HasValue AndAlso GridView.RowCount > 0 Then
            Dim settings As GridSettings = savedGridSettings.Value
            ' The saved value is cleared before the focus moves, so the same position is not
            ' applied a second time. Moving the focus below can store a new position through
            ' GridView_FocusedRowChanged.
            savedGridSettings = Nothing
            _gotoFirst = False
            GridView.TopRowIndex = settings.TopRowIndex
            ' Converts the stored data-source index back into a row handle for the current view.
            GridView.FocusedRowHandle = GridView.GetRowHandle(settings.FocusedRowIndex)
            GridView.SelectRow(GridView.FocusedRowHandle)
        End If
    End Sub

    ''' <summary>
    ''' Applies color scheme to the specified GridDevX object.
    ''' </summary>
    Private Shared Sub ApplyAppearance(ByVal obj As DevExpress.Utils.AppearanceObject, ByVal mode As ControlColorMode)

        ' Both colours come from the main form for the same mode, so the background and foreground
        ' stay a matched pair.
        obj.BackColor = WellaBexApp.MainForm.GetControlColor(mode, ControlColorContext.Background)
        obj.ForeColor = WellaBexApp.MainForm.GetControlColor(mode, ControlColorContext.Foreground)

    End Sub

#Region "IDragDropObjectsProvider Members"

    ''' <summary>
    ''' Drag-and-drop entry point; it fixes the timeout at zero and leaves the loading to the
    ''' overload below.
    ''' </summary>
    Public Function GetSelectedObjects(ByVal silent As Boolean) As Object() Implements IDragDropObjectsProvider.GetSelectedObjects
        Return GetSelectedObjects(silent, TimeSpan.Zero)
    End Function

    Public Function GetSelectedObjects(ByVal silent As Boolean, ByVal timeout As TimeSpan) As Object()
        Return LoadSelectedObjects(silent, timeout)
    End Function

    ''' <summary>
    ''' Returns Nothing unless a derived view overrides it.
    ''' </summary>
    Public Overridable ReadOnly Property ObjectType() As BusinessLayer.ObjectType _
        Implements IDragDropObjectsProvider.ObjectType
        Get
            Return Nothing
        End Get
    End Property

#End Region

    ''' <summary>
    ''' A filter that is disabled but still holds criteria does not count as applied.
    ''' </summary>
    Private ReadOnly Property IsFilterApplied() As Boolean
        Get
            Return GridView.ActiveFilterEnabled AndAlso Not GridView.ActiveFilter.IsEmpty
        End Get
    End Property

    ''' <summary>
    ''' Example: "Orders" becomes "Orders (filter applied)". With no active filter the method
    ''' returns Nothing, not the unchanged caption.
    ''' </summary>
    Public Overrides Function ComposeCustomModuleCaption(ByVal moduleCaption As String) As String
        If IsFilterApplied Then
            Return moduleCaption & " (filter applied)"
        End If
        Return Nothing
    End Function

    Private Sub GridView_ShowFilterPopupListBox(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.FilterPopupListBoxEventArgs) Handles GridView.ShowFilterPopupListBox

    End Sub

    ''' <summary>
    ''' Prefers the current row's item and falls back to the base data set only when no item is
    ''' current.
    ''' </summary>
    Public Overrides ReadOnly Property CurrentItemDataSet() As Object
        Get
            Dim item As Object = CurrentItem
            If item IsNot Nothing Then Return item
            Return MyBase.CurrentItemDataSet
        End Get
    End Property

    ''' <summary>
    ''' Selection changes raised while data binding is in progress are ignored, so callers never see
    ''' a current item from a half-bound grid.
    ''' </summary>
    Private Sub GridView_SelectionChanged(ByVal sender As Object, ByVal e As DevExpress.Data.SelectionChangedEventArgs) Handles GridView.SelectionChanged
        'NOTE: raised just *before* last selected cell BeginUpdate is completed and
        'row selection indicator is raised, so flicking does occur here when using grid
        'in check box mode. Some magic to reduce this visually does occur in raising CurrentItemChanged
        'here, but it is beyond my understanding of devexpress grid (why does this work?)
        If isInDataBinding Then Return
        RaiseSelectionChanged()
    End Sub

    ''' <summary>
    ''' Compares CurrentItem with the last one by reference and raises CurrentItemChanged only when
    ''' they differ, unless force is set. While isSelecting is set, nothing is raised, but
    ''' lastCurrentItem is still updated, so that item is not raised later unless a call forces it.
    ''' </summary>
    Private Sub RaiseSelectionChanged(Optional force As Boolean = False)
        Using GCF.LogService.GetInstrumentation(New InstrumentationParameters() With {.MarkStartOperation = True}, "RaiseSelectionChanged")
            Dim oCurrentItem = CurrentItem
            If force OrElse oCurrentItem IsNot lastCurrentItem Then
                ' Only the current item stays subscribed to extended-field updates: the previous
                ' one unsubscribes before the new one subscribes.
                If Not isSelecting Then
                    'Forget about last item.
                    If lastCurrentItem IsNot Nothing AndAlso TypeOf lastCurrentItem Is WellaBex.CommonData.IHasExtendedFields Then
                        CType(lastCurrentItem, WellaBex.CommonData.IHasExtendedFields).UnsubscribeFromUpdates()
                    End If

                    'Handle updates to current item if supported.
                    If oCurrentItem IsNot Nothing AndAlso TypeOf oCurrentItem Is WellaBex.CommonData.IHasExtendedFields Then
                        CType(oCurrentItem, WellaBex.CommonData.IHasExtendedFields).SubscribeToUpdates()
                    End If
                    OnCurrentItemChanged(EventArgs.Empty)
                    ' _gotoFirst is used once: after the change is raised, the grid moves to the
                    ' first row if it has any, and the flag is cleared.
                    If _gotoFirst Then
                        If GridView.RowCount > 0 Then GridView.MoveFirst()
                        _gotoFirst = False
                    End If
                End If
                ' Updated even while selecting, so the comparison on the next call is made against
                ' this item.
                lastCurrentItem = oCurrentItem
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Disables the timer on entry and re-enables it in Finally, so ticks never overlap and the
    ''' timer restarts after early returns or errors. noDelayLoading stays true for the whole tick
    ''' and is reset in Finally.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick

        Try : Timer1.Enabled = False
            ' Each of these early returns still passes through Finally, which clears
            ' noDelayLoading and re-enables the timer.
            If Not Me.Visible Then Return
            If noDelayLoading Then Return
            If Me.IsDisposed Then Return
            If Me.Parent Is Nothing Then Return
            Using cmon = GCF.LogService.GetInstrumentation( _
                New InstrumentationParameters() With { _
                    .MinThreshold = TimeSpan.FromMilliseconds(5), _
                    .IgnoreBelowThreshold = True}, _
                "GridDevX_Timer1_Tick")
                'Assume sender's select row is the right row to use...
                noDelayLoading = True
                ' While firstSelected is false, OrElse short-circuits: the tick only sets
                ' firstSelected once a current item exists. On later ticks
                ' RaiseCurrentItemChanged(True) is called every time.
                If Not firstSelected OrElse RaiseCurrentItemChanged(True) Then
                    If CurrentItem IsNot Nothing Then firstSelected = True
                End If
                'Periodically, boost jobs posted for the non-current rows.
                'NOTE: GridView is represented by linq datasource, however
                'we should avoid DB calls, such as asking for a row count.
                Dim nextHits = New Dictionary(Of IBusinessObject, Int32)
                ' A set, because a row can be added both for Loading state and for reaching the
                ' hit threshold, and it should be refreshed only once.
                Dim hsRefreshing = New HashSet(Of Integer)
                Dim lstBoost = New List(Of Guid)
                ' Walks from the top visible index through GetNextVisibleRow until it returns a
                ' negative index. Negative row handles (group rows) and rows reported as Hidden
                ' are skipped.
                Dim visibleIndex As Integer = GridView.TopRowIndex
                Do While visibleIndex >= 0
                    Dim rowHandle As Integer = GridView.GetVisibleRowHandle(visibleIndex)
                    If rowHandle >= 0 AndAlso GridView.IsRowVisible(rowHandle) <> RowVisibleState.Hidden Then 'second check fragile when we swap GridViews
                        Dim rowItem = GetLinqItemByRowHandle(rowHandle)
                        Dim okItem = rowItem.BusinessObject
                        ' GoTo is used instead of Continue Do because Continue Do would skip the
                        ' index advance at the label and repeat the same row forever.
                        If okItem Is Nothing Then GoTo Loop_Continue
                        If TypeOf okItem Is IBusinessObject Then
                            Dim oObj As IBusinessObject = CType(okItem, IBusinessObject)
                            ' The load state is asked for this view's objectID, so each view
                            ' tracks its own jobs for a shared object.
                            Dim loadState As AsyncLoadingState = oObj.QueryAsyncLoadState(Me.objectID)
                            Select Case loadState
                                ' Rows still loading are repainted so their current data is shown;
                                ' queued rows have their jobs boosted.
                                Case AsyncLoadingState.Loading
                                    hsRefreshing.Add(rowHandle)
                                Case AsyncLoadingState.Queued
                                    lstBoost.Add(oObj.Id)
                                Case Else 'idle
                            End Select

                            ' Counts consecutive ticks on which an object held back from fetching
                            ' is still on screen. The count is 0 on the first tick, then 1 and 2.
                            ' On the fourth consecutive tick the count reaches 3, fetching is allowed,
                            ' and the object is boosted and its row refreshed.
                            If Not oObj.OkToDataFetch Then
                                If dictHits.ContainsKey(oObj) Then
                                    Dim newHits = dictHits(oObj) + 1
                                    If newHits >= 3 Then
                                        oObj.OkToDataFetch = True
                                        hsRefreshing.Add(rowHandle)
                                        ' Avoids a duplicate id when the object was already added
                                        ' above because it was Queued.
                                        If Not lstBoost.Contains(oObj.Id) Then
                                            lstBoost.Add(oObj.Id)
                                        End If
                                    Else
                                        ' Objects below the threshold carry the new count to the
                                        ' next tick. Objects that reach it are left out of
                                        ' nextHits, and since OkToDataFetch is now true they are
                                        ' not counted again.
                                        nextHits(oObj) = newHits
                                    End If
                                Else
                                    nextHits(oObj) = 0
                                End If
                            End If
                        End If
                    End If
' Loop target for every path, including rows skipped by GoTo; a negative result ends the walk.
Loop_Continue:      visibleIndex = GridView.GetNextVisibleRow(visibleIndex)
                Loop

                'Update duty roster.
                dictHits = nextHits

                ' The database helper is called only when there is something to boost, so idle
                ' ticks make no call.
                If lstBoost.Any Then
                    ConnectionManager.DatabaseHelperInstance.BoostBackgroundLoadJobs(lstBoost.ToArray())
                End If

                ' Rows are refreshed after the boost request, so they repaint with whatever is
                ' loaded by then.
                For Each rowHandle In hsRefreshing
                    GridView.RefreshRow(rowHandle)
                Next
                Return
            End Using
        Catch ex As Exception
            ' Errors are logged at most once every five minutes; later errors inside that window
            ' are dropped. Example: an error at 10:00 is logged, errors until 10:05 are not, and
            ' the first one after that is logged.
            If Date.Now > nextTimerReportError Then
                GCF.LogService.Log(ex, String.Format("ONTIMER error: next error will be reported in {0} minutes", 5))
                nextTimerReportError = Date.Now.AddMinutes(5)
            End If
            Return
        Finally : noDelayLoading = False : Timer1.Enabled = True
        End Try
    End Sub

#Region " GridEx "

    Private Sub GridView_CustomColumnSort(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CustomColumnSortEventArgs) Handles GridView.CustomColumnSort
        OnGridCustomColumnSort(e)
    End Sub

    ''' <summary>
    ''' Hook for derived views to apply their own sort order; the base does nothing.
    ''' </summary>
    Protected Overridable Sub OnGridCustomColumnSort(ByVal e As DevExpress.XtraGrid.Views.Base.CustomColumnSortEventArgs)
    End Sub

    ''' <summary>
    ''' A right-click on a row first focuses that row, so ShowRowMenu acts on the row under the
    ''' cursor, and the grid's own menu is suppressed. Anywhere else, the default menu is allowed.
    ''' </summary>
    Private Sub GridView_PopupMenuShowing(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs) Handles GridView.PopupMenuShowing
        'If my program knows what's under the mouse cursor... 
        If e.HitInfo.InRowCell OrElse e.HitInfo.InRow Then
            GridView.FocusedRowHandle = e.HitInfo.RowHandle
            ShowRowMenu()
            'prevent default grid popup menu from appearing...
            e.Allow = False
            Return
        End If

        e.Allow = True
    End Sub

    ''' <summary>
    ''' Returning Nothing leaves the grid's own checked-list values in place; derived views override
    ''' this to supply values.
    ''' </summary>
    Protected Overridable Function GetColumnValues(ByVal column As GridColumn) As Object()
        Return Nothing
    End Function

    ''' <summary>
    ''' The column Tag must hold a DatabaseFieldInfo or Nothing, otherwise CType throws
    ''' InvalidCastException.
    ''' </summary>
    Protected Shared Function GetFieldInfo(ByVal col As GridColumn) As DatabaseFieldInfo
        Return CType(col.Tag, DatabaseFieldInfo)
    End Function

    ''' <summary>
    ''' When GetColumnValues returns values, the popup's list is replaced with them. Each value must
    ''' be non-null and IFormattable, because of the ToString and CType calls below.
    ''' </summary>
    Private Sub GridView_ShowFilterPopupCheckedListBox(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.FilterPopupCheckedListBoxEventArgs) Handles GridView.ShowFilterPopupCheckedListBox
        Dim values = GetColumnValues(e.Column)
        If values IsNot Nothing Then
            e.CheckedComboBox.Items.Clear()
            For Each o In values
                Dim s = o.ToString()
                If TypeOf o Is FormattableGuids Then
                    Dim guids = CType(o, FormattableGuids)
                    Dim g() = guids.GetValue
                    If g IsNot Nothing AndAlso g.Length = 1 Then
                        ' A FormattableGuids value holding exactly one guid uses the "n" format
                        ' (32 hex digits, no hyphens); other counts keep the plain ToString text.
                        s = g(0).ToString("n")
                    End If
                End If
                e.CheckedComboBox.Items.Add( _
                    New FilterItem(CType(o, IFormattable).ToString("", Nothing), s))
            Next
        End If
    End Sub

#End Region

#Region " DEVX FILTER EDITOR "

    Private Sub btnFilter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFilter.Click
        ' Applies the criteria built in FilterControl1 to the control it is bound to.
        FilterControl1.ApplyFilter()
    End Sub

#End Region

    Private Sub LinqServerModeSource1_ExceptionThrown(ByVal sender As Object, ByVal e As DevExpress.Data.Linq.LinqServerModeExceptionThrownEventArgs) Handles LinqServerModeSource1.ExceptionThrown

    End Sub

    Private Sub LinqServerModeSource1_InconsistencyDetected(ByVal sender As Object, ByVal e As DevExpress.Data.Linq.LinqServerModeInconsistencyDetectedEventArgs) Handles LinqServerModeSource1.InconsistencyDetected

    End Sub

    ''' <summary>
    ''' A field is partial-match only if it is listed in xmlCustomFieldInfo with a GuidArray, String
    ''' or Custom type. Empty or unknown names give False.
    ''' </summary>
    Protected Overridable Function IsAlwaysPartialMatch(ByVal fieldName As String) As Boolean
        If Not String.IsNullOrEmpty(fieldName) AndAlso xmlCustomFieldInfo.ContainsKey(fieldName) Then
            Dim fieldType = xmlCustomFieldInfo(fieldName).FieldInfo.FieldType
            Return IsAlwaysPartialMatch(fieldType)
        End If
        Return False
    End Function

    Private Function IsAlwaysPartialMatch(ByVal fieldType As DatabaseFieldTypes) As Boolean
        Select Case fieldType
            Case DatabaseFieldTypes.GuidArray
                Return True
            Case DatabaseFieldTypes.String
                Return True
            Case DatabaseFieldTypes.Custom
                Return True
            Case Else
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Collects the named group "v" from each regexValues match, keeping only the first occurrence
    ''' of each value and the order in which values first appear.
    ''' </summary>
    Protected Function ExtractValuesFromCriteria(ByVal crit As String) As IEnumerable(Of String)
        Dim lst As New List(Of String)
        For Each m As Match In regexValues.Matches(crit)
            If m.Success Then
                Dim v As String = m.Groups("v").Value
                If Not lst.Contains(v) Then lst.Add(v)
            End If
        Next
        Return lst
    End Function

    Protected Sub BuildContainsCriteria(ByVal col As GridColumn, ByVal ParamArray values() As String)
        BuildContainsCriteria(col, CType(values, IEnumerable(Of String)))
    End Sub

    ''' <summary>
    ''' The column receives Nothing as its FilterInfo when values is empty.
    ''' </summary>
    Protected Sub BuildContainsCriteria(ByVal col As GridColumn, ByVal values As IEnumerable(Of String))
        col.FilterInfo = BuildContainsCriteria(col.FieldName, values)
    End Sub

    Private Shared Function ToSearchCriteria(ByVal s As String) As String
        ' Doubles embedded single quotes and wraps the result in quotes. Example: O'Brien becomes
        ' 'O''Brien'.
        Return "'" & s.Replace("'", "''") & "'"
    End Function

    ''' <summary>
    ''' ORs one Contains clause per value. Example: field Name with values a and b gives
    ''' Contains([Name],'a') OR Contains([Name],'b'). No values give Nothing.
    ''' </summary>
    Protected Function BuildContainsCriteria(ByVal fieldName As String, ByVal values As IEnumerable(Of String)) As ColumnFilterInfo
        Dim sb As New System.Text.StringBuilder()
        For Each s In values
            If sb.Length > 0 Then sb.Append(" OR ")
            sb.AppendFormat("Contains([{0}],{1})", fieldName, ToSearchCriteria(s))
        Next
        If sb.Length = 0 Then Return Nothing
        Return New ColumnFilterInfo(sb.ToString())
    End Function

    ''' <summary>
    ''' After any column filter change, each partial-match column that has a filter has its values
    ''' pulled out of the filter string and rebuilt as Contains criteria. The user can pick any
    ''' operator, but these columns always filter by substring.
    ''' </summary>
    Private Sub GridView_ColumnFilterChanged(ByVal sender As Object, ByVal e As EventArgs) Handles GridView.ColumnFilterChanged
        For Each col As GridColumn In GridView.Columns
            If IsAlwaysPartialMatch(col.FieldName) Then
                Dim nfo = col.FilterInfo
                If nfo IsNot Nothing Then
                    BuildContainsCriteria(col, ExtractValuesFromCriteria(nfo.FilterString))
                End If
            End If
        Next
    End Sub

    Public Overrides ReadOnly Property [DataSource]() As Object
        Get
            ' While a query wrapper exists, its source is the data source reported to callers.
            If _queryWrapper IsNot Nothing Then Return _queryWrapper.Source
            Return MyBase.DataSource
        End Get
    End Property

    Protected Overrides Function GetFilteredDataSource(ByVal dObj As Object) As Object
        ' Returns the object unchanged; no extra filtering is applied here.
        Return dObj
    End Function

    Private Function EnsureQueryWrapper() As QueryWrapper
        ' The wrapper is created once and reused while _queryWrapper is set (DismissQueryable drops it).
        If _queryWrapper IsNot Nothing Then Return _queryWrapper
        ' Returns Nothing when there is no data provider or the provider gives no query context;
        ' the GetQueryable handler logs that case.
        Dim dtProv = Me.DataProvider
        If dtProv Is Nothing Then Return Nothing
        Dim ctx As IDisposable = Me.DataProvider.CreateDataQuerySource()
        If ctx Is Nothing Then Return Nothing
        Dim source As IQueryable = Me.DataProvider.CreateDataQuery(ctx)
        ' The context must be a DataContext and an ILinqCommandHost, otherwise the CType calls
        ' throw InvalidCastException.
        _queryWrapper = New QueryWrapper(source, CType(ctx, System.Data.Linq.DataContext), AddressOf GetFilteredQuery)
        _queryWrapper.CommandHost = CType(ctx, WellaBex.BusinessLayer.Linq.ILinqCommandHost)
        ' The provider reads through the live wrapper, also one made after a dismiss (as OnDataProviderChanged sets it).
        dtProv.DataQuery = _queryWrapper.ResolveSource
        Return _queryWrapper
    End Function

    ''' <summary>
    ''' Hands the instant-feedback source the wrapper as its queryable. The DataContext goes into
    ''' Tag so that DismissQueryable can dispose of it. AreSourceRowsThreadSafe tells the source its
    ''' rows may be used from background threads. Exceptions are logged and rethrown.
    ''' </summary>
    Private Sub LinqInstantFeedbackSource1_GetQueryable(ByVal sender As Object, ByVal e As DevExpress.Data.Linq.GetQueryableEventArgs) Handles LinqInstantFeedbackSource1.GetQueryable
        Try
            Dim qw = EnsureQueryWrapper()
            ' With no wrapper, e is left unset and only a log entry is written.
            If qw Is Nothing Then GCF.LogService.Log("Unable to create QueryWrapper on DataProvider") : Return


            e.Tag = qw.DataContext
            e.QueryableSource = qw
            e.AreSourceRowsThreadSafe = True
        Catch ex As Exception
            GCF.LogService.Log(ex, "")
            Throw
        End Try


    End Sub


    Private Sub LinqInstantFeedbackSource1_DismissQueryable(ByVal sender As Object, ByVal e As DevExpress.Data.Linq.GetQueryableEventArgs) Handles LinqInstantFeedbackSource1.DismissQueryable
        ' Disposes the DataContext stored in Tag by GetQueryable, and drops the wrapper over it so
        ' the next GetQueryable makes a new one.
        If TypeOf e.Tag Is IDisposable Then CType(e.Tag, IDisposable).Dispose()
        ' The wrapper is dropped only if the dismissed context is its own, so a newer wrapper
        ' built over a different context survives.
        If _queryWrapper IsNot Nothing AndAlso e.Tag Is _queryWrapper.DataContext Then _queryWrapper = Nothing
    End Sub

    ''' <summary>
    ''' The row count is cached first, so the status bar shows the new count. The saved position is
    ''' then restored, since rows may have just arrived.
    ''' </summary>
    Private Sub GridView_RowCountChanged(ByVal sender As Object, ByVal e As EventArgs) Handles GridView.RowCountChanged
        gridViewRowCount = GridView.RowCount
        ResetStatusBarInfo()
        RestoreRowPosition()
    End Sub

    Private Sub GridEX_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX.Leave
        SaveRowPosition()
    End Sub

    ''' <summary>
    ''' Restores the position before raising CurrentItemChanged, so listeners see the restored row.
    ''' </summary>
    Private Sub GridView_FocusedRowLoaded(ByVal sender As Object, ByVal e As RowEventArgs) Handles GridView.FocusedRowLoaded
        Using GCF.LogService.GetInstrumentation("GridDevX_FocusedRowLoaded")
            RestoreRowPosition()
            RaiseCurrentItemChanged(False)
        End Using
    End Sub

    Private Sub GridView_FocusedRowChanged(ByVal sender As Object, ByVal e As FocusedRowChangedEventArgs) Handles GridView.FocusedRowChanged
        Using GCF.LogService.GetInstrumentation("GridDevX_FocusedRowChanged")
            SaveRowPosition()
        End Using


    End Sub


    ''' <summary>
    ''' With Nothing, the result is True when any column is clickable. With a column, it is True
    ''' only if that column is registered. Example: with only an Email column registered, a Name
    ''' column gives False.
    ''' </summary>
    Private Function IsClickableColumn(ByVal col As GridColumn) As Boolean
        If Not clickableColumns.Any Then Return False
        If col IsNot Nothing AndAlso Not clickableColumns.ContainsKey(col) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' True when at least one column is registered as clickable; otherwise the mouse handlers leave
    ''' the cursor alone.
    ''' </summary>
    Private ReadOnly Property ModifyCursor() As Boolean
        Get
            Return IsClickableColumn(Nothing)
        End Get
    End Property

    Private Sub GridView_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridView.MouseLeave
        If Not ModifyCursor Then Return
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Registers the column, or replaces its mode if it is already registered.
    ''' </summary>
    Protected Sub MarkColumnAsClickable(ByVal column As GridColumn, ByVal mode As ClickableMode)
        clickableColumns(column) = mode
    End Sub


    ''' <summary>
    ''' Every clickable column is drawn in blue and underlined. A new Font keeps the cell's family
    ''' and size but changes its style.
    ''' </summary>
    Private Sub UpdateGridColumnsLayout()
        For Each col As GridColumn In clickableColumns.Keys
            col.AppearanceCell.ForeColor = Color.Blue
            Dim fnt As New Font( _
                col.AppearanceCell.Font.FontFamily, _
                col.AppearanceCell.Font.Size, _
                FontStyle.Underline)
            col.AppearanceCell.Font = fnt
        Next
    End Sub

    ''' <summary>
    ''' Acts only on registered columns with non-empty string values. Email waits until the row is
    ''' loaded and then runs EmailHelper.DoWork for it. Url opens the link. Any other mode throws
    ''' NotImplementedException.
    ''' </summary>
    Private Sub Grid_RowCellClick(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowCellClickEventArgs) Handles Grid.RowCellClick
        If Not clickableColumns.ContainsKey(e.Column) Then Return
        If TypeOf e.CellValue Is String Then
            Dim s As String = CType(e.CellValue, String)
            If Not String.IsNullOrEmpty(s) Then
                Select Case clickableColumns(e.Column)
                    Case ClickableMode.Email
                        Dim eh = New EmailHelper() With {.Email = s, _
                                    .RowHandle = e.RowHandle, _
                                    .View = Me, _
                                    .TypeID = ObjectTypeID}
                        Grid.EnsureRowLoaded(e.RowHandle, AddressOf eh.DoWork)
                    Case ClickableMode.Url
                        WellaBexApp.OpenLink(s)
                    Case Else
                        Throw New NotImplementedException()
                End Select
            End If
        End If
    End Sub


    ''' <summary>
    ''' Shows the hand cursor only over a clickable cell with non-empty display text; everywhere
    ''' else the cursor is reset to the default.
    ''' </summary>
    Private Sub GridView_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridView.MouseMove
        If Not ModifyCursor Then Return
        Dim val As Cursor = Cursors.Default
        Dim hi As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = GridView.CalcHitInfo(e.X, e.Y)
        If hi.InRowCell AndAlso IsClickableColumn(hi.Column) Then
            Dim s As String = GridView.GetRowCellDisplayText(hi.RowHandle, hi.Column)
            If Not String.IsNullOrEmpty(s) Then
                val = Cursors.Hand
            End If
        End If

        Me.Cursor = val
    End Sub

    Private Sub GridView_Layout(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridView.Layout
        'Start timer to avoid multiple attempts to save settings while
        'whole layout is still being manipulated. Timer will be reset to
        'its initial count each time layout changes, so save layout will
        'not occur until layout stops changing for at least timer's small
        'count interval.
        If isInLayoutChange > 0 Then Return
        ' Settings are saved only after shared initialization, while the view is visible, and when
        ' they were loaded under the same local connection string as the current one.
        If Not _sharedInitializationCompleted Then Return
        If Not Me.Visible Then Return
        If String.IsNullOrEmpty(_settingsLoaded) Then Return
        If ConnectionManager.Instance.GetLocalConnectionString(False) <> _settingsLoaded Then Return

        Me.tmrSaveSettings.Enabled = True
    End Sub

    Private Sub tmrSaveSettings_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrSaveSettings.Tick
        ' Disabled before saving, so each burst of layout changes leads to one save.
        Me.tmrSaveSettings.Enabled = False
        SaveSettings()
    End Sub

    Private Sub GridEX_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridEX.MouseClick
    End Sub

    Private Sub GridView_RowStyle(ByVal sender As Object, ByVal e As RowStyleEventArgs) Handles GridView.RowStyle
        ' Applies the view's odd or even row appearance from the row state flags; rows with
        ' neither flag keep their appearance.
        If (e.State And GridRowCellState.Odd) = GridRowCellState.Odd Then
            e.Appearance.Assign(GridView.Appearance.OddRow)
        ElseIf (e.State And GridRowCellState.Even) = GridRowCellState.Even Then
            e.Appearance.Assign(GridView.Appearance.EvenRow)
        End If
    End Sub
    Private Sub GridView_RowCellStyle(ByVal sender As Object, ByVal e As RowCellStyleEventArgs) Handles GridView.RowCellStyle
    End Sub

    ''' <summary>
    ''' toSelect holds ids waiting to be selected. Each id is removed when its row loads, so every
    ''' row is selected once. inRowLoaded is true only around SelectRow and is reset even if an
    ''' error was logged.
    ''' </summary>
    Private Sub GridView_RowLoaded(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowEventArgs) Handles GridView.RowLoaded
        Try
            If toSelect IsNot Nothing AndAlso toSelect.Count > 0 Then
                Dim idt = TryCast(GridView.GetRow(e.RowHandle), IHasId)
                If idt IsNot Nothing Then
                    If toSelect.Remove(idt.Id) Then
                        inRowLoaded = True
                        GridView.SelectRow(e.RowHandle)
                    End If
                End If
            End If
        Catch ex As Exception
            GCF.LogService.Log(ex, "")
        End Try

        inRowLoaded = False
    End Sub

#Region "FilterControl Filter Editor"

    Private Sub FilterControl1_FilterStringChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FilterControl1.FilterStringChanged
    End Sub


    Private Sub FilterControl1_PopupMenuShowing(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Filtering.PopupMenuShowingEventArgs) Handles FilterControl1.PopupMenuShowing
    End Sub

    ''' <summary>
    ''' Removing the handlers before adding them keeps a single subscription when the same filter
    ''' control is hooked more than once.
    ''' </summary>
    Friend Sub HookFilterEditorCreated(ByVal filterControl As DevExpress.XtraEditors.FilterControl)
        filterControl.UseMenuForOperandsAndOperators = True
        filterControl.ShowOperandTypeIcon = True
        RemoveHandler filterControl.FilterChanged, AddressOf OnFilterChanged
        RemoveHandler filterControl.PopupMenuShowing, AddressOf OnFilterPopupMenuShowing
        AddHandler filterControl.FilterChanged, AddressOf OnFilterChanged
        AddHandler filterControl.PopupMenuShowing, AddressOf OnFilterPopupMenuShowing
    End Sub

    Private Sub GridView_FilterEditorCreated(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FilterControlEventArgs) Handles GridView.FilterEditorCreated
        HookFilterEditorCreated(e.FilterControl)
    End Sub

    Private Function IsAlwaysPartialMatch(ByVal col As GridFilterColumn) As Boolean
        Return IsAlwaysPartialMatch(col.FieldName)
    End Function

    Private Sub OnFilterChanged(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.FilterChangedEventArgs)
    End Sub

    ''' <summary>
    ''' For partial-match columns, the menu keeps only Contains, DoesNotContain and the null and
    ''' empty checks. Items without a ClauseType tag stay. The loop runs backwards to index 0, so
    ''' RemoveAt does not shift the items that are still to be visited.
    ''' </summary>
    Private Sub OnFilterPopupMenuShowing(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Filtering.PopupMenuShowingEventArgs)
        Dim filterColumn As GridFilterColumn = TryCast(e.CurrentNode.GetFocusedFilterProperty(0), GridFilterColumn)
        If filterColumn IsNot Nothing AndAlso IsAlwaysPartialMatch(filterColumn) Then
            Dim item As DXMenuItem
            For index As Integer = e.Menu.Items.Count() - 1 To -1 + 1 Step -1
                item = e.Menu.Items(index)
                Dim tag = item.Tag
                If tag IsNot Nothing AndAlso TypeOf tag Is DevExpress.Data.Filtering.Helpers.ClauseType Then
                    Select Case CType(tag, DevExpress.Data.Filtering.Helpers.ClauseType)
                        Case DevExpress.Data.Filtering.Helpers.ClauseType.Contains
                            Continue For
                        Case DevExpress.Data.Filtering.Helpers.ClauseType.DoesNotContain
                            Continue For
                        Case DevExpress.Data.Filtering.Helpers.ClauseType.IsNotNull
                            Continue For
                        Case DevExpress.Data.Filtering.Helpers.ClauseType.IsNotNullOrEmpty
                            Continue For
                        Case DevExpress.Data.Filtering.Helpers.ClauseType.IsNull
                            Continue For
                        Case DevExpress.Data.Filtering.Helpers.ClauseType.IsNullOrEmpty
                            Continue For
                    End Select
                    e.Menu.Items.RemoveAt(index)
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' The default operator is Contains for partial-match fields and Equals for all others,
    ''' matching the rewrite done in GridView_ColumnFilterChanged.
    ''' </summary>
    Private Sub GridView_GetDefaultOperation(ByVal sender As Object, ByVal e As GetDefaultOperationEventArgs) Handles GridView.GetDefaultOperation
        If IsAlwaysPartialMatch(e.OperandProperty.Name) Then
            e.ClauseType = DevExpress.Data.Filtering.Helpers.ClauseType.Contains
        Else
            e.ClauseType = DevExpress.Data.Filtering.Helpers.ClauseType.Equals
        End If

    End Sub

    Private Sub GridView_ShowCustomizationForm(ByVal sender As Object, ByVal e As EventArgs) Handles GridView.ShowCustomizationForm
        ' Sets the customization form's title each time the form is shown.
        GridView.CustomizationForm.Text = "Field Chooser"
    End Sub

#End Region

    Private Sub GridView_CustomDrawCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles GridView.CustomDrawCell

    End Sub

    Private Sub GridView_CustomDrawRowPreview(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowObjectCustomDrawEventArgs) Handles GridView.CustomDrawRowPreview
    End Sub

End Class
