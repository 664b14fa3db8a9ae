Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData
Imports WellaBex.BusinessLayer.Services

Partial Public Class GridEXView
    Inherits ContentViewControl

#Region "Designer"

    Protected WithEvents FilterEditor1 As Janus.Windows.FilterEditor.FilterEditor

#End Region


    ''' <summary>
    ''' Creates the audit date coilumns "Creation Date" and "Last Edit"
    ''' </summary>
    Protected Overridable Sub CreateAuditColumns()
        CreateAuditDateColumn("CreationLocal", "Creation Date")
        CreateAuditDateColumn("LastModifiedLocal", "Last Edit")
    End Sub

    ''' <summary>
    ''' Creates columns for AuditDateData
    ''' </summary>
    Private Sub CreateAuditDateColumn(ByVal fieldName As String, ByVal caption As String)
        Dim colCreation As Janus.Windows.GridEX.GridEXColumn = CreateDynColumn(fieldName, caption)

        ' "d" gives the short date pattern of the current culture via IFormattable.
        colCreation.FormatMode = Janus.Windows.GridEX.FormatMode.UseIFormattable
        colCreation.FormatString = "d"
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
    End Sub

    Protected Sub BindGridColumn(ByVal key As String, ByVal typeID As ObjectTypeID)
        BindGridColumn(Of NamedObject)(key, GlobalCache.Instance.GetNamedObjects(typeID))
    End Sub

    Protected Sub BindGridColumn(Of T As IHasId)(ByVal key As String, ByVal values As IEnumerable(Of T))
        Dim column As Janus.Windows.GridEX.GridEXColumn = GridEX.RootTable.Columns(key)
        BindGridColumn(Of T)(column, values)
    End Sub

    ''' <summary>
    ''' Binds the valueslist to the column
    ''' </summary>
    Protected Shared Sub BindGridColumn(ByVal c As Janus.Windows.GridEX.GridEXColumn, ByVal typeID As ObjectTypeID)
        BindGridColumn(Of NamedObject)(c, GlobalCache.Instance.GetNamedObjects(typeID))
    End Sub

    ''' <summary>
    ''' Binds the valueslist to the column
    ''' </summary>
    Protected Shared Sub BindGridColumn(Of T As IHasId)(ByVal c As Janus.Windows.GridEX.GridEXColumn, ByVal values As IEnumerable(Of T))
        ' A Nothing column is ignored, so binding by a key that has no column does nothing.
        If c IsNot Nothing Then
            ' The drop-down is removed so the value list drives editing.
            c.DropDown = Nothing
            ' The value list is created on first bind and cleared on a rebind, so entries are
            ' not duplicated.
            If c.ValueList Is Nothing Then
                c.EditType = Janus.Windows.GridEX.EditType.DropDownList
                c.HasValueList = True
            Else
                c.ValueList.Clear()
            End If

            c.MultipleValues = False
            ' The Guid.Empty entry with empty text comes first, so an unset id shows as blank.
            ' Ids are expected to be Guids.
            c.ValueList.Add(Guid.Empty, "")

            ' Entries are ordered by their display text.
            For Each en In values.OrderBy(Function(item) item.ToString())
                c.ValueList.Add(en.Id, en.ToString())
            Next

        End If
    End Sub

    ''' <summary>
    ''' Binds the valueslist to the column
    ''' </summary>
    Protected Shared Sub BindGridColumn(ByVal col As Janus.Windows.GridEX.GridEXColumn, ByVal namedObjectTypeID As ObjectTypeID, ByVal addEmpty As Boolean)
        BindGridColumn(Of NamedObject)(col, GlobalCache.Instance.GetNamedObjects(namedObjectTypeID))
        ' The Guid.Empty entry is always the first one in the value list.
        If Not addEmpty AndAlso col IsNot Nothing AndAlso col.ValueList IsNot Nothing AndAlso col.ValueList.Count > 0 Then
            col.ValueList.RemoveAt(0)
        End If
    End Sub

    ''' <summary>
    ''' Finds an existing column or creates a new one in the grid for the given key
    ''' </summary>
    ''' <param name="key">The unique key of the column and also the internal column name</param>
    ''' <param name="defVisible">The default status of the columnif the user has not personalized
    ''' anything. Once the user shows or hides a column, the setting will be remembered</param>
    Protected Function CreateDynColumn(ByVal key As String, Optional ByVal defVisible As Boolean = False) As Janus.Windows.GridEX.GridEXColumn
        Return CreateDynColumn(key, key, defVisible)
    End Function

    ''' <summary>
    ''' Removes an existing  column  in the grid
    ''' </summary>
    ''' <param name="key">The unique key of the column and also the internal column name</param>
    Protected Sub RemoveDynColumn(ByVal key As String)
        ' Does nothing when the key is absent.
        If GridEX.RootTable.Columns.Contains(key) Then
            GridEX.RootTable.Columns.Remove(key)
        End If

    End Sub

    ''' <summary>
    ''' Finds an existing column or creates a new one in the grid for the given key
    ''' </summary>
    ''' <param name="key">The unique key of the column and also the internal column name</param>
    ''' <param name="caption">The caption for the column</param>
    ''' <param name="defVisible">The default status of the columnif the user has not personalized
    ''' anything. Once the user shows or hides a column, the setting will be remembered</param>
    Protected Function CreateDynColumn(ByVal key As String, ByVal caption As String, Optional ByVal defVisible As Boolean = False) As Janus.Windows.GridEX.GridEXColumn
        Return CreateDynColumn(key, key, caption, defVisible)
    End Function

    Protected Shared Sub HideColumn(ByVal c As Janus.Windows.GridEX.GridEXColumn, ByVal unbindColumn As Boolean)
        ' The column is also removed from the field chooser, so the user cannot show it again.
        c.Visible = False
        c.ShowRowSelector = False
        c.ShowInFieldChooser = False
        c.Selectable = False
        If unbindColumn Then c.BoundMode = Janus.Windows.GridEX.ColumnBoundMode.Unbound
    End Sub

    Protected Function HideColumn(ByVal key As String, Optional ByVal unbindColumn As Boolean = True) As Boolean
        Dim columns As Janus.Windows.GridEX.GridEXColumnCollection = Me.GridEX.RootTable.Columns
        Dim c As Janus.Windows.GridEX.GridEXColumn = columns(key)
        ' Returns False when no column has this key.
        If c IsNot Nothing Then
            HideColumn(c, unbindColumn)
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Finds an existing column or creates a new one in the grid for the given key
    ''' </summary>
    ''' <param name="key">The unique key of the column and also the internal column name</param>
    ''' <param name="caption">The caption for the column</param>
    ''' <param name="defVisible">The default status of the columnif the user has not personalized
    ''' anything. Once the user shows or hides a column, the setting will be remembered</param>
    Protected Function CreateDynColumn(ByVal key As String, ByVal dataMember As String, ByVal caption As String, Optional ByVal defVisible As Boolean = False) As Janus.Windows.GridEX.GridEXColumn
        Dim columns As Janus.Windows.GridEX.GridEXColumnCollection = Me.GridEX.RootTable.Columns
        Dim c As Janus.Windows.GridEX.GridEXColumn = columns(key)

        ' The fallback matches the key against each column's DataMember, ignoring case, and
        ' takes the first match.
        If c Is Nothing Then
            ' First try finding it based on data member
            ' This is a the most dirty work-around thinkable
            ' I want to deprecate the DataMember property
            For Each iteratedColumn As Janus.Windows.GridEX.GridEXColumn In columns
                If String.Equals(iteratedColumn.DataMember, key, StringComparison.OrdinalIgnoreCase) Then
                    c = iteratedColumn
                    Exit For
                End If
            Next
        End If


        If c Is Nothing Then
            c = New Janus.Windows.GridEX.GridEXColumn
            c.DataMember = dataMember
            c.Key = key
            ' With no caption the grid's default caption is used.
            If String.IsNullOrEmpty(caption) = False Then
                c.Caption = caption
            End If
            ' Visibility and selectability are set only for new columns, so an existing column
            ' keeps the user's shown or hidden state.
            c.Visible = defVisible
            c.Selectable = True
            c.ShowInFieldChooser = True
            columns.Add(c)
        Else
            ' An existing column always gets the new DataMember. Its caption is kept when
            ' caption is null or empty.
            c.DataMember = dataMember
            If String.IsNullOrEmpty(caption) = False Then
                c.Caption = caption
            End If
        End If

        Return c
    End Function

    Private Shared Sub CollectConditions(ByVal filterConditions As Janus.Data.IJanusConditionCollection, ByVal allColumns As List(Of Janus.Windows.GridEX.GridEXColumn))
        For i As Integer = 0 To filterConditions.Count - 1
            Dim cond As Janus.Data.IJanusCondition = filterConditions(i)
            If cond IsNot Nothing Then
                Dim janCol As Janus.Data.IJanusField = cond.Field

                If janCol IsNot Nothing Then
                    ' Every condition field must be a GridEXColumn, or DirectCast throws.
                    Dim gridCol As Janus.Windows.GridEX.GridEXColumn = DirectCast(janCol, Janus.Windows.GridEX.GridEXColumn)

                    ' A column used in several conditions is listed once.
                    If allColumns.Contains(gridCol) = False Then
                        allColumns.Add(gridCol)
                    End If
                End If

                ' Check for nested criteria
                If cond.Conditions IsNot Nothing Then
                    CollectConditions(cond.Conditions, allColumns)
                End If
            End If
        Next

    End Sub

    Protected Property LoadFieldTypes() As FieldType()
        Get
            Return _loadFields
        End Get
        Set(ByVal value As FieldType())
            _loadFields = value
            Dim needReload As Boolean = False
            Dim allowedColumns As List(Of Janus.Windows.GridEX.GridEXColumn) = New List(Of Janus.Windows.GridEX.GridEXColumn)

            If FilterEditor1.FilterCondition IsNot Nothing Then
                Dim filterColumn As Janus.Windows.GridEX.GridEXColumn
                filterColumn = DirectCast(FilterEditor1.FilterCondition.Field, Janus.Windows.GridEX.GridEXColumn)

                ' The root condition's field is collected before its nested conditions, so a
                ' single-condition filter is also covered.
                If filterColumn IsNot Nothing Then
                    allowedColumns.Add(filterColumn)
                End If
                If FilterEditor1.FilterCondition.Conditions IsNot Nothing Then
                    CollectConditions(FilterEditor1.FilterCondition.Conditions, allowedColumns)
                End If
            End If

            ' An empty list becomes Nothing so the clear-filter check below is skipped when no
            ' filter is active.
            If allowedColumns.Count = 0 Then allowedColumns = Nothing

            For Each dc As Janus.Windows.GridEX.GridEXColumn In GridEX.RootTable.Columns
                If dc.BoundMode = Janus.Windows.GridEX.ColumnBoundMode.Bound Then

                    Dim columnFieldType As FieldType = GetFieldType(dc)

                    ' These groups are always filterable regardless of the loaded groups.
                    If columnFieldType <> FieldType.CoreField AndAlso _
                       columnFieldType <> FieldType.Unknown AndAlso _
                       columnFieldType <> FieldType.DetailField AndAlso _
                       columnFieldType <> FieldType.TypeField Then

                        ' A missing group list disables every optional column, and so does a
                        ' group not in the list. Core, detail, type and untagged columns are
                        ' left alone by this loop.
                        If value Is Nothing OrElse Array.Exists(Of FieldType)(value, Function(item) item = columnFieldType) = False Then
                            ' needReload is set only when the filter mode actually changes, so
                            ' reassigning the same groups does not reload the filter.
                            If dc.FilterEditType <> Janus.Windows.GridEX.FilterEditType.NotAvailable Then needReload = True
                            dc.FilterEditType = Janus.Windows.GridEX.FilterEditType.NotAvailable
                            dc.AllowGroup = False
                            dc.AllowSort = False
                            dc.SortIndicator = Janus.Windows.GridEX.SortIndicator.None
                            ' A column that was just made unfilterable but is used in the
                            ' active filter clears the whole filter, not just that condition.
                            If allowedColumns IsNot Nothing AndAlso allowedColumns.Contains(dc) Then
                                FilterEditor1.FilterCondition = Nothing
                                GridEX.RemoveFilters()
                                ' Setting the list to Nothing means the filter is cleared at
                                ' most once per assignment.
                                allowedColumns = Nothing
                                needReload = True
                            End If
                        Else
                            ' Same rule for enabling: no reload if the column was already
                            ' Optimized.
                            If dc.FilterEditType <> Janus.Windows.GridEX.FilterEditType.Optimized Then needReload = True
                            dc.FilterEditType = Janus.Windows.GridEX.FilterEditType.Optimized
                            dc.AllowGroup = True
                            dc.AllowSort = True
                        End If
                    End If
                End If
            Next

            If needReload = True Then
                ReloadFilter()
            End If
        End Set

    End Property

    ''' <summary>
    ''' Support for cross-selecting records in the grid and dragging them to a calendar or project
    ''' </summary>
    Private Sub GridEX_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX.KeyDown
        ' Only plain Ctrl+A, with no Shift or Alt. It always selects all rows and never
        ' toggles.
        If e.Shift = False AndAlso e.Control = True AndAlso _
           e.Alt = False AndAlso e.KeyCode = Keys.A Then
            ToggleSelectAllRows(True)
        End If
    End Sub

    Private Sub GridEX_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridEX.MouseClick
        Dim dc As Janus.Windows.GridEX.GridEXColumn = GridEX.ColumnFromPoint(e.X, e.Y)

        ' A click in the first column below the last row, where no row position exists,
        ' toggles select-all.
        If dc IsNot Nothing AndAlso dc.Index = 0 Then
            Dim rowPos As Integer = GridEX.RowPositionFromPoint(e.X, e.Y)
            Dim onEmpty As Boolean = rowPos < 0

            If onEmpty Then
                ToggleSelectAllRows(Nothing)
            End If
        End If
    End Sub

    Private Sub ToggleSelectAllRows(ByVal doSelect As Boolean?)
        ' Layout is suspended while many rows change selection.
        GridEX.SuspendLayout()
        Dim rows() As Janus.Windows.GridEX.GridEXRow = GridEX.GetRows()

        ' With doSelect Nothing this toggles. For example, with 5 rows and 5 selected
        ' everything is cleared, but with 5 rows and 3 selected all 5 are selected.
        Dim selectAllRows As Boolean = doSelect.GetValueOrDefault(rows.Length <> GridEX.SelectedItems.Count)

        ' Clearing first means a partial selection is replaced rather than added to.
        GridEX.SelectedItems.Clear()
        If selectAllRows = True Then
            For Each rowObj As Janus.Windows.GridEX.GridEXRow In GridEX.GetRows()
                GridEX.SelectedItems.Add(rowObj.Position)
            Next
        End If
        GridEX.ResumeLayout()
    End Sub

    Private Sub GridEX_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridEX.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            ' A drag is armed only when rows are already selected, and never for report
            ' objects.
            If GridEX.SelectedItems.Count > 0 AndAlso ObjectType <> WellaBex.BusinessLayer.ObjectType.Report Then
                lastPoint = e.Location
            End If
        End If

    End Sub

    Private Sub GridEX_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridEX.MouseMove
        ' Point.Empty means no drag is armed, so a press exactly at (0,0) arms nothing.
        If lastPoint <> Point.Empty Then
            If e.Button = System.Windows.Forms.MouseButtons.Left Then
                If GridEX.SelectedItems.Count > 0 Then
                    Dim delta As Point = e.Location
                    delta.Offset(0 - lastPoint.X, 0 - lastPoint.Y)

                    ' The squared distance is compared, so no square root is needed. A move of
                    ' (3,1) gives 9+1=10 and starts the drag, while (2,2) gives 8 and does
                    ' not.
                    If delta.X * delta.X + delta.Y * delta.Y >= 10 Then
                        ' The drag starts only if the pointer is over a visible cell, not over
                        ' headers or empty space.
                        For row As Integer = GridEX.FirstRow To GridEX.LastVisibleRow(True)
                            For col As Integer = 0 To GridEX.RootTable.Columns.Count - 1
                                Dim cellBounds As Rectangle = GridEX.GetCellBounds(row, col)
                                If cellBounds.Contains(e.Location) Then

                                    Dim dragData As New DataObject()
                                    ' The drop target receives this view itself under this
                                    ' format name, not a copy of the rows.
                                    dragData.SetData("WellaBex.IDragDropObjectsProvider", Me)
                                    GridEX.DoDragDrop(dragData, DragDropEffects.Link)

                                    ' Return after DoDragDrop so that one mouse move starts at
                                    ' most one drag.
                                    Return
                                End If
                            Next
                        Next
                    End If
                End If
            End If
        End If

    End Sub

    Friend Shared Function GetFieldType(ByVal dc As Janus.Windows.GridEX.GridEXColumn) As FieldType

        ' Only an exact string tag maps to a field group. Any other tag, or no tag, gives
        ' Unknown.
        If TypeOf dc.Tag Is String Then
            Dim tagValue As String = DirectCast(dc.Tag, String)

            If tagValue = FIELDTYPE_DETAIL Then
                Return FieldType.DetailField
            ElseIf tagValue = FIELDTYPE_CORE Then
                Return FieldType.CoreField
            ElseIf tagValue = FIELDTYPE_TYPE Then
                Return FieldType.TypeField
            End If
        End If

        Return FieldType.Unknown
    End Function

    Protected Overridable ReadOnly Property LoadInvisibleFields() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides Sub OnDataProviderChanged()
        ' The grid's AllowDelete setting is captured once, on the first call. Later calls
        ' overwrite GridEX.AllowDelete, so reading it again would lose that setting.
        If allowDelete Is Nothing Then
            allowDelete = (GridEX.AllowDelete = Janus.Windows.GridEX.InheritableBoolean.True)
        End If

        ' Deleting needs both that captured setting and DeleteSupported.
        If allowDelete.GetValueOrDefault AndAlso DeleteSupported Then
            GridEX.AllowDelete = Janus.Windows.GridEX.InheritableBoolean.True
        Else
            GridEX.AllowDelete = Janus.Windows.GridEX.InheritableBoolean.False
        End If

        UpdateDetails(False)

        ' Group edit needs Administrator access to the module and the group-edit action
        ' permission.
        SetEnabled(cmdGroupEdit, GetUiEnabled(WellaBexApp.HasAccessToModule(ObjectTypeID, AccessPermissionLevels.Edit) AndAlso Settings.HasAccessToAction(PermittedAction.PERMISSION_MODULE_ACTION_ARG_GROUPEDIT)))


        Dim excelReportVisible As Janus.Windows.UI.InheritableBoolean = GetUiEnabled(PermittedAction.PERMISSION_MODULE_ACTION_ARG_EXCELREPORT)

        ' The separator follows the report command so it never shows alone.
        SetVisible(cmdReport, excelReportVisible)
        SetVisible(ReportSeparator, excelReportVisible)

        ApplyDataSource(False)
    End Sub

    Protected ReadOnly Property BindingDataSourceContext() As System.Windows.Forms.BindingManagerBase
        Get
            Return BindingContext.Item(DataSource)
        End Get
    End Property

    ''' <summary>
    ''' Determines if the object can be applied a Databource from
    ''' </summary>
    Protected Overrides Function IsValidDataSource(ByVal obj As Object) As Boolean
        ' Only IDataSource objects are accepted.
        Return TypeOf obj Is IDataSource
    End Function

    Protected Overridable Function TransformDataSource(ByVal originalSource As Object, ByVal defaultSort As Boolean) As IDataSource
        ' By default the source is passed through unchanged and defaultSort is ignored.
        Return originalSource
    End Function

    ''' <summary>
    ''' Returns information to position as close as possible to the curremt record
    ''' in the view
    ''' </summary>
    Private Function GetGridPosition() As GridPosition
        Dim currentGroupRow As Janus.Windows.GridEX.GridEXRow = GridEX.CurrentRow
        Dim position As GridPosition = New GridPosition
        If currentGroupRow Is Nothing Then
            position.Idx = 0
        Else
            ' The row index is kept even when the row has no id, so positioning can fall back
            ' to it.
            position.Idx = currentGroupRow.RowIndex

            Dim dataRow As Object = currentGroupRow.DataRow

            ' The ID is set only for IHasId data rows and otherwise stays at its default.
            If dataRow IsNot Nothing AndAlso TypeOf dataRow Is IHasId Then
                position.ID = DirectCast(dataRow, IHasId).Id
            End If
        End If
        Return position
    End Function


    ''' <summary>
    '''  Initializing has just finished.
    ''' </summary>
    Protected Overrides Sub OnInitializingChanged()

        If Not IsInitializing Then

            ' A data source applied during initialization is applied here. Its pending screen
            ' refresh is then dropped.
            If _needApplyDataSourceW.HasValue Then
                ApplyDataSource(_needApplyDataSourceW.Value)
                _needApplyDataSourceW = Nothing
                _needScreenRefresh = False
            End If


            ' A refresh requested while initializing runs once, after initialization.
            If _needScreenRefresh Then
                GridEX.Refresh()
                _needScreenRefresh = False
            End If
        End If
    End Sub


End Class
