''' <summary>
''' Lets the user choose grid columns for export and set their order, and defines the GridColumnData
''' descriptor used for extra columns. ShowDialog stores the grid and any extra descriptors, then
''' RefreshFieldList gathers candidates into mAvailableFields. Grid columns come first, then
''' non-hidden extras, with duplicate captions dropped case-insensitively. mExportFields holds the
''' chosen columns in order, and each add, remove or move refills both list boxes from these two
''' lists. The available box shows only candidates not yet chosen. OK closes the dialog only when at
''' least one field is chosen, and the caller then reads the public mExportFields.
''' </summary>
Public Class frmExportFields

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

#Region " Declarations "

    ''' <summary>
    ''' All candidate columns for the current advanced setting. They are rebuilt on each refresh and
    ''' never shown directly.
    ''' </summary>
    Private ReadOnly mAvailableFields As New List(Of IGridColumnAdapter)
    ''' <summary>
    ''' Chosen columns in export order. RefreshFieldList never clears this list, so choices survive
    ''' toggling the advanced checkbox.
    ''' </summary>
    Public ReadOnly mExportFields As New List(Of IGridColumnAdapter)
    Private _grid As IGridAdapter
    ''' <summary>
    ''' Descriptors supplied by the caller in addition to the grid's own columns. This may be
    ''' Nothing.
    ''' </summary>
    Private _extraFields() As GridColumnData

#End Region

#Region " Form Events "

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        WellaBexApp.MainForm.VisualStyleManager.AddControl(Me, True)
    End Sub

    Public Overloads Function ShowDialog(ByVal grid As IGridAdapter, ByVal parent As Form, ByVal extraFields() As GridColumnData) As DialogResult

        ' Both boxes hold column adapters and show each one's Caption property.
        Me.lbAvail.DisplayMember = "Caption"
        Me.lbVisible.DisplayMember = "Caption"
        _grid = grid
        _extraFields = extraFields
        ' The lists are filled before the modal loop starts, so the dialog opens already
        ' populated.
        RefreshFieldList()
        Return Me.ShowDialog(parent)

    End Function

    Private Sub RefreshFieldList()
        If _grid IsNot Nothing Then
            mAvailableFields.Clear()
            ' Grid columns claim their captions first, so an extra field captioned "NAME" is
            ' skipped when the grid already has "Name".
            Dim allKeys As New HashSet(Of String)(StringComparer.InvariantCultureIgnoreCase)
            For Each gridCol As IGridColumnAdapter In _grid.GetColumnsInOrder(chkShowAdvanced.Checked)
                If allKeys.Add(gridCol.Caption) Then
                    Me.AddAvailableField(gridCol)
                End If
            Next
            If _extraFields IsNot Nothing Then
                For Each c As GridColumnData In _extraFields
                    ' AndAlso short-circuits, so a hidden extra never reserves its caption. A
                    ' later extra with the same caption can still be added.
                    If Not c.Hidden AndAlso allKeys.Add(c.Caption.Caption) Then
                        Dim col As IGridColumnAdapter = _grid.CreateExtraColumn(c)
                        Me.AddAvailableField(col)
                    End If
                Next
            End If
            Me.FillAvailableList()
            Me.FillVisibleList()
            ' This is called directly because FillVisibleList raises the event only when the index
            ' actually changes. The call keeps Up/Down in step, for example when the visible box
            ' stays empty.
            lbVisible_SelectedIndexChanged(Me, EventArgs.Empty)
        End If
    End Sub

    Private Sub AddAvailableField(ByVal column As IGridColumnAdapter)
        ' Captions that are blank or only spaces are never listed, although the caller has already
        ' recorded them in the dedup set.
        If Not String.IsNullOrWhiteSpace(column.Caption) Then
            mAvailableFields.Add(column)
        End If
    End Sub

    Private Sub FillAvailableList()
        Me.lbAvail.Items.Clear()

        If Not Me.mAvailableFields Is Nothing Then
            For Each col As IGridColumnAdapter In Me.mAvailableFields
                ' Chosen columns are left out here, so each candidate appears in only one of the
                ' two boxes.
                If Not Me.mExportFields.Contains(col) Then
                    Me.lbAvail.Items.Add(col)
                End If
            Next
        End If

        'Adjust the selection
        If Me.lbAvail.Items.Count > 0 Then
            ' Selecting the first item keeps a valid selection whenever the Add button is enabled.
            Me.lbAvail.SelectedIndex = 0
            btnAdd.Enabled = True
        Else
            btnAdd.Enabled = False
        End If
    End Sub

    Private Sub AddVisibleField(ByVal column As IGridColumnAdapter, ByVal refresh As Boolean)
        ' There is no duplicate check. Callers pass only items taken from lbAvail, which excludes
        ' columns already chosen.
        Me.mExportFields.Add(column)
        If refresh Then
            Me.FillVisibleList()                       'Update the display
        End If
    End Sub

    Private Sub FillVisibleList()
        Me.lbVisible.Items.Clear()

        If Not Me.mExportFields Is Nothing Then
            For Each col As IGridColumnAdapter In Me.mExportFields
                Me.lbVisible.Items.Add(col)
            Next
        End If

        'Adjust the selection
        If Me.lbVisible.Items.Count > 0 Then
            Me.lbVisible.SelectedIndex = 0
            Me.btnRemove.Enabled = True
        Else
            Me.btnRemove.Enabled = False
        End If
    End Sub


    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        If Me.lbAvail.SelectedIndex <> -1 Then
            Dim SelectedIndex As Integer = Me.lbAvail.SelectedIndex
            Dim objCol As IGridColumnAdapter = DirectCast(Me.lbAvail.SelectedItem, IGridColumnAdapter)
            'Shuffle the items
            Me.AddVisibleField(objCol, True)            'Make the change
            ' Refilling after the add removes the chosen column from the available box and resets
            ' its selection to 0.
            Me.FillAvailableList()
            'Select the most recently added item
            Me.lbVisible.SelectedIndex = Me.lbVisible.Items.Count - 1
            'Reset the selection to the old index
            If SelectedIndex < Me.lbAvail.Items.Count Then
                ' After the removal, the item that followed moves up into the old index, so the
                ' same position is reselected.
                Me.lbAvail.SelectedIndex = SelectedIndex
            Else
                ' If the last item was taken, the new last item is selected. For example, with 5
                ' items and index 4 added, 4 remain and index 3 is selected. An emptied list gives
                ' -1, which clears the selection.
                Me.lbAvail.SelectedIndex = Me.lbAvail.Items.Count - 1
            End If
        End If

    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        If Me.lbVisible.SelectedIndex <> -1 Then
            Dim SelectedIndex As Integer = Me.lbVisible.SelectedIndex
            Dim oCol As IGridColumnAdapter = DirectCast(Me.lbVisible.SelectedItem, IGridColumnAdapter)

            'Shuffle the items
            Me.mExportFields.Remove(oCol)               'Make the change
            Me.FillVisibleList()                       'Update the display

            ' The available selection is captured before the refill, because FillAvailableList
            ' resets it to 0. It is then restored by matching Key.
            Dim oldValue As IGridColumnAdapter = DirectCast(Me.lbAvail.SelectedItem, IGridColumnAdapter)
            Me.FillAvailableList()

            If oldValue IsNot Nothing Then
                For i As Integer = 0 To Me.lbAvail.Items.Count - 1
                    If DirectCast(Me.lbAvail.Items.Item(i), IGridColumnAdapter).Key = oldValue.Key Then
                        Me.lbAvail.SelectedIndex = i
                        Exit For
                    End If
                Next
            End If

            'Reset the selection to the old index
            If SelectedIndex < Me.lbVisible.Items.Count Then
                ' The row that took the removed row's place stays selected. Otherwise the
                ' selection falls back to the last row, or to -1 when the list is empty.
                Me.lbVisible.SelectedIndex = SelectedIndex
            Else
                Me.lbVisible.SelectedIndex = Me.lbVisible.Items.Count - 1
            End If
        End If
    End Sub

    Private Sub lbVisible_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbVisible.SelectedIndexChanged
        'Button Adjustments
        btnUp.Enabled = (lbVisible.SelectedIndex > 0)
        ' Up is off on the first row and Down on the last. With 3 rows and index 2, the test 2 < 2
        ' is false, so Down is disabled.
        btnDown.Enabled = (lbVisible.SelectedIndex < Me.lbVisible.Items.Count - 1)
    End Sub


    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click

        Dim iCurrentIndex As Integer
        Dim col As IGridColumnAdapter

        'Get the current sorted col
        iCurrentIndex = Me.lbVisible.SelectedIndex
        ' This relies on lbVisible mirroring mExportFields one-to-one and in order, which
        ' FillVisibleList guarantees.
        col = mExportFields(iCurrentIndex)

        mExportFields.Remove(col)
        ' Removing and then inserting one slot earlier swaps the item with its predecessor. For
        ' example, [A,B,C] with B selected becomes [A,C], then [B,A,C].
        mExportFields.Insert(iCurrentIndex - 1, col)

        FillVisibleList()                       'Update the display

        'Set the focus
        lbVisible.SelectedIndex = iCurrentIndex - 1

    End Sub

    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click

        Dim iCurrentIndex As Integer
        Dim col As IGridColumnAdapter

        'Get the current sorted col
        iCurrentIndex = Me.lbVisible.SelectedIndex
        col = mExportFields(iCurrentIndex)

        mExportFields.Remove(col)
        ' For example, [A,B,C] with B selected becomes [A,C], then inserting at 2 gives [A,C,B].
        mExportFields.Insert(iCurrentIndex + 1, col)

        FillVisibleList()                       'Update the display

        'Set the focus
        lbVisible.SelectedIndex = iCurrentIndex + 1

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closing a modal form without setting DialogResult makes ShowDialog return Cancel.
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' With nothing chosen, OK does nothing and the dialog stays open.
        If mExportFields Is Nothing OrElse mExportFields.Count = 0 Then
            Exit Sub
        End If
        ' Setting DialogResult on a modal form closes it, and ShowDialog returns OK.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub lbAvail_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbAvail.DoubleClick
        ' Double-clicking reuses the button handler, which ignores its arguments.
        btnAdd_Click(Nothing, EventArgs.Empty) ' Call btnAdd.Click
    End Sub

    Private Sub lbVisible_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbVisible.DoubleClick
        btnRemove_Click(Nothing, EventArgs.Empty) ' Call btnRemove.Click
    End Sub

#End Region

    Private Sub chkShowAdvanced_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowAdvanced.CheckedChanged
        ' Candidates are rebuilt for the new advanced setting, while the chosen fields are kept.
        RefreshFieldList()
    End Sub
End Class

Partial Public Structure GridColumnData
    ''' <summary>
    ''' Display caption, which also supplies the key when _key is empty.
    ''' </summary>
    Private _fieldCaption As FieldCaption
    Private _key As String

    Private _hidden As Boolean
    Public Property Hidden() As Boolean
        Get
            Return _hidden
        End Get
        Set(ByVal value As Boolean)
            _hidden = value
        End Set
    End Property

    Private _Format As String
    Public Property Format() As String
        Get
            Return _Format
        End Get
        Set(ByVal value As String)
            _Format = value
        End Set
    End Property


    ''' <summary>
    ''' An empty or Nothing explicit key falls back to the caption's key. For example, New("", cap)
    ''' returns cap.Key.
    ''' </summary>
    Public ReadOnly Property Key() As String
        Get
            If Not String.IsNullOrEmpty(_key) Then
                Return _key
            End If
            Return _fieldCaption.Key
        End Get
    End Property

    Public ReadOnly Property Caption() As FieldCaption
        Get
            Return _fieldCaption
        End Get
    End Property

    Public Sub New(ByVal key As String, ByVal caption As FieldCaption)
        Me._key = key
        Me._fieldCaption = caption
    End Sub

    ''' <summary>
    ''' A column shown under its key.
    ''' </summary>
    Public Sub New(ByVal key As String)
        ' The key doubles as the caption source.
        Me.New(key, New FieldCaption(key))
    End Sub

    Public Sub New(ByVal key As String, ByVal caption As String)
        Me.New(key, New FieldCaption(key, caption))
    End Sub

    ''' <summary>
    ''' The extra-field exporters' form: caption first. The width is not kept (extra columns get the grid's default
    ''' width, see GridColumnData.Create).
    ''' </summary>
    Public Sub New(ByVal caption As String, ByVal key As String, ByVal width As Integer)
        ' The arguments are passed on in key, caption order, the reverse of this overload's
        ' parameters.
        Me.New(key, New FieldCaption(key, caption))
    End Sub

    Public Shared Function Create(ByVal source As IEnumerable(Of String)) As IEnumerable(Of GridColumnData)
        ' This is a deferred LINQ query: each string becomes a column keyed and captioned by
        ' itself. It is evaluated on enumeration, so changes to the source before then are
        ' reflected.
        Return From e In source Select New GridColumnData(e)
    End Function

End Structure
