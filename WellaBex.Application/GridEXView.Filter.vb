' Builds and maintains grid columns for user-defined detail fields, choosing each column's sort
' comparer, format and editor, and supplies a multi-select combo editor for those cells. It also
' handles selection and delete requests, and runs a timer that watches the visible rows for
' background-load state and speeds up loading for rows that keep waiting. A background worker
' prepares the data for filtering and then refetches the grid. The filter editor's allowed
' operators are narrowed per column. Column, sort and filter changes are saved through
' SaveSettings, and saves triggered by the UI are skipped while _isInitializing is set.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData
Imports WellaBex.DAL
Imports Janus.Data
Imports Janus.Windows.FilterEditor
Imports Janus.Windows.GridEX
Imports WellaBex.BusinessLayer.BizAccessChecking
Imports WellaBex.BusinessLayer.FormattableGuids
Imports WellaBex.BusinessLayer.BusinessObjects
Imports WellaBex.LocalDb
Imports System.Xml

Partial Public Class GridEXView
    Inherits ContentViewControl
    Implements IDragDropObjectsProvider, IEmbeddableSearchGrid

#Region "Controls"

#End Region

#Region "Originals"

#Region "Original layout settings"

#End Region

#End Region

#Region "Detail fields"

#End Region

#Region "CONTENT SETTINGS"


#End Region

#Region "Layouts"

#End Region

