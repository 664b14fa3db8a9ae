' Edits the definition of a custom field, which holds a name, a data type, a display format,
' drop-down values, a description, an enabled flag and, for the hierarchical type, a tree of named
' values. InitFromObject copies a field into the controls and rebuilds the tree with ShowNodes.
' When OK is pressed, ValidateItem runs before the dialog result is set. UpdateObject writes the
' controls back and walks the tree with CollectNodes to save each value, then deletes the values
' that were removed. Each tree node's Tag carries its NamedObject, so a value keeps its identity
' through renames and drag-moves. Changing the data type calls SetFormats, which rebinds the
' format list and enables or hides the matching editors.
Imports WellaBex.BusinessLayer
Imports System.Linq
Imports WellaBex.CommonData
Imports System.ComponentModel
Imports WellaBex.CommonData.MetaData
Imports WellaBex.DAL
Imports Dotnet = System
Public Class CreateCustomFieldForm
    ''' <summary>
    ''' Parent ID shared by the top-level tree values. InitFromObject sets it to the field's Id, and
    ''' UpdateObject sets it on first save when it is still empty.
    ''' </summary>
    Private rootHierarchyID As Guid
    Private _CheckObjectTypeID As ObjectTypeID
    Private _nameValidator As FieldNameValidator
    Private _field As ICustomField

    ''' <summary>
    ''' InitFromObject binds the type list before the form loads, which gives cbxDataType items. The
    ''' load step therefore fills the list with every type only when the form is opened without
    ''' calling InitFromObject first.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        If cbxDataType.Items.Count = 0 Then
            InitializeTypeDropDowns(Nothing)
        End If
        MyBase.OnLoad(e)
    End Sub

    Private Sub CreateSimpleItemForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Trims each line, drops blank ones and removes case-insensitive duplicates, keeping the first
    ''' spelling in order. For example, " Red", "red", "", "Blue" becomes "Red", "Blue".
    ''' ValidateItem compares this count with the raw line count, and UpdateObject stores this
    ''' cleaned list.
    ''' </summary>
    Private Function CollectUniqueDropDownLines() As String()
        Return (From x In Me.txtDropDownValues.Lines
                Let y = x.Trim
                Where Not String.IsNullOrEmpty(y)
                Select y).Distinct(Dotnet.StringComparer.InvariantCultureIgnoreCase).ToArray
    End Function

    Public Sub UpdateObject(ByVal field As ICustomField)
        field.Name = Me.txtName.Text
        field.DataType = CStr(cbxDataType.SelectedItem.DataRow)
        field.DataFormat = CStr(cbxDataFormat.SelectedValue)
        field.DropDownValues = String.Join(Environment.NewLine, Me.CollectUniqueDropDownLines)
        field.Description = txtDescription.Text
        field.Enabled = chkEnabled.Checked
        ' Only the hierarchical type persists the tree. Other types leave the NamedObjects
        ' untouched.
        If field.DataType = "HierarchicalMultiSelect" Then
            'collect
            Dim d As New Dictionary(Of Guid, NamedObject)
            ' A field that was never loaded through InitFromObject has no root yet, so its own Id
            ' becomes the parent of the top-level values.
            If Me.rootHierarchyID = Guid.Empty Then
                Me.rootHierarchyID = field.Id
            End If
            CollectNodes(Me.rootHierarchyID, treeViewValues.Nodes, d)
            Dim o As NamedObject = NamedObject.NewNamedObject()
            ' Every value still in the tree is saved, whether it is new or existing, so changes to
            ' Name and Order are written.
            For Each item In d.Values
                item.SaveObject()
            Next

            ' Any value loaded or saved earlier whose ID no longer appears in the tree was deleted
            ' in the UI, together with its subtree, so it is deleted here as well.
            If Not oldTreeIds Is Nothing Then
                For Each item In oldTreeIds
                    If Not d.ContainsKey(item.ID) Then
                        'delete old
                        item.DeleteObject()
                    End If
                Next
            End If
            ' Taking a new snapshot makes a second UpdateObject call compare against what was just
            ' saved, so nothing is deleted twice.
            oldTreeIds = d.Values.ToArray
        End If
    End Sub

    ''' <summary>
    ''' Depth-first walk that fills d with one NamedObject per node, keyed by ID. A node without a
    ''' Tag gets a new object whose ObjectTypeID is its parent's ID, and the tree's parent links are
    ''' stored in that field. Order restarts at 1 in each sibling list, so for siblings A, B, C the
    ''' orders are 1, 2 and 3. d.Add throws if the same ID is reached twice.
    ''' </summary>
    Private Shared Sub CollectNodes(ByVal parentID As Guid, ByVal nodes As System.Windows.Forms.TreeNodeCollection, ByVal d As Dictionary(Of Guid, NamedObject))
        Dim no As NamedObject
        Dim n As TreeNode
        Dim order As Integer = 0
        For Each n In nodes
            If n.Tag Is Nothing Then
                no = NamedObject.NewNamedObject
                no.ObjectTypeID = parentID
                n.Tag = no
            Else
                no = CType(n.Tag, NamedObject)
            End If
            order += 1
            no.Order = order
            no.Name = n.Text
            d.Add(no.ID, no)
            CollectNodes(no.ID, n.Nodes, d)
        Next
    End Sub

    Public Property CheckObjectTypeID() As ObjectTypeID
        Get
            Return _CheckObjectTypeID
        End Get
        Set(ByVal value As ObjectTypeID)
            _CheckObjectTypeID = value
        End Set
    End Property
    ''' <summary>
    ''' Creates the validator on first access and binds it to txtName and to CheckObjectTypeID as it
    ''' is at that moment. Because of this, CheckObjectTypeID has to be set before InitFromObject or
    ''' OK first touch this property.
    ''' </summary>
    Private ReadOnly Property NameValidator() As FieldNameValidator
        Get
            If Me._nameValidator Is Nothing Then
                UIUtils.CreateComponent(Me.components, Me._nameValidator)
                _nameValidator.Init(Me.txtName, Me.CheckObjectTypeID)
                _nameValidator.ErrorProvider = Me.ErrorProvider1
            End If
            Return Me._nameValidator
        End Get
    End Property

    ''' <summary>
    ''' The order matters. InitializeTypeDropDowns ends in SetFormats, which rebinds cbxDataFormat.
    ''' The stored format is therefore selected only after that, or the rebind would discard it.
    ''' </summary>
    Public Sub InitFromObject(ByVal field As ICustomField)
        _field = field
        Me.NameValidator.FieldId = field.Id
        Me.txtName.Text = field.Name
        InitializeTypeDropDowns(field.DataType)
        cbxDataFormat.SelectedValue = field.DataFormat
        'value in text box should be the same as in dropdown list: remove duplicates
        Me.txtDropDownValues.Lines = field.DropDownValues.Split(Environment.NewLine.ToCharArray, StringSplitOptions.RemoveEmptyEntries).Distinct(Dotnet.StringComparer.InvariantCultureIgnoreCase).ToArray
        txtDescription.Text = field.Description
        chkEnabled.Checked = field.Enabled
        Me.rootHierarchyID = field.Id
        treeViewValues.Nodes.Clear()
        ' Loads every stored value under this field at once. ShowNodes then builds the tree from
        ' this flat array, and the same array becomes the baseline for deletions.
        Dim arr As NamedObject() = NamedObjects.GetNamedObjectsAsHierarchy(field.Id, False).ToArray
        ShowNodes(rootHierarchyID, treeViewValues.Nodes, arr)
        Me.oldTreeIds = arr
    End Sub
    ''' <summary>
    ''' NamedObjects that were last loaded or saved. UpdateObject deletes the ones missing from the
    ''' current tree.
    ''' </summary>
    Private oldTreeIds As NamedObject()

    ''' <summary>
    ''' Adds, under nodes, every element whose ObjectTypeID equals pID, sorted by Order, and then
    ''' recurses with each element's ID as the new parent. Elements whose parent is not reachable
    ''' from the root are never shown.
    ''' </summary>
    Private Shared Sub ShowNodes(ByVal pID As Guid, ByVal nodes As System.Windows.Forms.TreeNodeCollection, ByVal allNodes As NamedObject())
        For Each no In From x In allNodes Where x.ObjectTypeID = pID Order By x.Order
            Dim n As TreeNode = nodes.Add(no.Name)
            n.Tag = no
            ShowNodes(no.ID, n.Nodes, allNodes)
        Next
    End Sub

    ''' <summary>
    ''' Item for the format combo box. Format is the bound value stored in DataFormat, and Example
    ''' is the text shown to the user.
    ''' </summary>
    Private Class FormatExample
        Public Sub New(ByVal format As String, ByVal example As String)
            _format = format
            _example = example
        End Sub
        Private _format As String
        Private _example As String
        Public ReadOnly Property Example() As String
            Get
                Return _example
            End Get
        End Property
        Public ReadOnly Property Format() As String
            Get
                Return _format
            End Get
        End Property
        Public Overrides Function ToString() As String
            Return _example
        End Function
    End Class

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' With no value, every type is offered. Given a current type, only types in the same category
    ''' are offered: numeric, date, or neither of these, as reported by DatabaseFieldInfo for the
    ''' type each name maps to. The current type is then placed first, exactly once, even if the
    ''' filter removed it.
    ''' </summary>
    Private Sub InitializeTypeDropDowns(ByVal value As String)
        Dim strings As New List(Of String)
        strings.Add("Text")
        strings.Add("Number")
        strings.Add("DateTime")
        strings.Add("Percent")
        strings.Add("Currency")
        strings.Add("DropDown")
        strings.Add("DropDownMultiSelect")
        strings.Add("HierarchicalMultiSelect")
        strings.Add("ForeignID")
        strings.Add("Link")
        If Not String.IsNullOrEmpty(value) Then
            Dim origInfo As DatabaseFieldInfo = New DatabaseFieldInfo
            With origInfo
                .FieldType = UserFieldsHelper.GetDatabaseFieldType(value)
            End With
            Dim tmp As New List(Of String)
            For Each x In strings
                Dim newinfo As DatabaseFieldInfo = New DatabaseFieldInfo
                With newinfo
                    .FieldType = UserFieldsHelper.GetDatabaseFieldType(x)
                End With
                Dim ok As Boolean
                If origInfo.IsNumeric Then
                    ok = newinfo.IsNumeric
                ElseIf origInfo.IsDate Then
                    ok = newinfo.IsDate
                Else
                    ok = Not newinfo.IsNumeric AndAlso Not newinfo.IsDate
                End If
                If ok Then
                    tmp.Add(x)
                End If
            Next
            ' Remove does nothing when value was filtered out, so the Insert that follows always
            ' leaves exactly one copy at index 0.
            tmp.Remove(value)
            tmp.Insert(0, value)
            strings = tmp
        End If
        cbxDataType.DataSource = strings
        If Not String.IsNullOrEmpty(value) Then
            cbxDataType.SelectedValue = value
        End If
        SetFormats()
    End Sub

    ''' <summary>
    ''' Returning Nothing from this Boolean function yields False, which keeps the dialog open.
    ''' </summary>
    Private Function ValidateItem() As Boolean
        If Not NameValidator.Validate() Then
            Return Nothing
        End If

        ' The text box is both enabled and visible only for DropDown and DropDownMultiSelect,
        ' because the hierarchical type hides it.
        If txtDropDownValues.Enabled AndAlso txtDropDownValues.Visible Then
            ' A count mismatch means some lines are blank, whitespace-only or duplicates. Choosing
            ' OK continues, and UpdateObject later stores only the cleaned lines.
            If Me.CollectUniqueDropDownLines.Length <> txtDropDownValues.Lines.Length Then
                If WellaBexApp.Show(Me, "Some of dropdown items are duplicate or empty. Do you want to correct that automatically?", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) <> System.Windows.Forms.DialogResult.OK Then
                    Return Nothing
                End If
            End If
            ' Stored multi-select values are joined with ", ", so a value containing that sequence
            ' could be split or matched wrongly. OK returns to editing, and Cancel keeps the
            ' input. Each offending line prompts separately.
            If CStr(cbxDataType.SelectedValue) = "DropDownMultiSelect" Then
                For Each x In txtDropDownValues.Lines
                    If x.Contains(", ") Then
                        If WellaBexApp.Show(Me, "You can have comma in the value but it should not be followed by a space. ', ' is a separator between values. Using this in DropDownMultiSelect mode may result in false positive matches. Do you want to correct your input?", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.OK Then
                            Return Nothing
                        End If
                    End If
                Next
            End If
        End If
        Return True
    End Function

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        If ValidateItem() Then
            ' Clears the business-layer cache before closing, so later reads do not use field data
            ' cached before this edit.
            WellaBex.BusinessLayer.GlobalCache.ClearCache()
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub cbxDataType_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxDataType.SelectedValueChanged
        SetFormats()
    End Sub

    ''' <summary>
    ''' Rebinds the format list for the selected type and toggles the editors. Text has a single
    ''' empty format, and the drop-down and link types have none. The format box is enabled only
    ''' when there is more than one choice. Examples are formatted in the current culture, and date
    ''' examples use the current time.
    ''' </summary>
    Private Sub SetFormats()
        Dim selectedValue As String = CStr(Me.cbxDataType.SelectedValue)
        ' Clearing DataSource first lets DisplayMember and ValueMember be changed without binding
        ' the old list to the new members.
        cbxDataFormat.DataSource = Nothing
        Dim lx As New List(Of FormatExample)
        Select Case selectedValue
            Case "Text"
                lx.Add(New FormatExample("", "Text"))
            Case "Number"
                lx.Add(New FormatExample("N", String.Format("Default decimal digits: {0:N} {1:N}", 1234.567F, -1234.567F)))
                lx.Add(New FormatExample("N0", String.Format("Without decimal digits: {0:N0} {1:N0}", 1234.567F, -1234.567F)))
                lx.Add(New FormatExample("N1", String.Format("1 decimal digit: {0:N1} {1:N1}", 1234.567F, -1234.567F)))
                lx.Add(New FormatExample("N2", String.Format("2 decimal digits: {0:N2} {1:N2}", 1234.567F, -1234.567F)))
                lx.Add(New FormatExample("G", String.Format("Without format: {0:G} {1:G}", 1234.567F, -1234.567F)))
            Case "DateTime"
                Dim dt As DateTime = DateTime.Now

                lx.Add(New FormatExample("d", String.Format("{0:d}", dt)))
                lx.Add(New FormatExample("D", String.Format("{0:D}", dt)))
                lx.Add(New FormatExample("t", String.Format("{0:t}", dt)))
                lx.Add(New FormatExample("T", String.Format("{0:T}", dt)))
                lx.Add(New FormatExample("f", String.Format("{0:f}", dt)))
                lx.Add(New FormatExample("F", String.Format("{0:F}", dt)))
                lx.Add(New FormatExample("g", String.Format("{0:g}", dt)))
                lx.Add(New FormatExample("G", String.Format("{0:G}", dt)))
                lx.Add(New FormatExample("M", String.Format("{0:M}", dt)))
                lx.Add(New FormatExample("Y", String.Format("{0:Y}", dt)))
            Case "Percent"
                lx.Add(New FormatExample("P0", String.Format("Without decimal digits: {0:P0} {1:P0}", 0.654321F, -0.654321F)))
                lx.Add(New FormatExample("P1", String.Format("1 decimal digit: {0:P1} {1:P1}", 0.654321F, -0.654321F)))
                lx.Add(New FormatExample("P2", String.Format("2 decimal digits: {0:P2} {1:P2}", 0.654321F, -0.654321F)))
                lx.Add(New FormatExample("P", String.Format("Default decimal digits: {0:P} {1:P}", 0.654321F, -0.654321F)))
            Case "Currency"
                lx.Add(New FormatExample("C0", String.Format("{0:C0} {1:C0}", 12345.6F, -12345.6F)))
                lx.Add(New FormatExample("C2", String.Format("{0:C2} {1:C2}", 12345.6F, -12345.6F)))
            Case "DropDown"
            Case "DropDownMultiSelect"
            Case "HierarchicalMultiSelect"
        End Select

        cbxDataFormat.DisplayMember = "Example"
        cbxDataFormat.ValueMember = "Format"
        cbxDataFormat.DataSource = lx


        Dim treeEnabled As Boolean = False
        Dim dataFormatEnabled As Boolean = lx.Count > 1
        Dim dropDownEnabled As Boolean = False
        Select Case selectedValue
            Case "DropDown"
                dropDownEnabled = True
            Case "DropDownMultiSelect"
                dropDownEnabled = True
            Case "HierarchicalMultiSelect"
                dropDownEnabled = True
                treeEnabled = True
            Case "ForeignID"
            Case "Link"
            ' Types without drop-down values lose any typed values, so none are saved for them.
            ' ForeignID and Link keep the text but disable the box.
            Case Else
                Me.txtDropDownValues.Text = ""
        End Select

        treeValues.Visible = treeEnabled
        treeValues.Enabled = treeEnabled

        cbxDataFormat.Enabled = dataFormatEnabled
        lblDataFormat.Enabled = dataFormatEnabled
        txtDropDownValues.Enabled = dropDownEnabled
        lblDropDownValues.Enabled = dropDownEnabled

        ' The tree replaces the plain values box for the hierarchical type, which also takes that
        ' box out of the checks in ValidateItem.
        txtDropDownValues.Visible = Not treeEnabled
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    End Sub

    Private Sub cmdShowMore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowMore.Click
        Me.cmdShowMore.Enabled = False
        ' Grows the form to reveal the lower controls: the bottom of chkEnabled plus the gap
        ' between cmdShowMore and lblDescription plus 30 pixels. For example, 200 + (120 − 110) +
        ' 30 gives 240. The button is disabled afterward, so the resize happens only once.
        Me.Height = Me.chkEnabled.Bottom + (Me.lblDescription.Top - Me.cmdShowMore.Bottom) + 30
    End Sub

    Private Sub treeValues_AddingRecord(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs)
    End Sub

    ''' <summary>
    ''' Each trimmed, non-blank line becomes a child of the selected node, or a top-level node if
    ''' nothing is selected. A line is skipped when a sibling already has that text, ignoring case.
    ''' Because nodes added earlier are part of colIterate, the input "A", "a" adds a single node.
    ''' New nodes have no Tag, so UpdateObject creates them.
    ''' </summary>
    Private Sub cmdAddValues_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddValues.Click
        Dim colIterate As TreeNodeCollection
        If Me.treeViewValues.SelectedNode IsNot Nothing Then
            colIterate = Me.treeViewValues.SelectedNode.Nodes
        Else
            colIterate = Me.treeViewValues.Nodes
        End If
        For Each s As String In Me.txtAddValues.Lines
            Dim l As String = s.Trim
            If Not String.IsNullOrEmpty(l) Then
                Dim found As Boolean = False
                For Each o As TreeNode In colIterate
                    If String.Equals(o.Text, l, StringComparison.CurrentCultureIgnoreCase) Then
                        found = True
                        Exit For
                    End If
                Next
                If Not found Then
                    colIterate.Add(l)
                End If
            End If
        Next
        If Me.treeViewValues.SelectedNode IsNot Nothing Then
            Me.treeViewValues.SelectedNode.Expand()
        End If
        'clear text box
        txtAddValues.Text = ""
    End Sub

    ''' <summary>
    ''' Edit and delete need a target. The MouseClick handler clears the selection on a click in
    ''' empty space, which disables both items.
    ''' </summary>
    Private Sub ContextMenuStrip1_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        Dim nodeSelected As Boolean = Me.treeViewValues.SelectedNode IsNot Nothing
        Me.EditNodeToolStripMenuItem.Enabled = nodeSelected
        Me.DeleteNodeToolStripMenuItem.Enabled = nodeSelected
    End Sub

    Private Sub treeViewValues_AfterLabelEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles treeViewValues.AfterLabelEdit
        ' A null Label means the text was not changed. A label that is only whitespace is
        ' rejected, and the old text is kept.
        If e.Label IsNot Nothing AndAlso e.Label.Trim.Length = 0 Then
            'cancel 
            e.CancelEdit = True
        End If
    End Sub

    Private Sub treeViewValues_BeforeLabelEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles treeViewValues.BeforeLabelEdit

    End Sub

    Private Sub treeViewValues_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles treeViewValues.MouseClick
        ' Any click selects the node under the pointer, or selects nothing over empty space. This
        ' gives the context menu and the add commands their target.
        Me.treeViewValues.SelectedNode = Me.treeViewValues.HitTest(e.X, e.Y).Node
    End Sub

    Private Sub EditNodeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditNodeToolStripMenuItem.Click
        ' The menu item is enabled only when a node is selected, so SelectedNode is set here.
        Me.treeViewValues.SelectedNode.BeginEdit()
    End Sub

    Private Sub DeleteNodeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteNodeToolStripMenuItem.Click
        Dim n As TreeNode = treeViewValues.SelectedNode
        If n IsNot Nothing Then
            If MessageBox.Show(Me, String.Format("Are you sure to delete node {0}?", n.Text), Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.OK Then
                ' Removing a node also removes its subtree. Those values are no longer collected,
                ' so UpdateObject deletes them.
                n.Remove()
            End If
        End If
    End Sub

    Private Sub treeViewValues_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles treeViewValues.Leave

    End Sub

    Private Sub treeViewValues_NodeMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles treeViewValues.NodeMouseClick

    End Sub


    ''' <summary>
    ''' The node being dragged, from the start of the drag until the drop ends.
    ''' </summary>
    Private draggedNode As TreeNode

    Private Sub treeViewValues_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles treeViewValues.DragOver
        e.Effect = DragDropEffects.None
        ' Only the node this tree started dragging is accepted, only as a move. The node under the
        ' pointer is selected to show the target. Over empty space, the dragged node is reselected
        ' and the drop is refused.
        If Object.ReferenceEquals(DirectCast(e.Data.GetData(GetType(TreeNode)), TreeNode), draggedNode) Then
            If e.AllowedEffect = System.Windows.Forms.DragDropEffects.Move Then
                ' Drag coordinates are in screen space, so they are converted to tree client
                ' coordinates before hit testing.
                Dim ni As TreeNode = Me.treeViewValues.HitTest(Me.treeViewValues.PointToClient(New Point(e.X, e.Y))).Node
                If ni Is Nothing Then
                    Me.treeViewValues.SelectedNode = draggedNode
                Else
                    treeViewValues.SelectedNode = ni
                    e.Effect = System.Windows.Forms.DragDropEffects.Move
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Three cases. Dropping on a sibling puts the dragged node at the target's index after
    ''' removing it: with A,B,C, dropping C on A gives C,A,B, and dropping A on C gives B,A,C.
    ''' Dropping on the node's own parent makes it the sibling right after that parent. Dropping
    ''' anywhere else but below itself makes it the target's last child, after confirmation.
    ''' </summary>
    Private Sub treeViewValues_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles treeViewValues.DragDrop
        ' The move is rebuilt, not relocated. A new node with the same text takes the dragged
        ' node's Tag and a copy of its subtree, so the value keeps its saved ID. Dropping onto the
        ' node itself, onto empty space, or onto one of its own descendants changes nothing.
        Dim ni As TreeNode = Me.treeViewValues.HitTest(Me.treeViewValues.PointToClient(New Point(e.X, e.Y))).Node
        If ni IsNot Nothing AndAlso Not Object.ReferenceEquals(ni, draggedNode) AndAlso e.Effect = System.Windows.Forms.DragDropEffects.Move Then
            Dim nc As TreeNodeCollection
            Dim res As TreeNode
            If Object.ReferenceEquals(ni.Parent, draggedNode.Parent) Then
                'same parent, move
                draggedNode.Remove()
                If ni.Parent Is Nothing Then
                    nc = treeViewValues.Nodes
                Else
                    nc = ni.Parent.Nodes
                End If
                res = nc.Insert(ni.Index, draggedNode.Text)
            ElseIf Object.ReferenceEquals(draggedNode.Parent, ni) Then
                '2, dragged -> target -1
                draggedNode.Remove()
                If ni.Parent Is Nothing Then
                    nc = treeViewValues.Nodes
                Else
                    nc = ni.Parent.Nodes
                End If
                If ni.NextNode Is Nothing Then
                    res = nc.Add(draggedNode.Text)
                Else
                    res = nc.Insert(ni.NextNode.Index, draggedNode.Text)
                End If
            Else
                '3. move to further level
                If IsDescendantOf(ni, draggedNode) Then
                    res = Nothing
                ElseIf MessageBox.Show(Me, String.Format("Are you sure you want to move node {0} to level below {1}?", draggedNode.FullPath, ni.FullPath), Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> System.Windows.Forms.DialogResult.OK Then
                    res = Nothing
                Else
                    draggedNode.Remove()
                    res = ni.Nodes.Add(draggedNode.Text)
                End If
            End If
            If res IsNot Nothing Then
                res.Tag = draggedNode.Tag
                CopyNodes(res, draggedNode)
                res.EnsureVisible()
            End If
        End If
        ' Cleared on every drop, so a later drag must start from a new mouse press.
        draggedNode = Nothing
    End Sub

    ''' <summary>
    ''' Walks up the parents only, so a node is not counted as its own descendant. Node C under B
    ''' under A is a descendant of A and of B.
    ''' </summary>
    Private Shared Function IsDescendantOf(ByVal node As TreeNode, ByVal ancestor As TreeNode) As Boolean
        Dim p As TreeNode = node.Parent
        While p IsNot Nothing
            If Object.ReferenceEquals(p, ancestor) Then
                Return True
            End If
            p = p.Parent
        End While
        Return False
    End Function

    ''' <summary>
    ''' Copies the child nodes of nFrom under nTo, depth-first, keeping their order and Tags, so
    ''' each value's NamedObject identity moves with it.
    ''' </summary>
    Private Shared Sub CopyNodes(ByVal nTo As TreeNode, ByVal nFrom As TreeNode)
        For Each x As TreeNode In nFrom.Nodes
            Dim n As TreeNode = nTo.Nodes.Add(x.Text)
            n.Tag = x.Tag
            CopyNodes(n, x)
        Next
    End Sub

    Private Sub treeViewValues_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles treeViewValues.MouseDown
        ' Resetting the position on every press means that a press on empty space, or with another
        ' button, cannot start a drag.
        downLocation = Point.Empty
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            downNode = Me.treeViewValues.HitTest(e.Location).Node
            If downNode IsNot Nothing Then
                downLocation = e.Location
            End If
        End If
    End Sub
    Private downLocation As Point
    Private downNode As TreeNode

    Private Sub treeViewValues_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles treeViewValues.MouseMove
        ' A drag starts only after the left button has moved at least 4 pixels in Manhattan
        ' distance from the press, for example 3 across and 1 down. The node under the pointer
        ' must still be the pressed node. Clearing downNode allows only one drag per press.
        If e.Button = System.Windows.Forms.MouseButtons.Left AndAlso downLocation <> Point.Empty AndAlso downNode IsNot Nothing AndAlso (Math.Abs(Me.downLocation.X - e.X) + Math.Abs(Me.downLocation.Y - e.Y)) >= 4 Then
            'start drag
            draggedNode = Me.treeViewValues.HitTest(e.Location).Node
            If Object.ReferenceEquals(draggedNode, downNode) Then
                downNode = Nothing
                Me.treeValues.DoDragDrop(draggedNode, System.Windows.Forms.DragDropEffects.Move)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds a child named "New Node" under the selected node, or at the top level, unless a sibling
    ''' already has that name, ignoring case. In that case the existing sibling is reused. The node
    ''' is then scrolled into view, selected and opened for renaming.
    ''' </summary>
    Private Sub NewNodeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewNodeToolStripMenuItem.Click
        Dim colIterate As TreeNodeCollection
        If Me.treeViewValues.SelectedNode Is Nothing Then
            colIterate = treeViewValues.Nodes
        Else
            colIterate = treeViewValues.SelectedNode.Nodes
        End If
        Dim res As TreeNode = Nothing
        For Each o As TreeNode In colIterate
            If String.Equals(o.Text, "New Node", StringComparison.CurrentCultureIgnoreCase) Then
                res = o
                Exit For
            End If
        Next
        If res Is Nothing Then
            res = colIterate.Add("New Node")
        End If
        res.EnsureVisible()
        treeViewValues.SelectedNode = res
        res.BeginEdit()
    End Sub
End Class
