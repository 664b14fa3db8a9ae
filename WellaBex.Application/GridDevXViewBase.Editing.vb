' Hosts the editing side of a DevExpress grid view: a double-click on a row saves the row position
' and layout and then opens an edit dialog, and a confirmed edit saves the business object,
' refreshes it from the data context and refetches the grid. Custom columns are rebuilt from field
' definitions kept in the local database. xmlCustomFieldInfo is filled by RestoreCustomColumns and
' read by GetColumnByFieldID. clickableColumns is emptied by DoFixColumns just before FixColumns
' runs. The file also builds SQL literal text and collects the linq items behind all rows or the
' selected rows.
Option Strict On

Imports WellaBex.Salflex
Imports WellaBex.BusinessLayer
Imports WellaBex.BusinessLayer.FormattableGuids
Imports WellaBex.Application.Library
Imports System.Threading
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports WellaBex.Application.Common
Imports WellaBex.Application.WellaBexController
Imports WellaBex.LocalDb
Imports DevExpress.Data.Filtering
Imports DevExpress.Data.Linq.Helpers
Imports DevExpress.Data.Linq
Imports DevExpress.XtraEditors.Controls
Imports WellaBex.WinControls.WinDX
Imports WellaBex.BusinessLayer.Linq
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Localization
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo

Partial Public Class GridDevXViewBase
    Inherits ContentViewControl
    Implements IDragDropObjectsProvider


    Private _gotoFirst As Boolean = True
    Private _selected As Integer = 0

    Private cacheFilters As New Dictionary(Of String, NameWithId())
    Private dictKeys As New Dictionary(Of String, String)
    Private KeyFieldName As String = "ContactID"

    ''' <summary>
    ''' Keyed by view field name. RestoreCustomColumns empties and refills it on every call and
    ''' leaves hidden fields out, so GetColumnByFieldID only sees fields restored by the most recent
    ''' call.
    ''' </summary>
    Private xmlCustomFieldInfo As New Dictionary(Of String, XmlViewFieldInfo)

    ''' <summary>
    ''' DoFixColumns empties this before FixColumns runs, so marks from an earlier column layout are
    ''' not carried into the new one.
    ''' </summary>
    Private clickableColumns As New Dictionary(Of GridColumn, ClickableMode)

    Private Sub GridEX_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles GridEX.DoubleClick
        Try
            ' Plain EventArgs carries no mouse location, so the current screen position is
            ' converted to grid client coordinates for the hit test.
            Dim hitInfo As GridHitInfo = GridView.CalcHitInfo(GridEX.PointToClient(Control.MousePosition))
            If hitInfo.InRowCell OrElse hitInfo.InRow Then
                ' The clicked row gets focus first, so SaveRowPosition records that row and not
                ' the one that was focused before the click.
                GridView.FocusedRowHandle = hitInfo.RowHandle
                SaveRowPosition()
                Using GCF.LogService.GetInstrumentation("GridDevXViewBase::LayoutSave")
                    LayoutSave()
                End Using
                Edit()
            End If
        Catch iorex As System.IndexOutOfRangeException
            WellaBexApp.ShowEx(New NotifyUserException("There's problem with databinding procedures. Please refresh the current view and try again", iorex))
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try
    End Sub

    Private Sub UpdateLayout()
    End Sub

    Protected Overridable Sub FixColumns()
        UpdateGridColumnsLayout()
    End Sub

    ''' <summary>
    ''' Only None and TimeOfDay are handled, and any other value leaves the column's format as it
    ''' is. In "hh\:mm" the backslash makes the colon a literal, which TimeSpan custom formats
    ''' require.
    ''' </summary>
    Protected Shared Sub SetFormat(ByVal column As GridColumn, ByVal customFormat As ColumnFormat)
        Select Case customFormat
            Case ColumnFormat.None
                column.DisplayFormat.FormatType = DevExpress.Utils.FormatType.None
            Case ColumnFormat.TimeOfDay
                column.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
                column.DisplayFormat.FormatString = "hh\:mm"
        End Select
    End Sub

    Protected Function GetColumnByFieldID(id As Guid) As GridColumn
        ' Field names are compared in the "n" form of the Guid: 32 hex digits with no hyphens or
        ' braces.
        Dim strId = id.ToString("n")
        ' This is a linear scan over the restored fields. It returns Nothing if no field matches,
        ' and the column lookup can also give Nothing when that column has been removed from the
        ' view.
        For Each field In xmlCustomFieldInfo.Values
            If field.FieldInfo.Name = strId Then
                Return GridView.Columns(field.ViewFieldName)
            End If
        Next
        Return Nothing
    End Function

    Protected Sub RestoreCustomColumns(ByVal tableName As String)
        ' The stored field definitions for this table are read from the "Views" store in the local
        ' database. Load may return Nothing, and then only the final sweep of leftover custom
        ' columns runs.
        Dim xmlViewField = LocalDatabase.Current.GetXmlSerializer(Of XmlViewFieldInfo())("Views", tableName)
        Dim names = New List(Of String)
        Dim info = xmlViewField.Load()
        ' The dictionary is cleared even when nothing was stored, so fields from a previously
        ' restored table cannot be found afterwards.
        xmlCustomFieldInfo.Clear()
        Dim columnsToRemove = New List(Of GridColumn)
        If info IsNot Nothing Then
            For Each fieldInfo As XmlViewFieldInfo In info
                If fieldInfo.Hidden Then
                    Continue For
                End If

                ' The field is registered and added to names before the caption check, so a
                ' caption-less field still counts as known to the final sweep.
                xmlCustomFieldInfo(fieldInfo.ViewFieldName) = fieldInfo
                names.Add(fieldInfo.ViewFieldName)
                If String.IsNullOrEmpty(fieldInfo.FieldInfo.Caption) Then
                    RemoveColumn(fieldInfo.ViewFieldName)
                    Continue For
                End If

                ' A column is only built for a field with a caption. Its FieldInfo is kept in Tag
                ' for later use.
                Dim column As GridColumn = CreateDynColumn(fieldInfo.ViewFieldName, fieldInfo.FieldInfo.Caption, False)
                column.Tag = fieldInfo.FieldInfo

                If fieldInfo.FieldInfo.IsNumeric Then
                    column.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
                ElseIf fieldInfo.FieldInfo.IsDate Then
                    column.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
                End If

                Dim formatStr = fieldInfo.FieldInfo.Format
                If Not String.IsNullOrEmpty(formatStr) Then
                    ' A bare format is wrapped into a composite one, so "N2" becomes "{0:N2}". A
                    ' format that already starts with "{", such as "{0:C}", is kept as written.
                    If formatStr(0) <> "{"c Then
                        formatStr = "{0:" & formatStr & "}"
                    End If
                    column.DisplayFormat.FormatString = formatStr
                End If

                column.OptionsFilter.AllowFilter = True
                column.OptionsFilter.AllowFilterModeChanging = DevExpress.Utils.DefaultBoolean.False
                column.FilterMode = DevExpress.XtraGrid.ColumnFilterMode.Value
                ' For field types that always use partial matching, the popup value list is
                ' fetched. A Nothing list queues the column for removal at the end, after it has
                ' already been formatted.
                If IsAlwaysPartialMatch(fieldInfo.FieldInfo.FieldType) Then
                    Dim colValues = GetColumnValues(column)
                    If colValues Is Nothing Then
                        columnsToRemove.Add(column)
                    Else
                        ' GuidArray values are shown through a Guid formatter, which needs the
                        ' Custom format type to be used. Other types get a multichoice formatter
                        ' and keep the format type chosen earlier.
                        If fieldInfo.FieldInfo.FieldType = DAL.DatabaseFieldTypes.GuidArray Then
                            column.DisplayFormat.Format = New FormattableGuids.Formatter(colValues.OfType(Of FormattableGuids))
                            column.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
                        Else
                            column.DisplayFormat.Format = BizUtils.CreateFormattableMultichoiceFormatter(colValues)
                        End If
                    End If
                    ' Boolean columns keep the default filter popup, and the other partial-match
                    ' types get a checked list.
                    If fieldInfo.FieldInfo.FieldType <> DAL.DatabaseFieldTypes.Boolean Then
                        column.OptionsFilter.FilterPopupMode = DevExpress.XtraGrid.Columns.FilterPopupMode.CheckedList
                    End If
                End If

                If fieldInfo.FieldInfo.FieldType = DAL.DatabaseFieldTypes.Link Then
                    MarkColumnAsClickable(column, ClickableMode.Url)
                End If
            Next
        End If

        ' Any column whose field name is a custom field name but not in names is dropped. This
        ' covers hidden fields, because they were skipped before being added to names.
        For Each column As GridColumn In GridView.Columns
            If ClarityGridDataContext.IsCustomFieldName(column.FieldName) _
                AndAlso Not names.Contains(column.FieldName) Then columnsToRemove.Add(column)
        Next

        ' Removal happens in its own loop because removing columns while enumerating
        ' GridView.Columns would break that enumeration.
        For Each cc As GridColumn In columnsToRemove
            GridView.Columns.Remove(cc)
        Next
    End Sub

    Protected Overrides Sub OnFolderViewChanged()
        EnableCommands()
    End Sub

    ''' <summary>
    ''' The column steps run in a fixed order, and FixColumns comes last. Saved settings are
    ''' reapplied only when the caller asks for it or UpdateDetailColumns reports custom columns.
    ''' </summary>
    Private Sub UpdateDetails(ByVal withLoadSettings As Boolean)
        Dim hasCustomColumns = UpdateDetailColumns()

        UpdateDropDownColumns(False)

        UpdateTypesColumnName()
        DoFixColumns()

        If withLoadSettings OrElse hasCustomColumns Then
            LoadSettings()
        End If
    End Sub


    Private Sub DoFixColumns()
        clickableColumns.Clear()
        FixColumns()
    End Sub

    Public Overrides Sub OnCompleteLoad()
        LoadSettingsActual()
    End Sub

    ''' <summary>
    ''' Nothing happens until the custom columns are loaded. Current settings are saved first, then
    ''' the stored form info for this runtime type is applied.
    ''' </summary>
    Private Sub LoadSettingsActual()
        If Not customColumnsLoaded Then
            Return
        End If

        SaveSettings()

        Dim gfi = GridFormInfo.Load(Me.GetType)
        ' Views whose Name starts with "Sales" ignore the stored filter and panel state and always
        ' start with the filter command unchecked.
        If gfi IsNot Nothing AndAlso Not Name.StartsWith("Sales") Then
            Me.cmdFilter.IsChecked = gfi.ShowFilterEditor
            Me.ShowDetailsPanel = gfi.ShowDetailsPanel
            Me.ShowTabsPanel = gfi.ShowTabsPanel
            OnFilterCommand()
        Else
            cmdFilter.Checked = Janus.Windows.UI.InheritableBoolean.False
        End If

        DoFixColumns()

        ' firstLoad makes sure the filter editor is switched on for an already applied filter only
        ' on the first completed load.
        If Not firstLoad Then
            firstLoad = True
            If IsFilterApplied Then
                cmdFilter.IsChecked = True
                OnFilterCommand()
            End If
        End If

        WellaBexApp.MainForm.UpdateContentCaption()
    End Sub
    Public Overrides ReadOnly Property StatusBarInfo As String
        Get
            ' The "#,##0" format adds group separators, so 12345 rows show as "12,345 items" with
            ' the culture's separator.
            Return String.Format("{0:#,##0} items", GridView.RowCount)
        End Get
    End Property

    Protected Sub EnableCommands()
        ' The group-by command mirrors whether the grid currently shows its group panel.
        cmdGroupByBox.IsChecked = GridView.OptionsView.ShowGroupPanel
        cmdGroupByBox.IsEnabled = True
        cmdFieldChooser.IsEnabled = False
    End Sub

    ''' <summary>
    ''' GridLocalizer.Active applies to the whole process, so the flag makes later constructions
    ''' skip installing the custom localizer again.
    ''' </summary>
    Private Shared _sharedInitializationCompleted As Boolean

    Private Shared Sub DoSharedInitialization()
        If _sharedInitializationCompleted Then
            Return
        End If
        GridLocalizer.Active = New CustomGridLocalizer
        _sharedInitializationCompleted = True
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        DoSharedInitialization()
        Using New LayoutChangeTracker(Me)
            ' Both assignments run inside a LayoutChangeTracker scope, which is disposed right
            ' after them. The popup converter is the same GetColumnValues used for the
            ' partial-match columns in RestoreCustomColumns.
            Grid = GridView
            GridView.ColumnPopupConverter = AddressOf GetColumnValues
        End Using
    End Sub

    Public Sub RestoreOriginalLayoutSettings()
        OnFolderViewChanged()
    End Sub

    Private Sub UpdateFilterEditorBackColor()
    End Sub


    Private Sub GridEXView_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
    End Sub

    Private Sub GridEXView_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Enter
        GridEX.Refresh()
    End Sub

    Private Sub GridEXView_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        UpdateFilterEditorBackColor()
    End Sub

    Private Sub GridEXView_SystemColorsChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SystemColorsChanged
        UpdateFilterEditorBackColor()
    End Sub

    Private Sub VisualStyleManager_ColorSchemeChanged(ByVal sender As System.Object, ByVal e As Janus.Windows.Common.ColorSchemeChangedEventArgs)
        UpdateFilterEditorBackColor()
    End Sub


    Protected Overridable Sub RefetchGridAfterEdit()
        ' The instant-feedback source is refreshed before the focused row and the whole view, so
        ' both re-read from the refreshed source.
        LinqInstantFeedbackSource1.Refresh()

        GridView.RefreshRow(GridView.FocusedRowHandle)
        GridView.RefreshData()
    End Sub

    ''' <summary>
    ''' Guid.Empty becomes the SQL keyword null. Any other Guid is quoted in its default hyphenated
    ''' form.
    ''' </summary>
    Public Shared Function ToSql(ByVal id As Guid) As String
        If id = Guid.Empty Then
            Return "null"
        Else
            Return String.Format("'{0}'", id)
        End If
    End Function

    ''' <summary>
    ''' A null or empty string becomes null. Embedded quotes are doubled, so O'Brien becomes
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
    ''' A fixed year-month-day hour:minute:second layout with zero padding is used, so the result
    ''' does not depend on culture. Milliseconds are dropped.
    ''' </summary>
    Public Shared Function ToSql(ByVal d As Date) As String
        Return String.Format("'{0:0000}-{1:00}-{2:00} {3:00}:{4:00}:{5:00}'", d.Year, d.Month, d.Day, _
            d.Hour, d.Minute, d.Second)
    End Function

    Public Shared Function ToSql(ByVal d As Decimal) As String
        ' VB Str always uses a period as the decimal separator and puts a leading space before
        ' non-negative numbers, so 12.5 gives " 12.5".
        Return Str(d)
    End Function

    Public Overrides Function Edit() As Boolean
        Dim done = False
        ' Returning Nothing from a Boolean function gives False, so a missing edit permission
        ' reports "not edited".
        If Not WellaBexApp.HasAccessToModule(ObjectTypeID, AccessPermissionLevels.Edit) Then Return Nothing
        ' Pending changes are applied before the current item is read, so the dialog works on
        ' current data.
        DataProvider.ApplyChanges()
        Dim li = CurrentLinqItem
        Dim bo = li.BusinessObject
        ' When the item has no business object there is nothing to edit, and the result is False.
        If bo Is Nothing Then Return Nothing
        EnsureLoadInSync(bo)

        ' The form and the bind host are both disposed when these Using blocks end. currentForm
        ' points at the form only while the dialog runs and is reset once both have been disposed.
        Using form = GetDataEditForm()


            Using uihost = New UiBindHost

                form.UIBindHost = uihost
                form.SetView(Me)

                Try
                    currentForm = form
                    ' Only an OK dialog result counts as done. An exception from the dialog is
                    ' logged under the form's type name and shown, and done then stays False.
                    done = form.ShowDialog(ParentForm) = DialogResult.OK
                Catch ex As Exception
                    GCF.LogService.Log(ex, form.GetType.FullName)
                    WellaBexApp.ShowEx(ex)
                End Try
                ' ResetView and OnAfterEdit run even after a cancel or an error. DirectCast throws
                ' if the business object does not implement IClaritySaveable.
                form.ResetView()
                OnAfterEdit(DirectCast(bo, BusinessLayer.IClaritySaveable), li, form, done)
            End Using
        End Using
        currentForm = Nothing

        ' The refresh runs whether or not the edit was confirmed.
        RefreshAfterEdit()
        Return done
    End Function

    Protected Sub RefreshAfterEdit()
        ' Selection-changed is raised with True, then the main form's save button and bindings are
        ' updated, and focus comes back to this view.
        RaiseSelectionChanged(True)
        WellaBexApp.MainForm.UpdateSaveButton()
        WellaBexApp.MainForm.UpdateCurrentBindings()
        Focus()
    End Sub

    Protected ReadOnly Property CurrentDataContext As System.Data.Linq.DataContext
        Get
            ' The context is Nothing until a query wrapper exists.
            If _queryWrapper IsNot Nothing Then Return _queryWrapper.DataContext
            Return Nothing
        End Get
    End Property

    Protected Function AsLargeList(ByVal ids As Guid()) As IEnumerable(Of Guid)
        ' A Nothing array, or one with 100 or fewer ids, is returned unchanged. A longer array
        ' goes to the data context's AsLargeList only when that context is a
        ' ClarityGridDataContext.
        If ids Is Nothing OrElse ids.Length <= 100 Then Return ids
        Dim dataContext = TryCast(CurrentDataContext, ClarityGridDataContext)
        If dataContext Is Nothing Then Return ids
        Return dataContext.AsLargeList(ids)
    End Function

    Protected Sub OnAfterEdit(ByVal item As BusinessLayer.IClaritySaveable, ByVal linqItem As LinqItem, ByVal editForm As DataForm, ByVal done As Boolean)
        ' Repainting is disabled and layout suspended for the whole update. UpdateDetailControls
        ' runs whether or not the edit was confirmed.
        Using UIUtils.DisableRepaint(Me, False, False)
            SuspendLayout()
            If done Then
                If item IsNot Nothing Then
                    ' The business object is saved before its linq row is refreshed, so the
                    ' refresh reads the saved values.
                    item.SaveObject()
                End If
                Dim linqObject As Object = Nothing
                Try
                    linqObject = linqItem.li
                    If linqObject IsNot Nothing Then
                        Dim ctx = CurrentDataContext
                        If ctx IsNot Nothing Then
                            Try
                                ' OverwriteCurrentValues replaces the tracked object's in-memory
                                ' values with the database values. Invalid-operation and argument
                                ' errors from this refresh are swallowed.
                                ctx.Refresh(System.Data.Linq.RefreshMode.OverwriteCurrentValues, linqObject)
                            Catch ex As InvalidOperationException
                                'ignore this exception
                            Catch ex As ArgumentException
                                'ignore
                            End Try
                        End If
                    End If
                Catch ex As Exception
                    ' Any other failure is logged together with the linq object's type and text,
                    ' or a note that it was Nothing, and the grid update continues.
                    Dim objectDesc As String
                    If linqObject Is Nothing Then
                        objectDesc = "linq object is nothing"
                    Else
                        objectDesc = linqObject.GetType().FullName & ": " & linqObject.ToString()
                    End If
                    GCF.LogService.Log(ex, objectDesc)
                End Try
                ' The data provider is updated first, then the grid is refetched, then the
                ' AfterEdit hook runs.
                DataProvider?.Update()
                RefetchGridAfterEdit()
                AfterEdit()
                ' Post-close updates are sent only when the ReloadFolderAfterEdit setting is on.
                If editForm IsNot Nothing AndAlso My.Settings.ReloadFolderAfterEdit Then
                    editForm.DispatchPostCloseUpdates()
                End If

            End If
            WellaBexApp.MainForm?.UpdateDetailControls()
            ResumeLayout()
        End Using
    End Sub

    Friend Overridable Function GetDataEditForm() As DataForm
        ' Derived views can override this factory. Edit disposes whatever form it returns.
        Dim openForm As New DataForm(DataFormMode.Edit)
        Return openForm
    End Function

    ''' <summary>
    ''' This hook is called from OnAfterEdit only after a confirmed edit, once the grid has been
    ''' refetched.
    ''' </summary>
    Public Overridable Sub AfterEdit()

    End Sub

    Private Sub ShowDetailFields()

        Using frmDetailsShowFields As New frmDetailsShowFields

            Dim somethingDone As Boolean = False

            ' The dialog contents depend on the current folder name. An unmatched folder opens
            ' nothing and changes nothing.
            Select Case WellaBexApp.MainForm.CurrentFolder.FolderName
                Case "Accounts"
                    frmDetailsShowFields.Text = "Show Account Detail Fields"
                    Dim show = (frmDetailsShowFields.ShowDialog(AccountDetailFieldList.GetDetailFieldList, _
                        StandardField.GetAccountStandardFields, "AccountDetailsFields", Me.ParentForm) = DialogResult.OK)
                    If show Then somethingDone = True
                Case "Contacts"
                    frmDetailsShowFields.Text = "Show Contact Detail Fields"
                    Dim show = (frmDetailsShowFields.ShowDialog(GlobalCache.Instance.GetContactDetailFieldList, _
                        StandardField.GetContactStandardFields, "ContactDetailsFields", Me.ParentForm) = DialogResult.OK)
                    If show Then somethingDone = True
                Case "Opportunities"
                    frmDetailsShowFields.Text = "Show Opportunity Detail Fields"
                    Dim show = (frmDetailsShowFields.ShowDialog(OpportunityDetailFieldList.GetDetailFieldList, _
                        StandardField.GetOpportunityStandardFields, "OpportunityDetailsFields", Me.ParentForm) = DialogResult.OK)
                    If show Then somethingDone = True
                Case "Quotations"
                    frmDetailsShowFields.Text = "Show Quotation Detail Fields"
                    Dim show = (frmDetailsShowFields.ShowDialog(QuotationDetailFieldList.GetDetailFieldList, _
                        StandardField.GetQuotationStandardFields, "QuotationDetailsFields", Me.ParentForm) = DialogResult.OK)
                    If show Then somethingDone = True
                Case "Activities"
                    frmDetailsShowFields.Text = "Show Activity Detail Fields"
                    ' Activities and Action Plans pass an empty detail list, so only their
                    ' standard fields are offered.
                    Dim show = (frmDetailsShowFields.ShowDialog(New AccountDetailFieldList(New List(Of AccountDetailFieldInfo)), _
                        StandardField.GetActivityStandardFields, "ActivityDetailsFields", Me.ParentForm) = DialogResult.OK)
                    If show Then somethingDone = True
                Case "Action Plans"
                    frmDetailsShowFields.Text = "Show Action Plan Detail Fields"
                    Dim show = (frmDetailsShowFields.ShowDialog(New AccountDetailFieldList(New List(Of AccountDetailFieldInfo)), _
                        StandardField.GetActionPlanStandardFields, "ActionPlanDetailsFields", Me.ParentForm) = DialogResult.OK)
                    If show Then somethingDone = True
                Case "Sales"
                    frmDetailsShowFields.Text = "Show Sales Detail Fields"
                    Dim show = (frmDetailsShowFields.ShowDialog(GlobalCache.Instance.GetSaleDetailFieldList(False), _
                        StandardField.GetSaleStandardFields, "SaleDetailsFields", Me.ParentForm) = DialogResult.OK)
                    If show Then somethingDone = True
                Case "Leads"
                    frmDetailsShowFields.Text = "Show Leads Detail Fields"
                    Dim show = (frmDetailsShowFields.ShowDialog(GlobalCache.Instance.GetLeadDetailFieldList(False), _
                        StandardField.GetLeadStandardFields, "LeadDetailsFields", Me.ParentForm) = DialogResult.OK)
                    If show Then somethingDone = True
                Case "Cases"
                    frmDetailsShowFields.Text = "Show Cases Detail Fields"
                    Dim show = (frmDetailsShowFields.ShowDialog(GlobalCache.Instance.GetCaseDetailFieldList(False), _
                        StandardField.GetCaseStandardFields, "CaseDetailsFields", Me.ParentForm) = DialogResult.OK)
                    If show Then somethingDone = True
                Case "Campaigns"
                    frmDetailsShowFields.Text = "Show Campaigns Detail Fields"
                    Dim show = (frmDetailsShowFields.ShowDialog(GlobalCache.Instance.GetCampaignDetailFieldList(False), _
                       StandardField.GetCampaignStandardFields, "CampaignDetailsFields", Me.ParentForm) = DialogResult.OK)
                    If show Then somethingDone = True
            End Select

            ' Detail controls and the current item are refreshed only after an OK result.
            If somethingDone Then
                WellaBexApp.MainForm.UpdateDetailControls()
                RaiseCurrentItemChanged(False)
            End If
        End Using
    End Sub

    Private Shared Sub SetCellValue(ByVal cell As Janus.Windows.GridEX.GridEXCell, ByVal value As Object)
        cell.Value = value

    End Sub

    Protected Overridable Function ResolveCustomColumnToExtendedFieldName(column As GridColumn) As String
    End Function

    Private Sub GridEX_UpdatingCell(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.UpdatingCellEventArgs)
    End Sub

    Private Sub GridEX_RecordUpdated(ByVal sender As Object, ByVal e As EventArgs)
        WellaBexApp.MainForm.UpdateSaveButton()
    End Sub

    Private Sub GridEX_RecordsDeleted(ByVal sender As Object, ByVal e As System.EventArgs)
        WellaBexApp.MainForm.UpdateSaveButton()
    End Sub
   
    Private fieldsByColumns As New Dictionary(Of GridColumn, IFieldInfo)

    ''' <summary>
    ''' Each instance takes its own value from ObjectTracker when it is constructed.
    ''' </summary>
    Private objectID As Integer = ObjectTracker.NewObjectID

    Private dictHits As New Dictionary(Of IBusinessObject, Integer)

    ''' <summary>
    ''' A new view starts with AskUser.
    ''' </summary>
    Friend NotLoadedBehavior As GridNotLoadedBehavior = GridNotLoadedBehavior.AskUser
    Private nextTimerReportError As Date = Date.Now

    Private toSelect As New HashSet(Of Guid)

    Protected Function GetAssociatedField(key As String) As IFieldInfo
        ' A null or empty key, or a key with no matching column, gives Nothing.
        If Not String.IsNullOrEmpty(key) Then
            Dim column = GridView.Columns(key)
            If column IsNot Nothing Then
                Return GetAssociatedField(column)
            End If
        End If
        Return Nothing
    End Function

    Protected Function GetAssociatedField(column As GridColumn) As IFieldInfo
        ' Columns with no entry in fieldsByColumns give Nothing.
        If fieldsByColumns.ContainsKey(column) Then Return fieldsByColumns(column)
        Return Nothing
    End Function


    Private Sub SelectAll()
        ' isSelecting stays True for the whole bulk change, and RaiseSelectionChanged is raised
        ' once after it is cleared.
        isSelecting = True
        Dim label As String = WellaBexApp.MainForm.uisbMainForm.Panels("Status").Text
        ' The status text is swapped for a wait message and put back afterwards. Refresh repaints
        ' the status bar immediately, because SelectAll blocks the UI thread.
        WellaBexApp.MainForm.uisbMainForm.Panels("Status").Text = "Selecting records...Please wait..."
        WellaBexApp.MainForm.uisbMainForm.Refresh()

        GridView.SelectAll()
        WellaBexApp.MainForm.uisbMainForm.Panels("Status").Text = label
        WellaBexApp.MainForm.uisbMainForm.Refresh()
        isSelecting = False
        RaiseSelectionChanged(False)
    End Sub

    Private Sub UnselectAll()
        isSelecting = True
        GridView.ClearSelection()
        isSelecting = False
        RaiseSelectionChanged(False)
    End Sub

    ''' <summary>
    ''' With no body this returns False unless a derived class overrides it.
    ''' </summary>
    Protected Overridable Function GroupEdit() As Boolean

    End Function

    Private Sub GridEX_EditingCell(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.EditingCellEventArgs)
        ' Cell editing is cancelled when the user has no edit permission for this object type.
        e.Cancel = Not WellaBexApp.HasAccessToModule(ObjectTypeID, AccessPermissionLevels.Edit)
    End Sub


    Private Sub GridEX_FieldChooserClosed(ByVal sender As Object, ByVal e As EventArgs)
        cmdFieldChooser.Checked = Janus.Windows.UI.InheritableBoolean.False
    End Sub


    Private Sub GridEX_DeletingRecords(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        If DeleteSupported AndAlso CanDelete(CheckObjectStateMode.LoadInSync).OK Then
            ' The grid's own deletion is always cancelled. When deleting is allowed, Delete
            ' performs it instead.
            e.Cancel = True
            Delete()
        Else
            e.Cancel = True
        End If
    End Sub

    Protected Overridable ReadOnly Property ExtraPropertyFields As System.Reflection.PropertyInfo()
        Get
            Return Nothing
        End Get
    End Property

    Protected Overrides Function GetGridAdapter() As IGridAdapter
        Return New DevXGridAdapter(Me, ExtraPropertyFields)
    End Function

    Protected Overridable Sub UpdateTypesColumnName()
    End Sub

    Protected Friend Function GetAllLinqItems() As LinqItem()
        Dim list As New List(Of LinqItem)
        If DataSource IsNot Nothing Then
            ' Data row indexes from 0 to DataRowCount - 1 are converted to row handles, so only
            ' data rows are collected. The array is empty when there is no data source.
            For i = 0 To GridView.DataRowCount - 1
                Dim row = GridView.GetRowHandle(i)
                list.Add(GetLinqItemByRowHandle(row))
            Next
        End If

        Return list.ToArray
    End Function


    Protected Friend Function GetSelectedLinqItems() As LinqItem()
        Dim ds As Object = DataSource
        Dim list As New List(Of LinqItem)
        If ds IsNot Nothing Then
            Dim rows As Integer() = GridView.GetSelectedRows
            ' With no selection, the focused row is used instead, but only if its handle is not
            ' negative. Otherwise the result is empty.
            If rows.Length = 0 Then
                Dim row = GridView.FocusedRowHandle
                If row >= 0 Then rows = New Integer() {row}
            End If
            For Each row In rows
                list.Add(GetLinqItemByRowHandle(row))
            Next
        End If
        Return list.ToArray
    End Function

    Private Function GetLoadedItems() As IEnumerable(Of IObjectPointer)
        Return GetSelectedLinqItems().Cast(Of IObjectPointer)()
    End Function

    Friend Function LoadSelectedObjects(silent As Boolean, timeOut As TimeSpan) As IHasId()
        ' The silent timeout is fixed at 500 milliseconds, and only the absolute timeout comes
        ' from the caller.
        Return LoadSelectedObjects(silent, TimeSpan.FromMilliseconds(500), timeOut)
    End Function

    Friend Function LoadSelectedObjects(silent As Boolean, timeOutSilent As TimeSpan, timeOutAbsolute As TimeSpan) As IHasId()
        ' The selected items are taken when the call is made, using the same focused-row fallback
        ' as GetSelectedLinqItems.
        Dim items = GetSelectedLinqItems()
        Return LoadSelectedObjects(items, silent, timeOutSilent, timeOutAbsolute)
    End Function

    ''' <summary>
    ''' The constructor sets this to GridView, so its events are handled for the same view the rest
    ''' of this class uses.
    ''' </summary>
    Protected Friend WithEvents Grid As DevExpress.XtraGrid.Views.Grid.GridView

End Class