#Region "Dynamic columns"

    ''' <summary>
    ''' Syncs the current table's detail columns with GetDetailFieldsList. Detail-tagged columns
    ''' whose Guid key matches no field Id are removed. Then a column is found or added for each
    ''' enabled field and configured. Returns True when any column was removed or added. A null
    ''' field list marks the columns loaded and returns False.
    ''' </summary>
    Protected Overrides Function UpdateDetailColumns() As Boolean

        Dim detailFields = GetDetailFieldsList()
        If detailFields Is Nothing Then
            customColumnsLoaded = True
            Return False
        End If

        ' Without a current table nothing can be synced, and unlike the null-list case
        ' customColumnsLoaded is left as it was.
        If GridEX.CurrentTable Is Nothing Then Return False


        Dim customColumnsCreated As Boolean = False

        Dim oldFields As List(Of String) = New List(Of String)()

        ' fieldsByColumns is rebuilt below, holding only fields that implement IFieldInfo.
        fieldsByColumns.Clear()

        For Each c As GridEXColumn In GridEX.CurrentTable.Columns
            If Not c.Tag Is Nothing AndAlso CStr(c.Tag) = FIELDTYPE_DETAIL Then
                ' Detail columns are keyed by a Guid string, and New Guid accepts the hyphen-free
                ' "n" form used for new keys.
                Dim fieldId As New Guid(c.Key)
                Dim foundField = False
                For Each fd In detailFields
                    Dim id As Guid = fd.Id
                    If id.Equals(fieldId) Then foundField = True : Exit For
                Next

                If Not foundField Then
                    oldFields.Add(c.Key)
                End If

            End If
        Next

        ' Removal happens after the scan so the Columns collection is not changed while it is
        ' being enumerated.
        For Each c As String In oldFields
            GridEX.CurrentTable.Columns.Remove(c)
        Next

        If oldFields.Any Then
            customColumnsCreated = True
        End If

        ' IsInitializing and the suspended layout are held during the bulk reconfiguration and
        ' restored right after the loop.
        GridEX.SuspendLayout()
        Me.IsInitializing = True

        For Each fieldInfo As ILegacyFieldInfo In detailFields
            If Not fieldInfo.Enabled Then Continue For

            Dim column As GridEXColumn
            Dim basicInfo As ILegacyFieldInfo
            Dim detailFieldColumnKey As String
            Dim detailFieldInfo = TryCast(fieldInfo, WellaBex.BusinessLayer.IFieldInfo)
            ' TypeCode.Object stays for legacy fields and for IFieldInfo fields with an empty
            ' FieldType.
            Dim tc = TypeCode.[Object]
            ' Both branches use fieldInfo as basicInfo. They differ in the key: IFieldInfo keys
            ' use the "n" format, which is 32 hex digits without hyphens.
            If TypeOf fieldInfo Is IFieldInfo Then
                basicInfo = fieldInfo
                detailFieldColumnKey = detailFieldInfo.FieldId.ToString("n")
                If Not String.IsNullOrEmpty(detailFieldInfo.FieldType) Then
                    tc = BizUtils.GetTypeCodeWithDataType(detailFieldInfo.FieldType)
                End If
            Else
                basicInfo = fieldInfo
                detailFieldColumnKey = fieldInfo.FieldId.ToString()
            End If


            column = GridEX.CurrentTable.Columns(detailFieldColumnKey)
            If column Is Nothing Then
                column = GridEX.CurrentTable.Columns.Add(detailFieldColumnKey)
                customColumnsCreated = True
                ' A newly created column starts hidden, so adding a field does not change what the
                ' user sees until they show it.
                column.Visible = False
            End If
            ' The format set here is replaced by DataFormat further down, and the multi-select
            ' types then set it back to "@".
            column.CompareTarget = ColumnCompareTarget.Value
            column.FormatMode = FormatMode.UseIControlFormatString
            column.FormatString = "@"

            ' The comparer follows the database type. Multi-choice and hierarchy values use
            ' formattable comparers, the string-like types compare as String, and DateTime
            ' compares as Date. Every other type falls through to Decimal; a numeric field, for
            ' example, sorts with CustomColumnComparer(Of Decimal).
            Dim fieldType = UserFieldsHelper.GetDatabaseFieldType(basicInfo.DataType)
            If fieldType = DatabaseFieldTypes.MultiChoiceString Then
                column.SortComparer = BizUtils.CreateFormattableMultichoiceComparer()
            ElseIf fieldType = DatabaseFieldTypes.DbHierarchy Then
                Dim formattableComparer = New FormattableGuids.Comparer
                column.SortComparer = formattableComparer
            ElseIf fieldType = DatabaseFieldTypes.String Then
                column.SortComparer = New CustomColumnComparer(Of String)(False)
            ElseIf fieldType = DatabaseFieldTypes.EmailString Then
                ' Email fields also render as links, but they still sort as plain strings.
                column.ColumnType = ColumnType.Link
                column.SortComparer = New CustomColumnComparer(Of String)(False)
            ElseIf fieldType = DatabaseFieldTypes.Text Then
                column.SortComparer = New CustomColumnComparer(Of String)(False)
            ElseIf fieldType = DatabaseFieldTypes.DateTime Then
                column.SortComparer = New CustomColumnComparer(Of Date)(False)
            Else
                column.SortComparer = New CustomColumnComparer(Of Decimal)(True)
            End If


            ' This tag is what the removal scan above and GridEX_InitCustomEdit use to recognise
            ' detail columns.
            column.Tag = FIELDTYPE_DETAIL

            ' Fields that are only ILegacyFieldInfo still get a column but no fieldsByColumns
            ' entry.
            If TypeOf fieldInfo Is WellaBex.BusinessLayer.IFieldInfo Then
                fieldsByColumns.Add(column, fieldInfo)
            End If

            column.BoundMode = ColumnBoundMode.Bound

            column.DataTypeCode = tc


            column.Caption = fieldInfo.Name
            column.HeaderToolTip = fieldInfo.Name

            column.FormatMode = FormatMode.UseIControlFormatString
            column.FormatString = fieldInfo.DataFormat

            ' The editor is chosen from the DataType string. Plain drop-downs get a fixed value
            ' list, and both multi-select kinds use a checked combo with the raw "@" format.
            If fieldInfo.DataType = "DropDown" Then
                column.EditType = EditType.DropDownList
                Dim items As New GridEXValueListItemCollection
                ' ILegacyFieldInfo is an IFieldInfo, which gives the drop-down values.
                Dim valList = fieldInfo.GetDropDownValueList()
                ' A null value list leaves the collection empty, so the drop-down shows no items.
                If valList IsNot Nothing Then
                    For Each listItem In valList
                        items.Add(listItem, listItem)
                    Next
                End If
                column.EditValueList = items
                column.FilterEditType = FilterEditType.ComboBox
            ElseIf fieldInfo.DataType = "DropDownMultiSelect" Then
                ' GridEX_InitCustomEdit supplies ComboBoxMulti and its values for
                ' DropDownMultiSelect cells.
                column.EditType = EditType.CheckedComboBox
                column.FormatString = "@"
            ElseIf fieldInfo.DataType = "HierarchicalMultiSelect" Then
                column.EditType = EditType.CheckedComboBox
                column.FormatString = "@"
                column.FilterEditType = FilterEditType.Option
            Else
                column.EditType = EditType.TextBox
            End If

        Next

        Me.IsInitializing = False
        GridEX.ResumeLayout()

        ' This runs only after an earlier load, when a layout exists. Settings are saved with
        ' _disallowSaveSettingsToDb raised, and the Finally block lowers the flag even if
        ' SaveSettings throws.
        If customColumnsLoaded AndAlso lastLayoutLoaded IsNot Nothing Then
            _disallowSaveSettingsToDb = True
            Try
                SaveSettings()
            Finally
                _disallowSaveSettingsToDb = False
            End Try
        End If
        customColumnsLoaded = True

        ' Any added or removed column clears lastLayoutLoaded, so the stored layout is no longer
        ' treated as matching the column set.
        If customColumnsCreated Then lastLayoutLoaded = Nothing

        Return customColumnsCreated

    End Function

    ''' <summary>
    ''' Runs for detail columns only. It reads the row's DetailDatas late-bound through CallByName
    ''' and looks for the entry whose Id equals the column key. Only DropDownMultiSelect entries get
    ''' the ComboBoxMulti editor; other types, or a row with no matching entry, return without
    ''' setting an editor here.
    ''' </summary>
    Private Sub GridEX_InitCustomEdit(sender As Object, e As InitCustomEditEventArgs) Handles GridEX.InitCustomEdit
        If e.Column.Tag Is Nothing OrElse CStr(e.Column.Tag) <> FIELDTYPE_DETAIL Then Return

        Dim fieldId As New System.Guid(e.Column.Key)
        Dim df As ILegacyDetailData = Nothing
        ' Every item must implement IHasId, or DirectCast throws.
        For Each val As Object In DirectCast(CallByName(GridEX.CurrentRow.DataRow, "DetailDatas", CallType.Get), IEnumerable)
            Dim fd = DirectCast(val, IHasId)
            If fd.Id = fieldId Then
                df = val
                Exit For
            End If
        Next

        If df Is Nothing Then Return

        Dim fct As String = df.FieldType

        If fct = "DropDownMultiSelect" Then
            ComboBoxMulti.AutoSize = False
            e.EditControl = ComboBoxMulti
            ComboBoxMulti.DropDownDataSource = MultiValue.GetMultiValueList(DirectCast(df, IBusinessDetailData).FieldDropDownValues)

            ' The stored value is separated by newlines. Splitting on each character of
            ' Environment.NewLine with RemoveEmptyEntries turns "A" + NewLine + "B" + NewLine into
            ' {"A", "B"}.
            Dim vals As New List(Of String)
            If Not String.IsNullOrEmpty(df.Data) Then
                vals.AddRange(df.Data.Split(System.Environment.NewLine.ToCharArray, StringSplitOptions.RemoveEmptyEntries))
            End If

            ComboBoxMulti.CheckedItems = MultiValue.GetMultiValueList(vals).ToArray
        End If

    End Sub

    ''' <summary>
    ''' Builds the value in the same newline-separated form that GridEX_InitCustomEdit parses.
    ''' Checked A and B give "A" + NewLine + "B" after Trim, and no checked values give an empty
    ''' string.
    ''' </summary>
    Private Sub GridEX_EndCustomEdit(sender As Object, e As EndCustomEditEventArgs) Handles GridEX.EndCustomEdit
        Dim values As Object() = ComboBoxMulti.CheckedValues
        Dim s As String = ""
        If Not values Is Nothing Then
            For Each v As String In values
                s = s & v & System.Environment.NewLine
            Next
        End If
        e.Value = s.Trim
    End Sub

#End Region

#Region "Selection"

    ''' <summary>
    ''' The status bar is refreshed before the loop so the wait message paints while the UI thread
    ''' is busy. Indexes are added one at a time with isSelecting held, and one selection-changed
    ''' notification is raised at the end.
    ''' </summary>
    Private Sub SelectAll()
        Dim prev = WellaBexApp.MainForm.uisbMainForm.Panels("Status").Text
        WellaBexApp.MainForm.uisbMainForm.Panels("Status").Text = "Selecting records...Please wait..."
        WellaBexApp.MainForm.uisbMainForm.Refresh()
        isSelecting = True
        For index As Integer = 0 To GridEX.RecordCount - 1
            GridEX.SelectedItems.Add(index)
        Next
        isSelecting = False
        WellaBexApp.MainForm.uisbMainForm.Panels("Status").Text = prev
        WellaBexApp.MainForm.uisbMainForm.Refresh()

        RaiseSelectionChanged(False)
    End Sub

    ''' <summary>
    ''' Uses the same pattern as SelectAll: isSelecting is held during the clear, followed by a
    ''' single notification.
    ''' </summary>
    Private Sub UnselectAll()
        isSelecting = True
        GridEX.SelectedItems.Clear()
        isSelecting = False
        RaiseSelectionChanged(False)
    End Sub

