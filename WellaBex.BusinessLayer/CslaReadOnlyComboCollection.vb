' Adds two lookup caches to the read-only collection, one by Id and one by display text compared
' case-insensitively in the current culture. InsertItem and RemoveItem keep both caches in step,
' and EndFetch rebuilds them from the loaded items. Find reads the Id cache instead of scanning.
' GetItemText supplies the text key and can be overridden; by default it returns ToString.
Imports Csla.Data
Imports System.ComponentModel
''' <summary>
''' Defines a Collection of objects for use in the Combo Box Editor Control
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public MustInherit Class CslaReadOnlyComboCollection(Of T As Csla.ReadOnlyListBase(Of T, C), C As {Class, IHasId})
    Inherits CslaReadOnlyCollection(Of T, C)


    Protected Sub New()
    End Sub

#Region " Implements IGetItemText "

    Protected Overrides Sub EndFetch()
        ' Discarding the caches first makes the rebuild index exactly the items loaded, before the
        ' base class locks the list.
        Me.dictIndexer = Nothing
        EnsureIndexer()
        MyBase.EndFetch()
    End Sub

    Private dictIndexer As Dictionary(Of Guid, C)
    Private dictNames As Dictionary(Of String, C)

    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As C)
        ' When no cache exists yet, it is built from the current items, which do not yet include
        ' the new item.
        EnsureIndexer()
        dictIndexer(item.Id) = item
        ' Items whose text differs only in case, such as "Red" and "red", share one key, and the
        ' last one inserted wins.
        dictNames(GetItemText(item)) = item
        MyBase.InsertItem(index, item)
    End Sub

    Protected Overrides Sub RemoveItem(ByVal index As Integer)
        EnsureIndexer()
        ' The item is read before the base removal so its keys are still known.
        Dim item As C = MyBase.Item(index)
        dictIndexer.Remove(item.Id)
        dictNames.Remove(GetItemText(item))
        MyBase.RemoveItem(index)
    End Sub

    Friend Function GetItems() As IEnumerable(Of C)
        Return Me.AsEnumerable
    End Function

    Public Overrides Function Find(ByVal id As Guid) As C
        EnsureIndexer()
        If dictIndexer.ContainsKey(id) Then
            Return dictIndexer(id)
        End If
        Return Nothing
    End Function

#End Region

#Region " Private "
    Private Sub EnsureIndexer()
        If dictIndexer Is Nothing Then
            dictIndexer = New Dictionary(Of Guid, C)
            ' The culture-aware, case-insensitive comparer makes text lookups ignore case.
            dictNames = New Dictionary(Of String, C)(StringComparer.CurrentCultureIgnoreCase)
            For Each item As C In Me
                dictIndexer(item.Id) = item
                dictNames(GetItemText(item)) = item
            Next
        End If
    End Sub
    Protected Overridable Function GetItemText(ByVal item As C) As String
        Return item.ToString
    End Function

#End Region
End Class
