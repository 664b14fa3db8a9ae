' Manages the columns, row indicators and data binding of a DevExpress grid view. CreateDynColumn
' records each key's data member in dictKeys and reuses an existing column with the same field
' name instead of adding a second one. When the data provider changes, OnDataProviderChanged
' rebuilds the columns and then prunes any that are new or duplicated. It also applies the delete,
' group-edit and report permissions. OnAddNewItems polls the instant-feedback source to select
' newly added rows, and OnInitializingChanged replays an ApplyDataSource call that was put off
' during initialization.
Option Explicit On
Imports System.Drawing
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports System.Collections.Generic
Imports WellaBex.CommonData
Imports WellaBex.BusinessLayer
Imports WellaBex.Windows.Desktop.ObjectFactories

Imports System.Linq
Imports WellaBex.WinControls.WinDX.DXExportTransformer
Imports System.Windows.Input
Imports WellaBex.CommonData.Objects
Imports WellaBex.BusinessLayer.BusinessObjects
Imports System.Data.Linq
Imports DevExpress.Data.Linq


Partial Public Class GridDevXViewBase
    Inherits ContentViewControl
    Implements IDragDropObjectsProvider

    ''' <summary>
    ''' Captures the quoted value in group "v" from either a Contains(field,'value') call or an "=
    ''' 'value'" comparison; lazy quantifiers stop each match at the first closing quote, so
    ''' "Contains([Name],'ab')" yields ab and "[Code] = 'X1'" yields X1.
    ''' </summary>
    Protected Shared regexValues As Regex = New Regex("(Contains\(.*?,'(?<v>.*?)'\))|(=\s*'(?<v>.*?)')")


    ''' <summary>
    ''' The default returns Nothing, so OnCustomDrawRowIndicator leaves every indicator to default
    ''' painting unless a subclass supplies images.
    ''' </summary>
    Protected Overridable Function GetRowIndicatorImage(ByVal rowHandle As Integer) As Image
        Return Nothing

    End Function

    ''' <summary>
    ''' Only the background is painted and the event is marked handled, so the grid's default
    ''' empty-view foreground is not drawn.
    ''' </summary>
    Private Sub GridView_CustomDrawEmptyForeground(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CustomDrawEventArgs) Handles GridView.CustomDrawEmptyForeground
        ' if theres nothing, just get rid of the image to avoid resources usage
        e.Appearance.DrawBackground(e.Cache, e.Bounds, False)
        e.Handled = True
    End Sub

    Private Sub OnCustomDrawRowIndicator(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowIndicatorCustomDrawEventArgs) Handles GridView.CustomDrawRowIndicator
        ' An indicator 16 pixels wide or narrower has no room for an image, so default drawing is
        ' kept.
        If GridView.IndicatorWidth <= 16 Then Return
        Dim index As Integer = e.RowHandle
        ' Negative handles are group and special rows rather than data rows.
        If index < 0 Then Return
        ' In instant-feedback mode a row may not have arrived yet, so no image is requested for
        ' it.
        If Not GridView.IsRowLoaded(index) Then Return


        Dim pic As Image = GetRowIndicatorImage(index)
        ' if the image is too large, it could screw up the grid header
        If pic Is Nothing OrElse pic.Width > 16 Then Return

        ' The default indicator is painted first so the image overlays it rather than replacing
        ' it.
        e.Painter.DrawObject(e.Info)
        Dim ob As Rectangle = e.Bounds
        Dim x, y As Integer
        Dim r = e.Bounds
        ' "/" yields a Double and CInt rounds half to even: a 31-pixel cell with a 16-pixel image
        ' gives 7.5, which becomes an offset of 8; Math.Max keeps the offset at zero when the
        ' image is larger than the cell.
        x = r.X + CInt(Math.Max(0, (ob.Width - pic.Width) / 2))
        r = e.Bounds
        y = r.Y + CInt(Math.Max(0, (ob.Height - pic.Height) / 2))
        e.Info.Paint.DrawImage(e.Graphics, pic, x, y, New System.Drawing.Rectangle(Point.Empty, pic.Size))
        ' Handled stops the grid from painting its default indicator over the image.
        e.Handled = True
    End Sub

    ''' <summary>
    ''' With this default the count is never below an Integer threshold, so OnAddNewItems skips the
    ''' search unless a subclass reports a real count.
    ''' </summary>
    Protected Overridable Function GetFullRecordCount() As Integer
        ' we asume that we might have a lot of records...
        Return Integer.MaxValue
    End Function
    ''' <summary>
    ''' Add new items and try to select and show them to the user (if possible)
    ''' </summary>
    ''' <param name="objects">The new items to try to FOCUS on</param>
    Public Overrides Sub OnAddNewItems(ByVal objects As System.Collections.IEnumerable)
        ' the objects are added even if we are not visible...
        ' now try to find the objects
        Dim ids = New HashSet(Of Guid)(From iHasId In objects.OfType(Of IHasId) Select iHasId.Id)
        ' Only items that implement IHasId can be located, and the HashSet drops repeated ids;
        ' with no ids the method goes straight to the base call.
        If ids.Count > 0 Then
            Dim threshold = My.Settings.AutoSearchWhenAddNewThreshold
            ' A threshold of zero or less turns the automatic search off.
            If threshold > 0 Then
                Dim count = GetFullRecordCount()
                If count < threshold Then
                    ' try to setup the datasource...
                    ApplyDataSource(True)
                    ' The one-second deadline is checked only between passes, so a single pass,
                    ' including the waits passed to LoadSelectedObjects, can run past it.
                    Dim timeout = Date.Now.AddSeconds(1)
                    Dim found As Boolean = False
                    While Date.Now < timeout AndAlso Not found
                        LinqInstantFeedbackSource1.Refresh()
                        Grid.RefreshData()
                        ' Every row is selected before LoadSelectedObjects and the selection is
                        ' cleared afterwards, so that only the matched row is selected below.
                        Grid.SelectAll()
                        LoadSelectedObjects(False, System.TimeSpan.FromMilliseconds(500), System.TimeSpan.FromSeconds(15))
                        Grid.ClearSelection()
                        Dim item As LinqItem
                        ' Only the first loaded item whose id is in the set is selected and
                        ' focused; finding it ends both loops.
                        For Each item In GetAllLinqItems()
                            If ids.Contains(item.Id) Then
                                Grid.SelectRow(item.RowHandle)
                                Grid.FocusedRowHandle = item.RowHandle
                                found = True
                                Exit For
                            End If
                        Next
                    End While
                End If
            End If
        End If
        ' The base handler runs whether or not a new item was found.
        MyBase.OnAddNewItems(objects)
    End Sub
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
    End Sub
    Protected Overrides Sub OnLeave(ByVal e As System.EventArgs)
        MyBase.OnLeave(e)
        ' The row position is saved each time focus leaves the control.
        SaveRowPosition()
    End Sub

    Protected Overridable Function CreateAuditDateColumn(ByVal fieldName As String, ByVal caption As String) As DevExpress.XtraGrid.Columns.GridColumn
        ' Audit columns are created hidden; the user can still show them.
        Dim auditCol = CreateDynColumn(fieldName, caption, False)
        UpdateDateUtcColumn(auditCol)
        Return auditCol
    End Function

    Protected Sub UpdateDateUtcColumn(ByVal col As DevExpress.XtraGrid.Columns.GridColumn)
        ' The display format type must be DateTime for the DateUtcFormatter to be applied to the
        ' values.
        col.DisplayFormat.Format = New DateUtcFormatter()
        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
    End Sub

    Protected Overridable Sub CreateAuditColumns()
        CreateAuditDateColumn("CreationDate", "Creation Date")
        CreateAuditDateColumn("LastEditDate", "Last Edit")
    End Sub

    Private ReadOnly Property IsDataBinding() As Boolean
        Get
            Return Me.isInDataBinding
        End Get
    End Property

    Protected Sub BindGridColumn(ByVal key As String, ByVal typeID As WellaBex.CommonData.ObjectTypeID)
        BindGridColumn(Of NamedObject)(key, GlobalCache.Instance.GetNamedObjects(typeID))
    End Sub

    Protected Sub BindGridColumn(Of T As {IHasId, IHasName})(ByVal key As String, ByVal values As IEnumerable(Of T))
        ' The values are sorted by name and copied into a new array of NameWithId, which replaces
        ' any earlier entry for this key.
        cacheFilters(key) = (From temp In values Order By temp.Name Select New NameWithId(temp)).ToArray()
    End Sub

    Protected Function CreateDynColumn(ByVal key As String, Optional ByVal defVisible As Boolean = False) As DevExpress.XtraGrid.Columns.GridColumn
        ' The key serves as both the data member and the caption.
        Return CreateDynColumn(key, key, defVisible)
    End Function

    Protected Function CreateDynColumn(ByVal key As String, ByVal caption As String, Optional ByVal defVisible As Boolean = False) As DevExpress.XtraGrid.Columns.GridColumn
        Return CreateDynColumn(key, key, caption, defVisible)
    End Function

    Protected Function RemoveColumn(ByVal key As String) As Boolean
        Dim cols = GridView.Columns
        ' The collection indexer looks a column up by field name and gives Nothing when there is
        ' no match, which makes this method return False.
        Dim col = cols(key)
        If col IsNot Nothing Then
            GridView.Columns.Remove(col)
            Return True
        End If
        Return False
    End Function

    Protected Function HideColumn(ByVal key As String) As Boolean
        Dim cols = GridView.Columns
        Dim col = cols(key)
        If col IsNot Nothing Then
            ' Unlike RemoveColumn, the column stays in the collection, so the user can show it
            ' again.
            col.Visible = False
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Besides hiding the column, this removes it from the customization form, the expression
    ''' editor, the show/hide options and filtering, so the user cannot bring it back.
    ''' </summary>
    Protected Sub MakeNeverVisible(ByVal col As DevExpress.XtraGrid.Columns.GridColumn)
        col.OptionsColumn.ShowInCustomizationForm = False
        col.OptionsColumn.ShowInExpressionEditor = False
        col.OptionsColumn.AllowShowHide = False ' does not appear in ColumnChooser...
        col.OptionsFilter.AllowFilter = False
        col.Visible = False
    End Sub

    Protected Function CreateDynColumn(ByVal key As String, ByVal dataMember As String, ByVal caption As String, Optional ByVal defVisible As Boolean = False) As DevExpress.XtraGrid.Columns.GridColumn
        ' The mapping is recorded even when the column already exists. For example, ("Owner",
        ' "Owner.Name", "Owner") maps Owner to Owner.Name.
        dictKeys(key) = dataMember
        Dim cols = GridView.Columns
        Dim col = cols(dataMember)
        ' defVisible matters only when a column is created; an existing hidden column stays
        ' hidden.
        If col Is Nothing Then
            If defVisible Then
                col = cols.AddVisible(dataMember, caption)
                col.Visible = True
            Else
                col = New DevExpress.XtraGrid.Columns.GridColumn
                col.FieldName = dataMember
                col.Caption = caption
                col.Visible = False
                cols.Add(col)
            End If
        End If
        ' An empty caption leaves the existing caption unchanged.
        If String.IsNullOrEmpty(caption) = False Then col.Caption = caption
        Return col
    End Function

    Friend Overridable Sub LayoutSave()
    End Sub

    Private Sub GridEX_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub
    Private Sub GridEX_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub
    Protected Overridable ReadOnly Property LoadInvisibleFields() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overridable Function GetFilteredQuery(ByVal source As System.Linq.IQueryable) As System.Linq.IQueryable
        ' The default leaves the query unchanged; overrides can narrow it.
        Return source
    End Function
    Protected Function GetFilteredQuery() As System.Linq.IQueryable
        Return Me.GetFilteredQuery(Me.DataProvider.DataQuery)
    End Function
    Protected Overrides Sub OnDataProviderChanged()
        If Me.DataProvider Is Nothing Then Return
        ' When a wrapper exists, its resolved source replaces the provider's query before the
        ' columns are rebuilt.
        Dim queryWrapper = EnsureQueryWrapper()
        If queryWrapper IsNot Nothing Then
            Me.DataProvider.DataQuery = queryWrapper.ResolveSource
        End If

        Dim isFiltered As Boolean = False
        firstSelected = False

        Dim colNames As New List(Of String)

        ' Field names present before the rebuild. Below, if there were any, a column whose field
        ' name is not in this list is removed.
        For Each col As DevExpress.XtraGrid.Columns.GridColumn In GridView.Columns
            colNames.Add(col.FieldName)
            ' isFiltered ends up True only if the grid already had columns before the rebuild.
            isFiltered = True
        Next
        Using changeTracker = New LayoutChangeTracker(Me)
            Me.DoFixColumns()
            ' Saved settings are loaded only when no rows are selected.
            If Me.GridView.SelectedRowsCount = 0 Then LoadSettings()
            ApplyDataSource(False)

            ' try a quick fix for hiding "duplicated" unwanted columns
            Dim removeList As New List(Of DevExpress.XtraGrid.Columns.GridColumn)
            Dim dictExist As New Dictionary(Of String, DevExpress.XtraGrid.Columns.GridColumn)
            For Each col As DevExpress.XtraGrid.Columns.GridColumn In GridView.Columns
                ' Columns added by the rebuild are dropped when the grid had columns before. For
                ' example, with prior columns Name and Code, a newly added Owner column is
                ' removed.
                If isFiltered AndAlso colNames.Contains(col.FieldName) = False Then
                    removeList.Add(col)
                    Continue For
                End If
                ' For repeated field names, one column is kept and a visible one is preferred. A
                ' hidden Name followed by a visible Name loses the hidden one; if both are
                ' visible, the later one is removed.
                If dictExist.ContainsKey(col.FieldName) Then
                    ' double check VISIBLE cols only...
                    If col.Visible AndAlso dictExist(col.FieldName).Visible = False Then
                        removeList.Add(dictExist(col.FieldName))
                        dictExist(col.FieldName) = col
                    Else
                        removeList.Add(col)
                        Continue For
                    End If
                Else
                    dictExist.Add(col.FieldName, col)
                End If
            Next
            ' not correct to remove columns... while enumerating...
            For Each col In removeList
                GridView.Columns.Remove(col)
            Next
            ' An unset allowDelete counts as False; rows become deletable only when allowDelete
            ' and DeleteSupported are both true.
            If Not Me.allowDelete.HasValue Then
                Me.allowDelete = False
            End If
            If Me.allowDelete Then
                If Me.DeleteSupported Then
                    Me.GridView.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.True
                Else
                    Me.GridView.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.False
                End If
            Else
                Me.GridView.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.False
            End If
            UpdateDetails(False)

            ' Group edit needs both Edit access to the module and the group-edit action; the
            ' resulting 1 or 0 is passed to GetUiEnabled, and Enabled is written only when it
            ' changes.
            Dim vn = If(WellaBexApp.HasAccessToModule(ObjectTypeID, AccessPermissionLevels.Edit) AndAlso Settings.HasAccessToAction(PermittedAction.PERMISSION_MODULE_ACTION_ARG_GROUPEDIT), 1, 0)
            Dim enableGroupEdit As Janus.Windows.UI.InheritableBoolean = GetUiEnabled(vn)
            If cmdGroupEdit.Enabled <> enableGroupEdit Then cmdGroupEdit.Enabled = enableGroupEdit

            ' The report command and its separator always share one visibility.
            Dim visCodition = GetUiEnabled(PermittedAction.PERMISSION_MODULE_ACTION_ARG_EXCELREPORT)
            SetVisible(cmdReport, visCodition)
            SetVisible(ReportSeparator, visCodition)

            ' A grid that had no columns but gained some runs the rebuild once more; on that pass
            ' isFiltered is True, so the recursion stops.
            If Not isFiltered AndAlso GridView.Columns.Count > 0 Then OnDataProviderChanged()
        End Using
    End Sub


    Protected ReadOnly Property BindingDataSourceContext As System.Windows.Forms.BindingManagerBase
        Get
            ' Gives the binding manager that the form's BindingContext holds for the current
            ' DataSource.
            Return BindingContext(Me.DataSource)
        End Get
    End Property

    Protected Overridable Function TransformDataSource(ByVal originalSource As Object, ByVal defaultSort As Boolean) As WellaBex.BusinessLayer.IDataSource
        ' The default hands the source back unchanged.
        Return originalSource
    End Function

    Protected Overrides Sub OnInitializingChanged()
        If Not IsInitializing Then
            ' A data source application deferred during initialization is replayed with its stored
            ' flag. Its pending screen refresh is cleared as well, so the grid is not refreshed a
            ' second time.
            If _needApplyDataSourceW.HasValue Then
                ApplyDataSource(_needApplyDataSourceW.Value)
                _needApplyDataSourceW = Nothing
                _needScreenRefresh = False
            End If
            ' Refreshes the grid when only a screen refresh was put off.
            If _needScreenRefresh Then
                GridEX.Refresh()
                _needScreenRefresh = False
            End If
        End If

    End Sub
End Class