#End Region

#Region "Group edit"

    ''' <summary>
    ''' The base view has no group edit; derived views override this and return True when they
    ''' handle it.
    ''' </summary>
    Protected Overridable Function GroupEdit() As Boolean
        Return False
    End Function

#End Region


#Region "TakeAction Grid"

    Private Sub GridEX_EditingCell(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.EditingCellEventArgs) Handles GridEX.EditingCell
        ' Editing is cancelled unless the user has Edit permission on this view's ObjectTypeID
        ' module.
        e.Cancel = Not WellaBexApp.HasAccessToModule(ObjectTypeID, AccessPermissionLevels.Edit)
    End Sub

#Region "Field chooser"

    Private Sub GridEX_FieldChooserClosed(ByVal sender As Object, ByVal e As EventArgs) Handles GridEX.FieldChooserClosed
        cmdFieldChooser.Checked = Janus.Windows.UI.InheritableBoolean.False
    End Sub

#End Region

    ''' <summary>
    ''' The grid's own deletion is always cancelled. When deletion is supported and CanDelete
    ''' passes, Delete() removes the records, so the grid itself never removes rows directly.
    ''' </summary>
    Private Sub GridEX_DeletingRecords(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles GridEX.DeletingRecords
        If Not DeleteSupported OrElse Not CanDelete(CheckObjectStateMode.LoadInSync).OK Then
            e.Cancel = True
            Return
        End If
        e.Cancel = True
        Delete()
    End Sub


    Protected Overrides Function GetGridAdapter() As IGridAdapter
        Dim a As New JanusGridAdapter(GridEX)
        Return a
    End Function

    Protected Overridable Sub UpdateTypesColumnName()

    End Sub


#End Region


    ''' <summary>
    ''' Polls the rows from FirstRow through one past the last visible row, capped at RowCount - 1.
    ''' Rows reported as Loaded cause a refresh, and rows still Loading get their background jobs
    ''' boosted.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrRefresh.Tick
        If Me.IsDisposed Then Return
        If Not Me.Visible Then Return


        Try
            Dim nHits As New Dictionary(Of IBusinessObject, Integer)
            Dim requireLoad As New List(Of Guid)

            Dim refreshView As Boolean

            For index As Integer = GridEX.FirstRow To Math.Min(GridEX.RowCount - 1, GridEX.LastVisibleRow(True) + 1)
                Dim r As GridEXRow
                ' GetRow can throw for a row index that is out of reach; such rows are skipped
                ' instead of ending the scan.
                Try
                    r = GridEX.GetRow(index)
                Catch
                    r = Nothing
                End Try
                If r Is Nothing Then Continue For

                Dim rowObj = r.DataRow
                If Not TypeOf rowObj Is IBusinessObject Then Continue For


                Dim row As IBusinessObject = DirectCast(rowObj, IBusinessObject)

                Select Case row.QueryAsyncLoadState(objectID)
                    Case AsyncLoadingState.Loaded
                        refreshView = True
                    Case AsyncLoadingState.Loading
                        requireLoad.Add(row.Id)
                End Select

                ' Rows not yet allowed to fetch are counted across ticks in dictHits. A row gets 0
                ' on its first tick, then 1 and 2. On the fourth tick the count reaches 3, so
                ' fetching is enabled, the row is boosted and the view refreshes. That row is not
                ' carried forward.
                If Not row.OkToDataFetch Then
                    If dictHits.ContainsKey(row) Then
                        Dim newHits = dictHits(row) + 1
                        If newHits >= 3 Then
                            row.OkToDataFetch = True
                            refreshView = True
                            ' This avoids adding the same Id twice when the row was also reported
                            ' as Loading.
                            If Not requireLoad.Contains(row.Id) Then
                                requireLoad.Add(row.Id)
                            End If
                        Else
                            nHits.Add(row, newHits)
                        End If
                    Else
                        nHits.Add(row, 0)
                    End If
                End If

            Next


            ' Replacing the map drops rows that scrolled out of view, so their count starts again
            ' at 0 if they return.
            dictHits = nHits
            If requireLoad.Any Then
                ConnectionManager.DatabaseHelperInstance.BoostBackgroundLoadJobs(requireLoad.ToArray())
            End If

            If refreshView Then
                GridEX.Refresh()
            End If

        Catch ex As Exception
        End Try
    End Sub

#Region "Available fields resolving"

    ''' <summary>
    ''' Clears dictCoreFields on every layout load. The first time any layouts exist, each layout's
    ''' XML is captured under its key, and later loads keep that first snapshot. Layout keys must be
    ''' unique, since Dictionary.Add throws on a repeated key.
    ''' </summary>
    Private Sub GridEX_LayoutLoad(ByVal sender As Object, ByVal e As EventArgs) Handles GridEX.LayoutLoad
        dictCoreFields = Nothing

        If originalLayoutSettings Is Nothing Then
            If GridEX.Layouts.Count > 0 Then
                originalLayoutSettings = New Dictionary(Of String, String)
                For Each layout As GridEXLayout In GridEX.Layouts
                    Dim layoutSettings As New System.Text.StringBuilder
                    ' Disposing the writer flushes it before the StringBuilder is read, so the
                    ' captured XML is complete.
                    Using w As XmlWriter = XmlWriter.Create(layoutSettings)
                        layout.Save(w)
                    End Using
                    originalLayoutSettings.Add(layout.Key, layoutSettings.ToString())
                Next
            End If
        End If

    End Sub

#End Region

#Region "Apply filter"

    Private Sub GridEX_ApplyingFilter(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles GridEX.ApplyingFilter
    End Sub

#End Region

#Region "Get memberless fields"

#End Region


#Region "Background loading"

    ''' <summary>
    ''' Runs on the worker thread. An exception is logged and handed back through e.Result rather
    ''' than thrown. A False from DoBackgroundPrepareForFilter marks the run as cancelled.
    ''' </summary>
    Private Sub bgRefetchWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bgRefetchWorker.DoWork
        Try

            If Not DoBackgroundPrepareForFilter(bgRefetchWorker, e.Argument) Then
                e.Cancel = True
            End If
            e.Result = Nothing
        Catch ex As Exception
            e.Result = ex
            GCF.LogService.Log(ex, Nothing)
        End Try

    End Sub

    Private Sub bgRefetchWorker_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles bgRefetchWorker.ProgressChanged
        pbLoad.Value = e.ProgressPercentage
    End Sub

    ''' <summary>
    ''' The button is re-enabled first. Cancellation, or an exception from e.Error or e.Result,
    ''' stops before OnAfterBackgroundFilterPrepared; only exceptions are shown to the user.
    ''' ShowFetching(False) runs in every case from the Finally block.
    ''' </summary>
    Private Sub bgRefetchWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgRefetchWorker.RunWorkerCompleted
        btnMoreFields.Enabled = True
        Try

            Dim hasError As Boolean
            If (e.Cancelled) Then
                hasError = True
            Else

                Dim ex As Exception
                If e.Error IsNot Nothing Then
                    ex = e.Error

                ElseIf TypeOf e.Result Is Exception Then
                    ex = DirectCast(e.Result, Exception)

                Else
                    ex = Nothing
                End If

                If ex IsNot Nothing Then
                    WellaBexApp.ShowEx(ex)
                    hasError = True
                End If


            End If

            If hasError Then Return

            OnAfterBackgroundFilterPrepared()
            UpdateMoreFieldsVisible()
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        Finally
            ShowFetching(False)
        End Try

    End Sub


    ''' <summary>
    ''' The default follow-up refetches the grid; derived views can replace it.
    ''' </summary>
    Protected Overridable Sub OnAfterBackgroundFilterPrepared()

        GridEX.Refetch()

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles cmdCancelLoad.LinkClicked
        ' CancelAsync only requests cancellation. The work stops only if
        ' DoBackgroundPrepareForFilter, which is given the worker, checks that request.
        bgRefetchWorker.CancelAsync()
    End Sub


#End Region

#Region "Get more info"


    ''' <summary>
    ''' Only enumerable data sources are handled. The button is disabled because RunWorkerAsync
    ''' throws while the worker is busy. The items are copied to an array on the UI thread, so the
    ''' worker never enumerates the live source.
    ''' </summary>
    Private Sub btnMoreFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoreFields.Click
        If TypeOf GridEX.DataSource Is IEnumerable Then
            btnMoreFields.Enabled = False
            ShowFetching(True)
            pbLoad.Value = 0
            Me.Refresh()

            Dim allItems = DirectCast(GridEX.DataSource, IEnumerable).OfType(Of Object)().ToArray

            bgRefetchWorker.RunWorkerAsync(allItems)

        End If

    End Sub

#End Region

#Region "Progress UI"

#End Region

#Region "JanusFilterEditor"

    ''' <summary>
    ''' Returns the bound DataRow objects of the selected rows; silent is not used here.
    ''' </summary>
    Public Overridable Function GetSelectedObjects(ByVal silent As Boolean) As Object() Implements IDragDropObjectsProvider.GetSelectedObjects
        Return (From i In GridEX.SelectedItems.OfType(Of GridEXSelectedItem)() Select i.GetRow().DataRow).ToArray
    End Function


    Public Overridable ReadOnly Property ObjectType() As ObjectType Implements IDragDropObjectsProvider.ObjectType
        Get
            Return ObjectType.None
        End Get
    End Property


    ''' <summary>
    ''' Only Types1 and Types2 restrict operators, and Nothing means no restriction. The first
    ''' entry, BeginsWith, is the fallback that UpdateCondition applies.
    ''' </summary>
    Protected Overridable Function GetAvailableFilterConditions(ByVal columnName As String) As Janus.Data.ConditionOperator()

        If columnName = "Types1" OrElse columnName = "Types2" Then
            Return New Janus.Data.ConditionOperator() {
                Janus.Data.ConditionOperator.BeginsWith,
                Janus.Data.ConditionOperator.NotEqual,
                Janus.Data.ConditionOperator.Equal,
                Janus.Data.ConditionOperator.EndsWith,
                Janus.Data.ConditionOperator.IsEmpty,
                Janus.Data.ConditionOperator.NotIsEmpty,
                Janus.Data.ConditionOperator.IsNull,
                Janus.Data.ConditionOperator.NotIsNull}
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Walks the condition tree recursively and replaces any operator its field does not allow with
    ''' the first allowed one. For example, Contains on Types1 becomes BeginsWith. Any replacement
    ''' sets anyChange through ByRef.
    ''' </summary>
    Private Sub UpdateCondition(ByVal c As IJanusCondition, ByRef anyChange As Boolean)
        If c Is Nothing Then Return


        If Not c.Field Is Nothing Then
            Dim ac = GetAvailableFilterConditions(c.Field.Key)
            If ac IsNot Nothing AndAlso Not ac.Contains(c.ConditionOperator) Then
                c.ConditionOperator = ac.First
                anyChange = True
            End If
        End If

        If Not c.Conditions Is Nothing Then
            For Each c1 As IJanusCondition In c.Conditions
                UpdateCondition(c1, anyChange)
            Next
        End If

    End Sub

    ''' <summary>
    ''' A filter counts as applied only when a condition exists and is enabled.
    ''' </summary>
    Private ReadOnly Property IsFilterApplied() As Boolean
        Get
            Dim c = FilterEditor1.FilterCondition
            If c Is Nothing OrElse Not c.Enabled Then
                Return False
            End If
            Return True
        End Get
    End Property

    Public Overrides Function ComposeCustomModuleCaption(ByVal moduleCaption As String) As String
        If IsFilterApplied Then Return moduleCaption & " (filter applied)"
        Return Nothing
    End Function

    ''' <summary>
    ''' Updates the caption, then builds operator flags from the root condition's field only. If the
    ''' field has no restriction, opF stays None. If the flags or any nested operator changed, the
    ''' condition is reassigned and the filter reloaded. Settings are saved on every change.
    ''' </summary>
    Private Sub FilterEditor1_FilterConditionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles FilterEditor1.FilterConditionChanged
        Dim doChanges As Boolean = True
        If doChanges Then
            WellaBexApp.MainForm.UpdateContentCaption()


            Dim cnd = FilterEditor1.FilterCondition
            Dim opF As Janus.Windows.FilterEditor.AvailableConditionOperators = AvailableConditionOperators.None
            If Not cnd Is Nothing AndAlso Not cnd.Field Is Nothing Then
                Dim av = GetAvailableFilterConditions(cnd.Field.Key)
                If av IsNot Nothing Then
                    For Each j In av
                        Select Case j
                            Case Janus.Data.ConditionOperator.Between
                                opF = opF Or AvailableConditionOperators.Between
                            Case Janus.Data.ConditionOperator.Contains
                                opF = opF Or AvailableConditionOperators.Contains
                            Case Janus.Data.ConditionOperator.BeginsWith
                                opF = opF Or AvailableConditionOperators.BeginsWith
                            Case Janus.Data.ConditionOperator.NotBetween
                                opF = opF Or AvailableConditionOperators.NotBetween
                            Case Janus.Data.ConditionOperator.Equal
                                opF = opF Or AvailableConditionOperators.Equal
                            Case Janus.Data.ConditionOperator.GreaterThan
                                opF = opF Or AvailableConditionOperators.GreaterThan
                            Case Janus.Data.ConditionOperator.LessThan
                                opF = opF Or AvailableConditionOperators.LessThan
                            ' There is no separate In flag; In enables Equal, and NotIn below
                            ' enables NotEqual.
                            Case Janus.Data.ConditionOperator.In
                                opF = opF Or AvailableConditionOperators.Equal
                            Case Janus.Data.ConditionOperator.IsNull
                                opF = opF Or AvailableConditionOperators.IsNull
                            Case Janus.Data.ConditionOperator.IsEmpty
                                opF = opF Or AvailableConditionOperators.IsEmpty
                            Case Janus.Data.ConditionOperator.GreaterThanOrEqualTo
                                opF = opF Or AvailableConditionOperators.GreaterThanOrEqualTo
                            Case Janus.Data.ConditionOperator.LessThanOrEqualTo
                                opF = opF Or AvailableConditionOperators.LessThanOrEqualTo
                            Case Janus.Data.ConditionOperator.NotContains
                                opF = opF Or AvailableConditionOperators.NotContains
                            Case Janus.Data.ConditionOperator.EndsWith
                                opF = opF Or AvailableConditionOperators.EndsWith
                            Case Janus.Data.ConditionOperator.NotEqual
                                opF = opF Or AvailableConditionOperators.NotEqual
                            Case Janus.Data.ConditionOperator.NotIn
                                opF = opF Or AvailableConditionOperators.NotEqual
                            Case Janus.Data.ConditionOperator.NotIsNull
                                opF = opF Or AvailableConditionOperators.NotIsNull
                            Case Janus.Data.ConditionOperator.NotIsEmpty
                                opF = opF Or AvailableConditionOperators.NotIsEmpty
                        End Select
                    Next

                End If
            End If

            Dim anyChange As Boolean = False
            If FilterEditor1.AvailableConditionOperators <> opF Then
                FilterEditor1.AvailableConditionOperators = opF
                anyChange = True
            End If
            UpdateCondition(cnd, anyChange)
            If anyChange Then
                FilterEditor1.FilterCondition = cnd
                ReloadFilter()
            End If
            SaveSettings()
        End If

    End Sub

#End Region

#Region "GridEX layout"

    ''' <summary>
    ''' Hiding or showing a column saves settings unless the view is initializing.
    ''' </summary>
    Private Sub GridEX_ColumnVisibleChanged(ByVal sender As Object, ByVal e As ColumnActionEventArgs) Handles GridEX.ColumnVisibleChanged
        SaveSettingsOnUiChange()
    End Sub

    Private Sub GridEX_ColumnMoved(ByVal sender As Object, ByVal e As ColumnActionEventArgs) Handles GridEX.ColumnMoved
        SaveSettingsOnUiChange()
    End Sub

    ''' <summary>
    ''' Returns a scope meant for a Using block. DoInitUi(False) runs on entry and DoInitUi(True) on
    ''' dispose, so saves triggered by the UI are skipped inside it.
    ''' </summary>
    Protected Function EnterInitUi() As IDisposable
        Return GCF.ControlFlow.AsDisposable(AddressOf DoInitUi)
    End Function

    ''' <summary>
    ''' The EnterInitUi scope: entered with done False, left with done True. While it lasts, UI changes to the
    ''' grid do not save the settings.
    ''' </summary>
    Private Sub DoInitUi(ByVal done As Boolean)
        _isInitializing = Not done
    End Sub

    ''' <summary>
    ''' Exceptions from SaveSettings(True) are caught here, so the grid event that triggered the
    ''' save completes regardless.
    ''' </summary>
    Private Sub SaveSettingsOnUiChange()
        If DesignMode OrElse _isInitializing Then Return
        Try
            SaveSettings(True)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Changing the sort saves settings in the same way as column moves.
    ''' </summary>
    Private Sub GridEX_SortKeysChanged(ByVal sender As Object, ByVal e As EventArgs) Handles GridEX.SortKeysChanged
        SaveSettingsOnUiChange()
    End Sub

    Private Sub GridEX_FilterApplied(ByVal sender As Object, ByVal e As EventArgs) Handles GridEX.FilterApplied
    End Sub


#End Region

#Region "Search bar - IEmbeddableSearchGrid"

    Private Sub FilterEditor1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles FilterEditor1.Validated

    End Sub

    Private Sub FilterEditor1_FetchFieldValues(ByVal sender As Object, ByVal e As Janus.Windows.FilterEditor.FetchFieldValuesEventArgs) Handles FilterEditor1.FetchFieldValues

    End Sub

    ''' <summary>
    ''' The base grid does nothing on search; derived views override it.
    ''' </summary>
    Public Overridable Sub Search(ByVal text As String, ByVal requireEmail As Boolean) Implements IEmbeddableSearchGrid.Search

    End Sub

#End Region

    Private Sub GridEX_Layout(sender As Object, e As LayoutEventArgs) Handles GridEX.Layout
    End Sub
End Class
