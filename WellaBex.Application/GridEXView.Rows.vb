' Loads, edits and filters the rows of a Janus GridEX grid that lists business objects, and sets
' up its toolbar commands and colours. Each GridEX LoadingRow event goes to LoadRow, which fills
' the row's bound cells from extended fields or from public properties found by reflection, and
' caches the property lookups. Edit opens a modal DataForm on the current item. While that form is
' open, currentForm lets row loading skip rows the form asks to skip. After OK, Edit saves the
' changes, refetches the grid, reloads the filter and restores the scroll position and sort.
' Filter drop-downs are built from the field tied to a column, and the shared ToSql helpers format
' values as SQL literals.
Imports Janus.Windows.GridEX
Imports WellaBex.BusinessLayer
Imports Janus.Windows.UI.Dock
Imports WellaBex.Wcf.Interface
Imports System.Linq
Imports System.Reflection
Imports WellaBex.CommonData
Imports WellaBex.BusinessLayer.SortedExtensions

Partial Public Class GridEXView
    Inherits ContentViewControl
    Implements IDragDropObjectsProvider, IEmbeddableSearchGrid

  Dim _gotoFirst As Boolean = True
  Dim _selected As Integer = 0

#Region " Standard commands "

  ''' <summary>
  ''' The group-by box command only works in table view, so outside it the command is disabled and
  ''' unchecked. The field chooser is disabled outside table view and also when the root table
  ''' arranges cells in column sets.
  ''' </summary>
  Protected Sub EnableCommands()
    ' enable buttons, according to the currently shown grid layout

    ' View
    '' toggle default view
    If GridEX.View = View.TableView Then
      cmdGroupByBox.IsChecked = GridEX.GroupByBoxVisible
      cmdGroupByBox.IsEnabled = True
    Else
      cmdGroupByBox.IsEnabled = False
      cmdGroupByBox.IsChecked = False
    End If

    If GridEX.View <> View.TableView Or GridEX.RootTable.CellLayoutMode = CellLayoutMode.UseColumnSets Then
      cmdFieldChooser.IsEnabled = False
    Else
      cmdFieldChooser.IsEnabled = True

    End If

  End Sub

#End Region

#Region " Constructors and update layout settings "

  Public Sub New()

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.

  End Sub

  ''' <summary>
  ''' Each saved entry maps a layout key to layout XML. The existing layout with that key is removed
  ''' and replaced by a new one parsed from the XML. OnFolderViewChanged then runs once so the view
  ''' picks up the restored layouts.
  ''' </summary>
  Sub RestoreOriginalLayoutSettings()


    Dim kvp As KeyValuePair(Of String, String)
    For Each kvp In originalLayoutSettings
      GridEX.Layouts.Remove(GridEX.Layouts(kvp.Key))
      GridEX.Layouts.Add(GridEXLayout.FromXMLString(kvp.Value))
    Next

    OnFolderViewChanged()
  End Sub

  ''' <summary>
  ''' Gives the filter panel the same background as the group-by box. It runs on load, on system
  ''' colour changes and on colour scheme changes, so the two areas keep matching.
  ''' </summary>
  Private Sub UpdateFilterEditorBackColor()

    FilterEditor1.BackColor = GridEX.GroupByBoxFormatStyle.BackColor
    pnlFilter.BackColor = GridEX.GroupByBoxFormatStyle.BackColor

  End Sub

  ''' <summary>
  ''' Removes the ColorSchemeChanged handler that Load attached. Otherwise the style manager would
  ''' keep a reference to this disposed control and keep calling into it.
  ''' </summary>
  Private Sub GridEXView_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
    Dim vsm As Janus.Windows.Common.VisualStyleManager = FilterEditor1.VisualStyleManager
    If Not vsm Is Nothing Then
      RemoveHandler vsm.ColorSchemeChanged, AddressOf VisualStyleManager_ColorSchemeChanged
    End If
  End Sub

  Private Sub GridEXView_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
    GridEX.Refresh()
  End Sub

  Private Sub GridEXView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    AddHandler FilterEditor1.VisualStyleManager.ColorSchemeChanged, AddressOf Me.VisualStyleManager_ColorSchemeChanged

    UpdateFilterEditorBackColor()

    ' Only the accounts and contacts unbound views show the View Selected command. Subscribe and
    ' Unsubscribe are hidden on every view except the accounts one.
    If Not TypeOf Me Is AccountsUnboundGridEXView AndAlso Not TypeOf Me Is ContactsUnboundGridEXView Then
      cmdViewSelected.Visible = Janus.Windows.UI.InheritableBoolean.False
    Else
      cmdViewSelected.Visible = Janus.Windows.UI.InheritableBoolean.True
    End If

    If Not TypeOf Me Is AccountsUnboundGridEXView Then
      cmdViewAccounts.Visible = Janus.Windows.UI.InheritableBoolean.True
      cmdSubscribe.Visible = Janus.Windows.UI.InheritableBoolean.False
      cmdUnsubscribe.Visible = Janus.Windows.UI.InheritableBoolean.False
    Else
      cmdViewAccounts.Visible = Janus.Windows.UI.InheritableBoolean.False
    End If

    If Not TypeOf Me Is ContactsUnboundGridEXView Then
      cmdViewContacts.Visible = Janus.Windows.UI.InheritableBoolean.True
    Else
      cmdViewContacts.Visible = Janus.Windows.UI.InheritableBoolean.False
    End If

  End Sub

  Private Sub GridEXView_SystemColorsChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SystemColorsChanged
    UpdateFilterEditorBackColor()
  End Sub

  Private Sub VisualStyleManager_ColorSchemeChanged(ByVal sender As Object, ByVal e As Janus.Windows.Common.ColorSchemeChangedEventArgs)
    UpdateFilterEditorBackColor()
  End Sub

