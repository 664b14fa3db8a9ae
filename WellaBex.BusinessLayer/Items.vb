' Holds a bindable list of Item children loaded through the CSLA data portal from TItems, either
' all items or those of one group. After the rows are read, each DataPortal_Fetch overload calls
' LoadPrices, which gives every item a price cache and fills it from TItemPrice rows when prices
' are supported. The list can also be copied in sorted order, created empty without the data
' portal, and searched by exact name or number.
Imports Csla
Imports Csla.Core
Imports System.Linq
Imports System.Collections.Generic
Imports System.ComponentModel
Imports WellaBex.DataLayer

<Serializable()> _
Partial Public Class Items
    Inherits CslaBusinessIndexedCollection(Of Items, Item)

    Protected Overrides Function AddNewCore() As Object
        Dim child As Item = WellaBex.BusinessLayer.Item.NewItem()
        child.MarkChild()
        Me.Add(child)
        Return child
    End Function

    Public Overloads Function Contains(ByVal Id As Guid) As Boolean
        For Each d As Item In Me
            If d.ItemId = Id Then
                Return True
            End If
        Next
        Return False
    End Function

Public Overloads Function GetItem(ByVal Id As Guid) As Item
    For Each d As Item In Me
        If d.ItemId = Id Then
            Return d
        End If
    Next
    Return Nothing
End Function


#Region " Constructors "

Private Sub New()
    ' force use of factory methods
End Sub

#End Region

#Region " Factory Methods "

''' <summary>
''' Factory method. Loads a <see cref="Items" /> object, based on given parameters.
''' </summary>
''' <returns>A reference to the fetched <see cref="Items" /> object.</returns>
Public Shared Function GetAllItems() As Items
    Return DataPortal.Fetch(Of Items)(New FilterCriteria())
End Function

Public Shared Function GetGroupItems(ByVal groupId As Guid) As Items
    Return DataPortal.Fetch(Of Items)(New GroupCriteria(groupId))
End Function

''' <summary>
''' Shared by GetSortedItems and CreateEmpty; the result is a child list filled with the given
''' items.
''' </summary>
Private Sub New(ByVal list As IEnumerable(Of Item))
    MarkAsChild()
    Me.Import(list, False)
End Sub

Public Function GetSortedItems(ByVal propertyName As String, ByVal direction As ListSortDirection) As Items

    Dim sortedList As New SortedBindingList(Of Item)(Me)

    sortedList.ApplySort(propertyName, direction)
    Return New Items(sortedList)
End Function

''' <summary>
''' Importing an empty array yields an empty child list without touching the database.
''' </summary>
Public Shared Function CreateEmpty() As Items
    Return New Items(New Item() {})
End Function

#End Region

#Region " Data Access "

<Serializable()> _
Private Class FilterCriteria
End Class

Private Sub DataPortal_Fetch(ByVal criteria As FilterCriteria)
    Using dr As New SafeExclusiveDataReader(TItems.SelectAll())
        Me.Fetch(dr)
    End Using

    ' Prices must be loaded after Fetch because LoadPrices looks up the items that Fetch has just
    ' added.
    LoadPrices(Guid.Empty)
End Sub

''' <summary>
''' Does nothing when TItemPrice.Supported is False, which leaves items without a price cache;
''' otherwise every item gets an empty cache before any price row is added to it.
''' </summary>
Private Sub LoadPrices(ByVal groupId As Guid)
    If Not TItemPrice.Supported Then
        Return
    End If

    For Each i As Item In Me.Items
        i.CreatePriceCache()
    Next

    ' A price row whose ItemID matches no item in this list is skipped.
    For Each p As TItemPrice In TItemPrice.ReadForItems(Nothing, Guid.Empty)
        Dim d As Item = Find(p.ItemID)
        If Not d Is Nothing Then
            d.AddPriceCache(p)
        End If
    Next
End Sub

<Serializable()> _
Partial Private Class GroupCriteria
    Friend _groupId As Guid
    Public Sub New(ByVal groupId As Guid)
        Me._groupId = groupId
    End Sub
End Class

Private Sub DataPortal_Fetch(ByVal criteria As GroupCriteria)
    Using dr As New SafeExclusiveDataReader(TItems.SelectAllByGroup(criteria._groupId))
        Me.Fetch(dr)
    End Using

    LoadPrices(criteria._groupId)
End Sub

Private Sub Fetch(ByVal reader As Csla.Data.SafeDataReader)
    MyBase.StartFetch()
    While reader.Read()
        ' Each row becomes one Item through GetItem.
        Me.Add(WellaBex.BusinessLayer.Item.GetItem(reader))
    End While
    MyBase.EndFetch()
End Sub

#End Region

''' <summary>
''' Exact Number matches come first, then exact Name matches; Union drops repeats, so an item whose
''' number and name both equal the text is returned once.
''' </summary>
Public Function FindByNameOrNumber(ByVal nameOrNumber As String) As IEnumerable(Of Item)
    Return (From x In Me Where x.Number = nameOrNumber).Union(From x In Me Where x.Name = nameOrNumber).Distinct()
End Function

End Class
