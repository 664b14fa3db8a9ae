Imports System.Runtime.CompilerServices

''' <summary>
''' The display order of editable list entries (named objects, types, products).
''' </summary>
Public Module SortingExtensions

    ''' <summary>
    ''' The entries by Order, then by name (current culture, ignoring case).
    ''' </summary>
    <Extension()> _
    Public Function AsSorted(Of T As {IOrderedEditableDetail, IHasName})(ByVal items As IEnumerable(Of T)) As IEnumerable(Of T)
        Return items.OrderBy(Function(x) x.Order).ThenBy(Function(x) x.Name, StringComparer.CurrentCultureIgnoreCase)
    End Function

End Module
