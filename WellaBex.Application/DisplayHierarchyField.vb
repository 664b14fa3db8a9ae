' Shows a hierarchy of named objects as a tree of check boxes and exposes the checked object IDs
' as a set. Init rebuilds the tree from the hierarchy's roots, and AddNode recurses into each
' object's children, tagging every node with its Guid and keying it by the Guid's compact text.
' SelectedIds reads checks by walking the whole tree. It writes them by finding nodes by that key,
' expanding their ancestors and scrolling to the topmost one. The inSetSelectedIds flag stops the
' AfterCheck handler from enforcing MaxItems while checks are changed in code.
Public Partial Class DisplayHierarchyField

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub Init(ByVal h As BusinessLayer.Hierarchy(Of BusinessLayer.NamedObject))
        Dim root = TreeView1.Nodes
        ' Clearing first makes a repeated Init replace the tree rather than append to it.
        root.Clear()
        For Each obj In h.FindRoots
            AddNode(root, obj, h)
        Next
    End Sub

    ''' <summary>
    ''' Zero or less turns off the limit enforced in TreeView1_AfterCheck.
    ''' </summary>
    Public Property MaxItems As Integer

    Public Property SelectedIds() As IEnumerable(Of Guid)
        Get
            ' A set, so an ID checked on several nodes is reported once.
            Dim l As New HashSet(Of Guid)
            CollectChecked(TreeView1.Nodes, l)
            Return l.ToArray
        End Get
        Set(ByVal value As IEnumerable(Of Guid))
            inSetSelectedIds = True
            Try
                ClearChecked(TreeView1.Nodes)

                ' Taken before any ancestors are expanded; it is scrolled back into view only when
                ' no given ID matched a node.
                Dim defaultExpand = TreeView1.TopNode

                Dim l As New List(Of TreeNode)
                For Each id In value
                    ' Searches all levels; an object may appear under several parents, and every
                    ' copy is checked.
                    Dim found = TreeView1.Nodes.Find(GetKey(id), True)
                    If found IsNot Nothing Then
                        For Each nodes In found
                            l.Add(nodes)
                            nodes.Checked = True
                            ExpandAncestors(nodes)
                        Next
                    End If
                Next

                ' Ancestors are already expanded here, so Bounds.Top gives the on-screen order and
                ' the highest checked node is scrolled into view.
                Dim treeNode = l.OrderBy(Function(x) x.Bounds.Top).FirstOrDefault
                If treeNode IsNot Nothing Then
                    treeNode.EnsureVisible()
                Else
                    If defaultExpand IsNot Nothing Then
                        defaultExpand.EnsureVisible()
                    End If
                End If
            Finally
                inSetSelectedIds = False
            End Try
        End Set
    End Property

    Private Shared Sub ExpandAncestors(ByVal node As TreeNode)
        Dim parent = node.Parent
        If parent IsNot Nothing Then
            If Not parent.IsExpanded Then
                parent.Expand()
            End If
            ExpandAncestors(parent)
        End If
    End Sub


    Private Shared Sub ClearChecked(ByVal nodes As TreeNodeCollection)
        For Each node As TreeNode In nodes
            If node.Checked Then
                node.Checked = False
            End If
            ClearChecked(node.Nodes)
        Next
    End Sub

    Private Shared Sub CollectChecked(ByVal nodes As TreeNodeCollection, ByVal l As HashSet(Of Guid))
        For Each node As TreeNode In nodes
            If node.Checked Then
                l.Add(node.Tag)
            End If
            CollectChecked(node.Nodes, l)
        Next
    End Sub

    Private Shared Function GetKey(ByVal id As Guid) As String
        ' The "n" format gives 32 hex digits without hyphens, the same key used when adding and
        ' when finding nodes.
        Return id.ToString("n")
    End Function

    Public Shared Sub AddNode(ByVal nodes As TreeNodeCollection, ByVal obj As BusinessLayer.NamedObject, ByVal h As BusinessLayer.Hierarchy(Of BusinessLayer.NamedObject))
        Dim id = obj.ID
        Dim node = nodes.Add(GetKey(id), obj.Name)
        node.Tag = id
        ' Nothing means the object has no children, so the node stays a leaf.
        Dim items = h.GetItems(id)
        If items IsNot Nothing Then
            With node.Nodes
                For Each i In items
                    AddNode(node.Nodes, i, h)
                Next
            End With
        End If
    End Sub

    Private inSetSelectedIds As Boolean

    Private Sub TreeView1_AfterCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterCheck
        If Not inSetSelectedIds Then
            If MaxItems > 0 Then
                ' Counted after the change, so with a limit of 3, checking a fourth item gives 4
                ' and the node just checked is cleared again.
                If SelectedIds.Count > MaxItems Then
                    MessageBox.Show(Me, String.Format("You can only select {0} items, and you have selected {1} items. Please deselect some", MaxItems, SelectedIds.Count), WellaBexApp.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    If e.Node.Checked Then
                        e.Node.Checked = False
                    End If
                End If
            End If
        End If
    End Sub

End Class
