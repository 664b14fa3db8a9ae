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


    ''' <summary>
    ''' Named objects in the same order; with enabledOnly, disabled entries are left out (combos offer only
    ''' enabled ones, filters list all).
    ''' </summary>
    <Extension()> _
    Public Function AsSorted(ByVal items As IEnumerable(Of NamedObject), ByVal enabledOnly As Boolean) As IEnumerable(Of NamedObject)
        Return items.Where(Function(x) Not enabledOnly OrElse x.Enabled).AsSorted()
    End Function

    ''' <summary>
    ''' Read-only list entries (types, products) by Order, then by name; with enabledOnly, disabled entries are left out.
    ''' </summary>
    <Extension()> _
    Public Function AsSorted(Of T As IOrderedSelection)(ByVal items As IEnumerable(Of T), Optional ByVal enabledOnly As Boolean = False) As IEnumerable(Of T)
        Return items.Where(Function(x) Not enabledOnly OrElse x.Enabled).OrderBy(Function(x) x.Order).ThenBy(Function(x) x.Name, StringComparer.CurrentCultureIgnoreCase)
    End Function

End Module