#End Region

#Region " Content "

  Protected Overridable Sub RefetchGridAfterEdit()
    GridEX.Refetch()
  End Sub


#End Region

#Region " Sql Formatting "
  ''' <summary>
  ''' A Guid equal to its default value is written as SQL null. Any other Guid is quoted, for
  ''' example '…' around its standard text form.
  ''' </summary>
  Public Shared Function ToSql(ByVal id As Guid) As String
    If id = Nothing Then
      Return "null"
    Else
      Return String.Format("'{0}'", id)
    End If
  End Function

  ''' <summary>
  ''' Both null and empty strings become SQL null. Embedded quotes are doubled, so O'Brien becomes
  ''' 'O''Brien'.
  ''' </summary>
  Public Shared Function ToSql(ByVal s As String) As String
    If String.IsNullOrEmpty(s) Then
      Return "null"
    Else
      Return "'" + s.Replace("'", "''") + "'"
    End If
  End Function

  ''' <summary>
  ''' Uses a fixed, culture-independent year-month-day hour:minute:second pattern with zero padding,
  ''' so 9:05:03 is written as 09:05:03. Milliseconds are dropped.
  ''' </summary>
  Public Shared Function ToSql(ByVal d As DateTime) As String
    Return String.Format("'{0:0000}-{1:00}-{2:00} {3:00}:{4:00}:{5:00}'", d.Year, d.Month, d.Day, d.Hour, d.Minute, d.Second)
  End Function

  ''' <summary>
  ''' VB's Str always uses a period as the decimal separator and puts a leading space in front of
  ''' non-negative numbers, so 5.5 becomes " 5.5".
  ''' </summary>
  Public Shared Function ToSql(ByVal d As Decimal) As String
    Return Str(d)
  End Function


#End Region

#Region "Embedded search support"

  ''' <summary>
  ''' A view is in embedded-search mode exactly when a select callback has been stored by
  ''' EnterSelectMode.
  ''' </summary>
  Protected ReadOnly Property IsEmbeddedSearch() As Boolean
    Get
      Return _selectModeCallback IsNot Nothing
    End Get
  End Property

  ''' <summary>
  ''' Shows the filter editor and hides the top rebar so the grid works as a search picker. Only the
  ''' select callback is stored.
  ''' </summary>
  Public Sub EnterSelectMode(ByVal callbackSearchSelect As System.Action(Of Object), ByVal callbackSearchStarted As System.Action, ByVal callbackSearchFinished As System.Action) Implements IEmbeddableSearchGrid.EnterSelectMode
    _selectModeCallback = callbackSearchSelect
    FilterEditor1.Visible = True
    TopRebar1.Visible = False
  End Sub

  Protected Sub OnEmbeddedSearchSelect()
    OnEmbeddedSearchSelect(CurrentItem)
  End Sub
  ''' <summary>
  ''' A null object, such as when no row is current, is ignored, so the callback never receives
  ''' Nothing.
  ''' </summary>
  Protected Sub OnEmbeddedSearchSelect(ByVal obj As Object)
    If obj IsNot Nothing Then _selectModeCallback(obj)
  End Sub

