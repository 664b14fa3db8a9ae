' Flattens a tree-view node collection depth-first in pre-order through recursion.
Imports System.Windows.Forms
Imports WellaBex.BusinessLayer
Imports WellaBex.Integration.OutlookSync
Imports Janus.Windows
Imports Janus.Windows.Common
Imports Janus.Windows.UI

Partial Public Class PreferenceEditorForm
    Inherits System.Windows.Forms.Form

    Private Shared Iterator Function EnumerateNodes(nodes As System.Windows.Forms.TreeNodeCollection) As IEnumerable(Of System.Windows.Forms.TreeNode)
        ' Each node is yielded before its children, so a parent always precedes its descendants,
        ' and each nesting level adds one layer of iterators.
        For Each node As System.Windows.Forms.TreeNode In nodes
            Yield node
            For Each subnode As System.Windows.Forms.TreeNode In EnumerateNodes(node.Nodes)
                Yield subnode
            Next
        Next
    End Function

End Class
