' Shows and edits a document's line items in a GridEX grid. It sets column visibility from the
' unit-quantity settings and the discount state, checks discount and quantity edits, and
' recalculates the owning document after cell edits and deletions. Items come in two ways: picked
' in ManageItemsForm with a price level (AddNew), or added as a blank custom row (btnAddCustom).
' Both find the document through GetObjectForUpdateCalculations. The up and down buttons swap the
' current row with a neighbour and renumber ItemIndex from 1. _hasDiscount is cleared on each data
' source change, then set once any item shows a discount, and stays set until the next change.
Imports Janus.Windows.GridEX
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

Public Class DocumentItemsDataTabPageControl

    ''' <summary>
    ''' Once True, stays True until OnDataSourceChanged clears it, so the Price column does not hide
    ''' again when a discount is removed.
    ''' </summary>
    Private _hasDiscount As Boolean
    Private _alwaysShowListPrice As Boolean
    ''' <summary>
    ''' Chapter that AddNew and btnAddCustom give new items, and the one whose item list they add
    ''' to.
    ''' </summary>
    Private _ChapterID As Integer

    ''' <summary>
    ''' Price level offered in the item picker. It is reloaded from the document only when
    ''' lastParentId shows a different document, so a level picked in the dialog is kept for later
    ''' AddNew calls on the same document.
    ''' </summary>
    Private currentPriceLevelId As Guid
    Private lastParentId As Guid
    Private _hideCost As Boolean
    Private _hideCommission As Boolean

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Protected Overrides Function EnsureSaved() As Boolean
        Return True
    End Function

    Protected Overrides Sub TransformDataSource(ByRef obj As Object)

    End Sub

    ''' <summary>
    ''' Turns grid editing and deleting on or off, along with the custom-add and move-row buttons,
    ''' before the base class does its own handling.
    ''' </summary>
    Protected Overrides Sub SetEnableGridEx(ByVal enabled As Boolean)
        If enabled Then
            GridEX.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.True
            GridEX.AllowDelete = Janus.Windows.GridEX.InheritableBoolean.True
        Else
            GridEX.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.False
            GridEX.AllowDelete = Janus.Windows.GridEX.InheritableBoolean.False
        End If

        btnAddCustom.Enabled = enabled
        UiButton1.Enabled = enabled
        UiButton2.Enabled = enabled

        MyBase.SetEnableGridEx(enabled)
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        ' Cost column is hidden when items do not support cost. A later HideCost assignment sets
        ' that column's visibility directly.
        If Not DocumentItem.SupportsCost Then
            GridEX.RootTable.Columns("Cost").Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Sets up the unit-quantity columns from Item.UnitQtyParameters. It looks up each column and
    ''' checks it for Nothing, so a grid layout without a column skips it.
    ''' </summary>
    Protected Overrides Sub OnDataSourceChanged()
        Dim column As Janus.Windows.GridEX.GridEXColumn
        Dim parameters As UnitQtyParameters
        parameters = Item.UnitQtyParameters
        column = GridEX.RootTable.Columns("UnitQty")
        If column IsNot Nothing Then
            column.Visible = parameters.Enabled
            column.Caption = parameters.Label
        End If
        column = GridEX.RootTable.Columns("Quantity")
        If column IsNot Nothing Then
            column.Visible = parameters.Enabled
        End If

        column = GridEX.RootTable.Columns("UnitQtyModeID")
        If column IsNot Nothing Then
            column.Visible = parameters.Enabled
            column.Caption = parameters.ComboLabel
            column.LimitToList = True
            ' Cleared before filling so that repeated data source changes do not add the modes
            ' twice.
            column.ValueList.Clear()
            For Each kv As KeyValuePair(Of UnitQtyMode, String) In Item.ListAllUnitQtyModes
                column.ValueList.Add(kv.Key, kv.Value)
            Next
        End If

        ' Clears the latch so the new items are scanned again.
        _hasDiscount = False
        UpdatePriceVisibility()

        MyBase.OnDataSourceChanged()
    End Sub

    ''' <summary>
    ''' Scans the items only while no discount has been found, and stops at the first discounted
    ''' one. A data source that is not an IEnumerable(Of DocumentItem) leaves the latch False, so
    ''' only AlwaysShowListPrice can show Price then.
    ''' </summary>
    Private Sub UpdatePriceVisibility()
        If Not _hasDiscount Then
            Dim coll As IEnumerable(Of DocumentItem)
            coll = TryCast(DataSource, IEnumerable(Of DocumentItem))
            If coll IsNot Nothing Then
                For Each i As DocumentItem In coll
                    If HasDiscount(i) Then
                        _hasDiscount = True
                        Exit For
                    End If
                Next
            End If
        End If

        GridEX.RootTable.Columns("Price").Visible = (_hasDiscount OrElse _alwaysShowListPrice)

    End Sub

    ''' <summary>
    ''' For example, ListPrice 10 and DiscountedPrice 9 give True even when Discount is 0. ListPrice
    ''' 10, DiscountedPrice 10 and Discount 0 give False.
    ''' </summary>
    Private Shared Function HasDiscount(ByVal item As DocumentItem) As Boolean
        Return (item.ListPrice <> item.DiscountedPrice OrElse item.Discount <> 0)
    End Function

    <ComponentModel.DefaultValue(False)> _
    Public Property AlwaysShowListPrice() As Boolean
        Get
            Return _alwaysShowListPrice
        End Get
        Set(ByVal value As Boolean)
            ' Applied at once: setting True shows Price, and setting False hides it only if no
            ' discount has been latched.
            _alwaysShowListPrice = value
            UpdatePriceVisibility()
        End Set
    End Property

    Protected Overrides ReadOnly Property CheckObjectAccessParameters() As CheckObjectAccessParameters
        Get
            Return New CheckObjectAccessParameters() With {.CheckOwner = True}
        End Get
    End Property

    Protected Overrides ReadOnly Property ParentObjectTypeID() As CommonData.ObjectTypeID
        Get
            Return ObjectTypeID.Unknown
        End Get
    End Property

    Protected Overrides ReadOnly Property OwnObjectTypeID() As CommonData.ObjectTypeID
        Get
            Return ObjectTypeID.Unknown
        End Get
    End Property


    Public Property ChapterID() As Integer
        Get
            Return _ChapterID
        End Get
        Set(ByVal value As Integer)
            _ChapterID = value
        End Set
    End Property

    <ComponentModel.DefaultValue(False)> _
    Public Property HideCost() As Boolean
        Get
            Return _hideCost
        End Get
        Set(ByVal value As Boolean)
            _hideCost = value
            ' Sets the column directly, without looking at DocumentItem.SupportsCost.
            GridEX.RootTable.Columns("Cost").Visible = Not value
        End Set
    End Property

    <ComponentModel.DefaultValue(False)> _
    Public Property HideCommission() As Boolean
        Get
            Return _hideCommission
        End Get
        Set(ByVal value As Boolean)
            _hideCommission = value
            GridEX.RootTable.Columns("CommissionRate").Visible = Not value
        End Set
    End Property

    ''' <summary>
    ''' Opens the item picker and adds one new DocumentItem per checked item to the current chapter
    ''' of the owning document.
    ''' </summary>
    Protected Overrides Sub AddNew()
        Using f As New ManageItemsForm
            f.Size = My.Settings.ManageProductsSize
            Dim docSource As ISupportsDocument(Of IOwnerDocument)
            docSource = TryCast(Me.DataSource, ISupportsDocument(Of IOwnerDocument))
            If docSource IsNot Nothing Then
                Dim doc As IOwnerDocument
                doc = docSource.GetDocument
                If doc IsNot Nothing Then
                    Dim docH As IHasId = TryCast(doc, IHasId)
                    ' The price level is taken from the document only when the document id differs
                    ' from the last one seen.
                    If docH IsNot Nothing AndAlso docH.Id <> lastParentId Then
                        lastParentId = docH.Id
                        currentPriceLevelId = doc.CurrentPriceLevelID
                    End If
                End If
            End If

            f.ShowPriceLevels = True
            f.CurrentPriceLevelId = currentPriceLevelId

            If f.ShowDialog(Me.ParentForm) = System.Windows.Forms.DialogResult.OK Then
                ' Keeps the level the user left in the dialog for the next call.
                currentPriceLevelId = f.CurrentPriceLevelId

                Dim obj As IDocumentObject
                obj = GetObjectForUpdateCalculations()
                If obj IsNot Nothing Then

                    For Each m As Item In f.CheckedItems
                        Dim i As DocumentItem
                        i = BusinessLayer.DocumentItem.NewDocumentItem(obj.Id)
                        i.SetItem(m)
                        i.Quantity = 1
                        ' For example, if GetPrice returns 12.5 for the level, ListPrice is 12.5
                        ' and the level is kept. If it returns 0, m.Price is used and PriceLevelId
                        ' is set to Guid.Empty.
                        Dim price As Decimal = m.GetPrice(currentPriceLevelId)
                        If price <= 0 Then
                            price = m.Price
                            ' Reset price level if price is not
                            ' defined.
                            i.PriceLevelId = System.Guid.Empty
                        Else
                            i.PriceLevelId = currentPriceLevelId
                        End If
                        i.ListPrice = price
                        i.ItemChapterId = ChapterID
                        obj.GetItems(ChapterID).AddItem(i)
                    Next

                    ' Recalculated once, after all the picked items have been added.
                    obj.UpdateCalculations()

                    ' Saved here only when the control sits directly on the main form. Inside a
                    ' data form, saving is left to that form.
                    If Me.FindForm Is WellaBexApp.MainForm Then
                        Dim o As IClaritySaveable
                        o = TryCast(obj, IClaritySaveable)
                        If o IsNot Nothing Then o.SaveObject()
                    End If

                    WellaBexApp.MainForm.UpdateCurrentBindings()
                End If
            End If
        End Using
    End Sub

    Protected Overrides Function EditInternal() As Boolean
        ' Do nothing
        Return False
    End Function

    ''' <summary>
    ''' Finds the owning document. On a DataForm it is the current item of the form's BindingContext
    ''' for its DataSource. On MainForm it is the current content view item. For any other host it
    ''' is Nothing. DirectCast throws if the current item is not an IDocumentObject.
    ''' </summary>
    Private Function GetObjectForUpdateCalculations() As IDocumentObject
        If TypeOf Me.ParentForm Is DataForm Then
            ' If we're shown within a document data form
            Return DirectCast(DirectCast(Me.ParentForm, DataForm).BindingContext( _
                DirectCast(Me.ParentForm, DataForm).DataSource).Current, IDocumentObject)
        ElseIf TypeOf Me.ParentForm Is MainForm Then
            Return DirectCast(WellaBexApp.MainForm.CurrentContentView.CurrentItem, IDocumentObject)
        End If
        Return Nothing
    End Function

    Private Sub UpdateCalculations()
        Dim obj As IDocumentObject
        obj = GetObjectForUpdateCalculations()
        If obj IsNot Nothing Then
            ' A failing recalculation is reported and the cell edit still completes. Price
            ' visibility is refreshed either way.
            Try
                obj.UpdateCalculations()
            Catch ex As Exception
                GCF.LogService.ShowEx(ex)
            End Try
            ' After document recalculation, price may gain the discount, so update visibility.
            UpdatePriceVisibility()
        End If
    End Sub

    ' Called when row is deleted (or deletion is canceled).
    Protected Overrides Function Delete() As Boolean
        ' Recalculates only when the base class reports that the row was really deleted.
        If MyBase.Delete Then
            UpdateCalculations()
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Works out the owner id for a new grid row from a SalesDataForm's current binding item or
    ''' from the main form's current item. It returns Nothing when no id is found.
    ''' </summary>
    Friend Overrides Function GetNewItem() As ICslaTransition
        Dim ownerId As Guid = Guid.Empty

        If TypeOf Me.ParentForm Is SalesDataForm Then
            Dim parentObject As IHasId = CType(CType(ParentForm, SalesDataForm).BindingContext( _
                CType(ParentForm, SalesDataForm).DataSource).Current, IHasId)

            If parentObject IsNot Nothing Then
                ownerId = parentObject.Id
            End If

        ElseIf Me.ParentForm.GetType() Is GetType(MainForm) Then
            If WellaBexApp.MainForm.CurrentContentView.CurrentItem IsNot Nothing Then
                Try
                    ' If the cast fails, the exception is swallowed and ownerId stays Guid.Empty,
                    ' so no item is created.
                    ownerId = CType(WellaBexApp.MainForm.CurrentContentView.CurrentItem, IHasId).Id
                Catch ex As Exception

                End Try
            End If
        End If
        If ownerId <> Guid.Empty Then
            Return BusinessLayer.DocumentItem.NewDocumentItem(ownerId)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Checks edits before they are committed. Discount must be between 0 and 100 inclusive, so 120
    ''' cancels the edit. Quantity must not be negative, so 0 is allowed.
    ''' </summary>
    Private Sub GridEX_UpdatingCell(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.UpdatingCellEventArgs) Handles GridEX.UpdatingCell
        Try
            Select Case e.Column.Key
                Case "Discount"
                    Dim num As Double? = UserFieldsHelper.TryGetDoubleValue(CStr(e.Value))
                    If num > 100 Or num < 0 Then
                        WellaBexApp.Show(Me.ParentForm, "Please input correct Number value.", WellaBexApp.MessageCaption)
                        e.Cancel = True
                        Return
                    End If
                Case "Quantity"
                    ' Decimal.Parse throws on text that is not a number. The Catch below then
                    ' shows the same message and cancels the edit.
                    Dim num As Decimal = Decimal.Parse(CStr(e.Value))
                    If num < 0 Then
                        WellaBexApp.Show(Me.ParentForm, "Please input correct Number value.", WellaBexApp.MessageCaption)
                        e.Cancel = True
                        Return
                    End If
            End Select
        Catch ex As Exception
            WellaBexApp.Show(Me.ParentForm, "Please input correct Number value.", WellaBexApp.MessageCaption)
            e.Cancel = True
        End Try
    End Sub

    ''' <summary>
    ''' Each committed cell edit recalculates the document and refreshes Price visibility.
    ''' </summary>
    Private Sub GridEX_CellUpdated(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX.CellUpdated
        UpdateCalculations()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        ' Do nothing here. btnDelete_Click will be called and the user 
        ' will be requested to ask permission to delete the row. After
        ' the real deletion Delete will be triggered and 
        ' UpdateCalculations() will be called.
    End Sub

    Private Sub UiButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UiButton1.Click
        ChangeCurrentRowIndex(-1)
    End Sub

    Private Sub UiButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UiButton2.Click
        ChangeCurrentRowIndex(1)
    End Sub

    ''' <summary>
    ''' Commits the current edit, then swaps the current row with the row pos steps away in the
    ''' data-row array. It does nothing when there is no current row or the target is out of range.
    ''' </summary>
    Private Sub ChangeCurrentRowIndex(ByVal pos As Integer)
        Dim row As GridEXRow = GridEX.CurrentRow
        If row Is Nothing Then Return
        row.EndEdit()
        Dim currIndex As Integer = row.Position + pos
        If currIndex < 0 Then Return
        Dim rows() As GridEXRow = GridEX.GetDataRows
        If currIndex >= rows.Length Then Return
        ' The target is found by its grid Position rather than by array index. The two array slots
        ' are then swapped.
        Dim row1 As GridEXRow = rows.FirstOrDefault(Function(x) x.Position = currIndex)
        If row1 Is Nothing Then Return
        Dim oldPos As Integer = Array.IndexOf(rows, row)
        Dim newPos As Integer = Array.IndexOf(rows, row1)
        rows(oldPos) = row1
        rows(newPos) = row

        ' For example, with rows at positions 0, 1 and 2, current row 1 and pos -1, the array
        ' becomes [row1, row0, row2], so their items get ItemIndex 1, 2 and 3 in that order.
        UpdateDataIndex(rows)

    End Sub

    ''' <summary>
    ''' With Nothing passed in, the grid's current data rows are used. The numbering starts at 1 and
    ''' counts only rows bound to a DocumentItem, so other rows do not leave gaps.
    ''' </summary>
    Private Sub UpdateDataIndex(ByVal dataRows() As GridEXRow)
        If dataRows Is Nothing Then dataRows = GridEX.GetDataRows
        If dataRows Is Nothing Then Return
        Dim i As Integer = 0
        For Each row As GridEXRow In dataRows
            Dim item As DocumentItem
            item = TryCast(row.DataRow, DocumentItem)
            If item IsNot Nothing Then
                i += 1
                item.ItemIndex = i
            End If
        Next
    End Sub

    Private Sub btnAddNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddNew.Click
        ' Do nothing here. If user pressed AddNew from MainForm, then NewObjectEvent will be fired.
        ' If user pressed AddNew from within the Data form, then AddNew() will be called.
    End Sub

    Private Sub btnAddCustom_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddCustom.Click
        Try
            Dim obj As IDocumentObject
            obj = GetObjectForUpdateCalculations()
            If obj IsNot Nothing Then
                Dim items As DocumentItems
                items = obj.GetItems(ChapterID)

                Dim item As DocumentItem
                ' Reuses an existing blank custom item (no ItemId and no ItemNumber) in this
                ' chapter, so repeated clicks do not pile up empty rows.
                item = items.FirstOrDefault(Function(x) (x.ItemId = Guid.Empty AndAlso String.IsNullOrEmpty(x.ItemNumber)))
                If item Is Nothing Then
                    item = BusinessLayer.DocumentItem.NewDocumentItem(obj.Id)
                    item.ListPrice = 0
                    item.ItemChapterId = ChapterID

                    items.AddItem(item)
                End If
                ' Assign some value to quantity, we cannot leave it 0
                If item.Quantity <= 0 Then
                    item.Quantity = 1
                End If

                ' The row can be Nothing if the grid does not show the item yet. The selection and
                ' focus steps are then skipped, but the recalculation below still runs.
                Dim row As Janus.Windows.GridEX.GridEXRow = GridEX.GetRow(item)
                If Not row Is Nothing Then
                    ' Locate the row.
                    GridEX.Row = row.Position
                    ' Starts editing at the ItemNumber cell, where the custom item gets its
                    ' number.
                    GridEX.CurrentColumn = GridEX.CurrentRow.Cells("ItemNumber").Column
                    GridEX.Focus()
                    ' Set focus to the first editable cell.
                    GridEX.CurrentRow.BeginEdit()
                    ' Place the cell in edit mode (making it editable).
                    GridEX.EditMode = Janus.Windows.GridEX.EditMode.EditOn
                End If

                obj.UpdateCalculations()
                WellaBexApp.MainForm.UpdateCurrentBindings()
            End If
        Catch ex As Exception
            ' Any failure, including one from recalculation, is reported and the click has no
            ' other effect.
            GCF.LogService.ShowEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' UnitQty can be edited only when the row's item uses UnitQtyMode.UseTime. Rows that are not
    ''' bound to a DocumentItem are blocked.
    ''' </summary>
    Private Sub GridEX_EditingCell(ByVal sender As Object, ByVal e As EditingCellEventArgs) Handles GridEX.EditingCell
        Select Case e.Column.Key
            Case "UnitQty"
                Dim item As DocumentItem
                item = TryCast(GridEX.CurrentRow.DataRow, DocumentItem)
                If item Is Nothing OrElse item.UnitQtyModeId <> UnitQtyMode.UseTime Then
                    e.Cancel = True
                Else
                    e.Cancel = False
                End If

        End Select
    End Sub

    Private Sub GridEX_FormattingRow(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles GridEX.FormattingRow
    End Sub

    Private Sub GridEX_EndCustomEdit(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.EndCustomEditEventArgs) Handles GridEX.EndCustomEdit
    End Sub

    Private Sub GridEX_InitCustomEdit(ByVal sender As System.Object, ByVal e As Janus.Windows.GridEX.InitCustomEditEventArgs) Handles GridEX.InitCustomEdit
    End Sub

    Private Sub GridEX_CellValueChanged(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX.CellValueChanged
        ' Pushes a changed mode into the bound item at once, so GridEX_EditingCell sees the new
        ' UnitQtyModeId before the row is left.
        If e.Column.Key = "UnitQtyModeID" Then
            Me.GridEX.UpdateData()
        End If

    End Sub

End Class