#End Region
  ''' <summary>
  ''' Edit the selected item
  ''' </summary>
  ''' <returns>True - edit was processed sucessfully; False - an error occured or record was skipped</returns>
  ''' <remarks></remarks>
  Public Overrides Function Edit() As Boolean

    ' In embedded search, editing means picking: the current item goes back to the caller, no form
    ' is opened, and the result is False.
    If IsEmbeddedSearch Then
      OnEmbeddedSearchSelect()
      Return False
    End If

    If Not WellaBexApp.HasAccessToModule(ObjectTypeID, AccessPermissionLevels.Edit) Then
      Return False
    End If

    ' The connection stays locked and open for the whole edit, including the dialog and the update
    ' afterwards.
    Using lockedConnection As IDisposable = ConnectionManager.LockOpenConnection()
      Dim obj = CurrentItem
      If obj Is Nothing Then
        Return False
      End If

      ' The top visible row is saved before anything changes so the scroll position can be put
      ' back after refetching and re-sorting.
      Dim firstRow As Integer = GridEX.FirstRow

      ' Pending grid changes are applied before EnsureLoadInSync, so the object handed to the form
      ' reflects them.
      DataProvider.ApplyChanges()
      EnsureLoadInSync(obj)

      Dim mobj = TryCast(obj, IManageableObject)
      If mobj IsNot Nothing Then
        mobj.IsInteractive = True
      End If

      Dim result As Boolean

      Using form As DataForm = GetDataEditForm()
        Using hbind As New UiBindHost()

          form.UIBindHost = hbind
          form.SetView(Me)
          Try
            ' currentForm is set before the dialog opens so that GridEX_LoadingRow can ask this
            ' form whether to skip refreshing a row while it is open.
            currentForm = form
            result = (form.ShowDialog(ParentForm) = DialogResult.OK)
          Catch ex As Exception
            GCF.LogService.Log(ex, form.GetType().FullName)
            WellaBexApp.ShowEx(ex)
            ' in the event of an error, leave this result to false so
            ' to not trigger the form result processing below
          End Try

          ' ResetView runs whether the dialog ended with OK, Cancel or an exception.
          form.ResetView()

          ' Repainting and layout are suspended while the data is updated, refetched and
          ' re-sorted, so the grid redraws only once at the end.
          Using UIUtils.DisableRepaint(Me, True, False)
            SuspendLayout()

            If result Then

              DataProvider.Update()
              RefetchGridAfterEdit()
              AfterEdit()

              If My.Settings.ReloadFolderAfterEdit Then
                form.DispatchPostCloseUpdates()
              End If

            End If

            WellaBexApp.MainForm.UpdateDetailControls()

            ' A refetch can lose the active sort, so it is applied again by force. Errors from
            ' re-sorting are ignored so they cannot break the edit.
            If GridLayoutSettings.CanApplySort(GridEX) Then
              Try
                If GridEX.RootTable.SortKeys.Count > 0 Then
                  Dim layout = New GridLayoutSettings(GridEX)
                  layout.ForceApplySort = True
                  layout.Apply(GridEX)
                End If
              Catch
              End Try
            End If

            GridEX.FirstRow = firstRow
            ResumeLayout()
          End Using

        End Using
      End Using

      ' Cleared after the dialog, which ends the skip checks made in GridEX_LoadingRow.
      currentForm = Nothing

      RaiseSelectionChanged(True)
      WellaBexApp.MainForm.UpdateSaveButton()
      WellaBexApp.MainForm.UpdateCurrentBindings()
      Focus()

      Return result

    End Using

  End Function


  Friend Overridable Function GetDataEditForm() As DataForm
    Return New DataForm(DataFormMode.Edit)
  End Function

  ''' <summary>
  ''' Subclasses can override this to do more after a successful edit. By default it only reloads
  ''' the filter editor.
  ''' </summary>
  Public Overridable Sub AfterEdit()
    ReloadFilter()
  End Sub

  Private Sub ReloadFilter()
    Try
      If FilterEditor1.Created Then
        Dim filter = FilterEditor1.FilterCondition
        ' A non-composite condition with no field, no values and no sub-conditions is treated as
        ' empty and cleared before reloading. Any error while reloading is swallowed.
        If filter IsNot Nothing AndAlso Not filter.IsComposite AndAlso filter.Conditions.Count = 0 AndAlso
          filter.Field Is Nothing AndAlso filter.Value1 Is Nothing AndAlso filter.Value2 Is Nothing AndAlso
          filter.ValueField1 Is Nothing AndAlso filter.ValueField2 Is Nothing Then
          FilterEditor1.FilterCondition = Nothing
        End If
        FilterEditor1.Reload()
      End If
    Catch
    End Try
  End Sub

#Region " Other menus "

  ''' <summary>
  ''' Picks the dialog title, the field lists and the settings key from the current folder's name.
  ''' Activities and Action Plans pass an empty detail-field list, so only standard fields are
  ''' offered. An unlisted folder shows nothing and leaves updated False.
  ''' </summary>
  Private Sub ShowDetailFields()

    Using form As frmDetailsShowFields = New frmDetailsShowFields()
      Dim updated As Boolean = False
      Dim folderName As String = (WellaBexApp.MainForm.CurrentFolder.FolderName)
      Select Case (folderName)
        Case "Accounts"
          form.Text = "Show Account Detail Fields"
          If form.ShowDialog(AccountDetailFieldList.GetDetailFieldList(), StandardField.GetAccountStandardFields(), "AccountDetailsFields", Me.ParentForm) = DialogResult.OK Then
            updated = True
          End If

        Case "Contacts"
          form.Text = "Show Contact Detail Fields"
          If form.ShowDialog(GlobalCache.Instance.GetContactDetailFieldList(), StandardField.GetContactStandardFields(), "ContactDetailsFields", Me.ParentForm) = DialogResult.OK Then
            updated = True
          End If

        Case "Opportunities"
          form.Text = "Show Opportunity Detail Fields"
          If form.ShowDialog(OpportunityDetailFieldList.GetDetailFieldList(), StandardField.GetOpportunityStandardFields(), "OpportunityDetailsFields", Me.ParentForm) = DialogResult.OK Then
            updated = True
          End If

        Case "Quotations"
          form.Text = "Show Quotation Detail Fields"
          If form.ShowDialog(QuotationDetailFieldList.GetDetailFieldList(), StandardField.GetQuotationStandardFields(), "QuotationDetailsFields", Me.ParentForm) = DialogResult.OK Then
            updated = True
          End If

        Case "Activities"
          form.Text = "Show Activity Detail Fields"
          If form.ShowDialog(New AccountDetailFieldList(New List(Of AccountDetailFieldInfo)()), StandardField.GetActivityStandardFields(), "ActivityDetailsFields", Me.ParentForm) = DialogResult.OK Then
            updated = True
          End If

        Case "Action Plans"
          form.Text = "Show Action Plan Detail Fields"
          If form.ShowDialog(New AccountDetailFieldList(New List(Of AccountDetailFieldInfo)()), StandardField.GetActionPlanStandardFields(), "ActionPlanDetailsFields", Me.ParentForm) = DialogResult.OK Then
            updated = True
          End If

        Case "Sales"
          form.Text = "Show Sales Detail Fields"
          If form.ShowDialog(GlobalCache.Instance.GetSaleDetailFieldList(False), StandardField.GetSaleStandardFields(), "SaleDetailsFields", Me.ParentForm) = DialogResult.OK Then
            updated = True
          End If

        Case "Leads"
          form.Text = "Show Leads Detail Fields"
          If form.ShowDialog(GlobalCache.Instance.GetLeadDetailFieldList(False), StandardField.GetLeadStandardFields(), "LeadDetailsFields", Me.ParentForm) = DialogResult.OK Then
            updated = True
          End If

        Case "Cases"
          form.Text = "Show Cases Detail Fields"
          If form.ShowDialog(GlobalCache.Instance.GetCaseDetailFieldList(False), StandardField.GetCaseStandardFields(), "CaseDetailsFields", Me.ParentForm) = DialogResult.OK Then
            updated = True
          End If

          'Campaign Detail Fields
        Case "Campaigns"

          form.Text = "Show Campaigns Detail Fields"
          If form.ShowDialog(GlobalCache.Instance.GetCampaignDetailFieldList(False), StandardField.GetCampaignStandardFields(), "CampaignDetailsFields", Me.ParentForm) = DialogResult.OK Then
            updated = True
          End If

      End Select

      ' The detail controls are rebuilt only if the user confirmed the dialog.
      If updated Then
        WellaBexApp.MainForm.UpdateDetailControls()
      End If

    End Using
  End Sub


#End Region

#Region "Loading rows"

  ''' <summary>
  ''' Defaults to False. Subclasses override it to turn row loading on.
  ''' </summary>
  Protected Overridable ReadOnly Property AllowLoadRows() As Boolean
    Get
      Return False
    End Get
  End Property

  ''' <summary>
  ''' Holds the rows currently being loaded, which guards against the LoadingRow event re-entering
  ''' for a row already in progress.
  ''' </summary>
  Private loadingRows As New HashSet(Of GridEXRow)

  ''' <summary>
  ''' Maps grid columns to their field definitions. GetAssociatedField reads it to build filter
  ''' drop-downs.
  ''' </summary>
  Private fieldsByColumns As New Dictionary(Of GridEXColumn, IFieldInfo)
  Private objectID As Integer = ObjectTracker.NewObjectID()
  Private dictHits As New Dictionary(Of IBusinessObject, Integer)
  ''' <summary>
  ''' Created the first time a loading detail needs italic styling, then reused.
  ''' </summary>
  Private italicFont As Font


  Private Sub GridEX_LoadingRow(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles GridEX.LoadingRow
    ' During initialization rows are not loaded. The flag is set so the screen can be refreshed
    ' once initialization is over.
    If IsInitializing Then
      _needScreenRefresh = True
      Return
    End If

    If (Me.currentForm IsNot Nothing) AndAlso (Not Me.currentForm.IsDisposed) AndAlso (Me.currentForm.SkipGridRefresh(e.Row.DataRow)) Then
      Return

    End If

    ' Add returns False when this row is already loading, so re-entry for the same row is skipped.
    ' Loading is also skipped when the set already holds five or more rows, which caps nested
    ' loads. The Finally always removes the row.
    If loadingRows.Add(e.Row) Then
      Try
        If loadingRows.Count < 5 Then
          LoadRow(e.Row, AddressOf SetCellValue, Nothing)
        End If
      Catch ex As Exception
        GCF.LogService.Log(ex, "")
      Finally
        loadingRows.Remove(e.Row)
      End Try
    End If
  End Sub

  Private Shared Sub SetCellValue(ByVal cell As GridEXCell, ByVal value As Object)
    cell.Value = value
  End Sub

  Protected Overridable Function ResolveCustomColumnToExtendedFieldName(ByVal column As GridEXColumn) As String
    Return Nothing
  End Function

  ''' <summary>
  ''' Unwraps the adapter row and columns to their Janus objects and forwards them to the GridEX
  ''' overload. The lambda adapts the adapter-based setter to GridEXCell.
  ''' </summary>
  Protected Overrides Sub LoadRow(ByVal row As IGridRowAdapter, ByVal setValue As System.Action(Of IGridColumnAdapter, Object), ByVal forceColumns() As IGridColumnAdapter)
    LoadRow(CType(row, JanusGridRowAdapter).Row, Sub(cell, obj) setValue(cell, obj), If(forceColumns Is Nothing, Nothing, Array.ConvertAll(Of IGridColumnAdapter, GridEXColumn)(forceColumns, Function(c) DirectCast(c, JanusGridColumnAdapter).Column)))
  End Sub

  Private Overloads Sub LoadRow(ByVal row As GridEXRow, ByVal setValue As Action(Of GridEXCell, Object), ByVal forceColumns() As GridEXColumn)
    Dim loadDetails As Boolean
    Try

      ' Only record rows are filled. Group, header and other row types are left alone, and nothing
      ' is loaded in the designer.
      If row.RowType <> RowType.Record OrElse DesignMode Then
        Return
      End If

      Dim obj = row.DataRow
      ' loadingRowObj blocks recursive loading of the same data object, for example when setting a
      ' cell value raises LoadingRow again. It is cleared in the Finally.
      If loadingRowObj Is obj Then
        Return
      End If

      loadingRowObj = obj
      Try
        If obj Is Nothing Then
          Return
        End If
      Catch
        Return
      End Try

      ' dictCoreFields is created the first time any row loads. On that first row every column's
      ' property is looked up again instead of being read from the cache.
      Dim first = (dictCoreFields Is Nothing)

      If first Then
        dictCoreFields = New Dictionary(Of String, PropertyInfo)
      End If

      ' read the detail columns first

      ' we'll match detail columns to details by detail key
      Dim dict As New Dictionary(Of String, GridEXCell)

      Dim showInvisible = LoadInvisibleFields
      For Each cell As GridEXCell In row.Cells
        Dim column = cell.Column
        If column.BoundMode <> ColumnBoundMode.Bound Then Continue For
        If String.IsNullOrEmpty(column.DataMember) Then Continue For

        Select Case GetFieldType(column)
          Case FieldType.DetailField
            ' column contains a detail field
            dict.Add(cell.Column.Key, cell)


            ' Hidden columns are skipped unless invisible fields are being loaded or the caller
            ' forced that column.
            If Not showInvisible Then
              If Not column.Visible AndAlso (forceColumns Is Nothing OrElse Not forceColumns.Contains(column)) Then
                Continue For
              End If
            End If

            If TypeOf obj Is CommonData.IHasExtendedFields Then
              ' The extended-field name of a detail column is its column key with the prefix Ext_
              ' added.
              setValue(cell, DirectCast(obj, CommonData.IHasExtendedFields).GetExtendedFieldValue("Ext_" & cell.Column.Key))
            End If

          Case FieldType.Unknown, FieldType.CoreField, FieldType.TypeField

            If Not showInvisible Then
              If Not column.Visible AndAlso (forceColumns Is Nothing OrElse Not forceColumns.Contains(column)) Then
                Continue For
              End If
            End If

            Dim extField As String

            ' A subclass may map a custom column to an extended-field name. Only objects that
            ' carry extended fields are asked.
            If TypeOf obj Is CommonData.IHasExtendedFields Then
              extField = ResolveCustomColumnToExtendedFieldName(column)
            Else
              extField = Nothing
            End If

            Dim setValueDone As Boolean = False
            If extField IsNot Nothing Then
              Dim v As Object = DirectCast(obj, CommonData.IHasExtendedFields).GetExtendedFieldValue(extField)
              ' An extended value is used only when it is not a String. A string result falls
              ' through to the property lookup below.
              If Not TypeOf (v) Is String Then
                setValue(cell, v)
                setValueDone = True
              End If
            End If

            If Not setValueDone Then
              Dim p As PropertyInfo

              ' Property lookups are cached by DataMember alone, so the property found on the
              ' first row's type is reused for later rows. A missing property is cached as
              ' Nothing, so it is not looked up again.
              If first OrElse Not dictCoreFields.ContainsKey(column.DataMember) Then
                p = obj.GetType().GetProperty(column.DataMember, BindingFlags.IgnoreCase Or BindingFlags.Instance Or BindingFlags.Public)
                dictCoreFields(column.DataMember) = p
              Else
                p = dictCoreFields(column.DataMember)
              End If

              If p IsNot Nothing Then
                setValue(cell, p.GetValue(obj, Nothing))
              End If
            End If

          Case Else
            ' never called
        End Select
      Next

      ' Matches each detail to a cell by its DetailKey. Details without a matching column are
      ' ignored.
      If loadDetails Then
        ' load detail collections
        Dim justCreated = True

        If TypeOf obj Is IBusinessObject Then
          Dim detailsEnum = DirectCast(obj, IBusinessObject).GetDetails()
          If detailsEnum IsNot Nothing Then
            ''' prevent the way too common circular exception
            justCreated = False

            For Each detail As IBusinessDetailData In detailsEnum
              Dim hasDropLists As GridEXCell = Nothing

              Dim key As String = detail.DetailKey

              If dict.ContainsKey(key) Then
                Dim cell = dict(key)
                setValue(cell, detail.FormattedData)

                If Me.italicFont Is Nothing Then
                  Me.italicFont = New Font(Font, FontStyle.Italic)
                End If

                ' A detail that is still loading is shown in blue italics. Once loaded, its cell
                ' style is cleared back to the default.
                If DirectCast(detail, IDetailData).IsLoading Then
                  Dim fs As New GridEXFormatStyle()
                  fs.ForeColor = Color.Blue
                  fs.Font = italicFont
                  cell.FormatStyle = fs
                Else
                  cell.FormatStyle = Nothing
                End If
              End If
            Next
          End If
        End If
      End If

    Catch ex As Exception
      GCF.LogService.Log(ex, "Unable to fetch row")
    Finally
      loadingRowObj = Nothing
    End Try
  End Sub

  Private Sub GridEX_UpdatingCell(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.UpdatingCellEventArgs) Handles GridEX.UpdatingCell

  End Sub

#End Region

#Region "Add custom filter edit drop down data"

  ''' <summary>
  ''' Updating or deleting records changes what is unsaved, so the main form's Save button is
  ''' refreshed.
  ''' </summary>
  Private Sub GridEX_RecordUpdated(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX.RecordUpdated
    WellaBexApp.MainForm.UpdateSaveButton()
  End Sub

  Private Sub GridEX_RecordsDeleted(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX.RecordsDeleted
    WellaBexApp.MainForm.UpdateSaveButton()
  End Sub

  Protected Function GetAssociatedField(ByVal key As String) As IFieldInfo

    ' Returns Nothing for a null or empty key, or for a key that is not a root-table column.
    If Not String.IsNullOrEmpty(key) AndAlso GridEX.RootTable.Columns.Contains(key) Then
      Return Me.GetAssociatedField(GridEX.RootTable.Columns(key))
    Else
      Return Nothing
    End If
  End Function

  Protected Function GetAssociatedField(ByVal column As GridEXColumn) As IFieldInfo

    If fieldsByColumns.ContainsKey(column) Then
      Return fieldsByColumns(column)
    Else
      Return Nothing
    End If
  End Function

  Protected Sub FillFilterDropDown(ByVal e As Janus.Windows.FilterEditor.FetchFieldValuesEventArgs)

    ' A field marked HierarchicalMultiSelect gets an indented tree list of named objects. Any
    ' other field gets its drop-down values, each used as both value and text. If there are no
    ' values, no list is offered.
    Dim key As String = e.FilterCondition.Field.Key
    Dim associatedField As IFieldInfo = Me.GetAssociatedField(key)

    If associatedField IsNot Nothing Then

      If associatedField.FieldType = "HierarchicalMultiSelect" Then
        e.HasValueList = Janus.Windows.FilterEditor.TriState.True
        Dim col As New GridEXValueListItemCollection()
        e.ValueList = col
        Dim h = GlobalCache.Instance.GetNamedObjectsAsHierarchy(associatedField.FieldId)
        FillValuesByHierarchy(col, h, h.FindRoots(), "")

      Else
        Dim items() As String = associatedField.GetDropDownValueList()
        If items IsNot Nothing AndAlso items.Count > 0 Then
          e.HasValueList = Janus.Windows.FilterEditor.TriState.True
          e.ValueList = New Janus.Windows.GridEX.GridEXValueListItemCollection()
          Dim item As String
          For Each item In items
            e.ValueList.Add(item, item)
          Next
        End If
      End If

    End If

  End Sub

  ''' <summary>
  ''' Walks the tree depth-first and sorts each level with AsSorted(False). Each deeper level adds
  ''' two spaces to the front of the name, so root A with child B is listed as "A" and "  B". The
  ''' stored value is the object's ID.
  ''' </summary>
  Protected Shared Sub FillValuesByHierarchy(ByVal col As GridEXValueListItemCollection, ByVal h As Hierarchy(Of NamedObject), ByVal level As IEnumerable(Of NamedObject), ByVal prefix As String)
    For Each obj In level.AsSorted(False)
      col.Add(obj.ID, prefix + obj.Name)
      Dim items = h.GetItems(obj.ID)
      If items IsNot Nothing Then
        FillValuesByHierarchy(col, h, items, "  " + prefix)
      End If
    Next
  End Sub

  Private Sub GridEX_LinkClicked(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX.LinkClicked
    ' A string value is used as it is. Other formattable values are turned into text using the
    ' current culture, and empty results are ignored.
    Dim cellValue As Object = GridEX.CurrentRow.Cells(e.Column.Key).Value
    Dim s As String = TryCast(cellValue, String)
    If s Is Nothing Then
      Dim f As IFormattable = TryCast(cellValue, IFormattable)
      If f IsNot Nothing Then
        s = f.ToString("", System.Globalization.CultureInfo.CurrentCulture)
      End If
    End If
    If Not String.IsNullOrEmpty(s) Then OnLinkClicked(s, e)

  End Sub

  ''' <summary>
  ''' By default the link text is opened as a URL. Subclasses can override this to handle links
  ''' another way.
  ''' </summary>
  Protected Overridable Sub OnLinkClicked(value As String, e As Janus.Windows.GridEX.ColumnActionEventArgs)
    ActionHelper.GotoUrl(value, ParentForm)
  End Sub

#End Region
End Class
