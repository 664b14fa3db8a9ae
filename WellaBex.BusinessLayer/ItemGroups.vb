' Holds a bindable list of ItemGroup children loaded through the CSLA data portal from
' TItemGroups, either every row or the rows selected for one group id. Each factory method passes
' a criteria object to DataPortal.Fetch, and the DataPortal_Fetch overload for that criteria type
' opens a reader and hands it to Fetch, which adds one ItemGroup per row. Sorted copies are built
' by wrapping the list in a SortedBindingList and importing the result into a new child list.
' GetItemGroupHierarchy follows parent links upward to produce a path of group names that starts
' at the root.
Imports Csla
Imports Csla.Core
Imports System.Linq
Imports System.Collections.Generic
Imports System.ComponentModel
Imports WellaBex.DataLayer

<Serializable()> _
Partial Public Class ItemGroups
    Inherits CslaBusinessCollectionBase(Of ItemGroups, ItemGroup)


    ''' <summary>
    ''' List-change notifications are switched off during Add so that the single ItemAdded event
    ''' raised afterwards is the only one bound controls see for the new item.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim child As ItemGroup = ItemGroup.NewItemGroup()
        child.MarkChild()
        Dim raiseEvents As Boolean = Me.RaiseListChangedEvents
        Me.RaiseListChangedEvents = False
        Try
            Me.Add(child)
        Finally
            ' Restored in Finally so that an exception from Add cannot leave notifications
            ' switched off.
            Me.RaiseListChangedEvents = raiseEvents
        End Try
        ' Add appends to the end, so the new index is Count - 1; for example, with 3 groups
        ' already present the event reports index 3.
        MyBase.OnListChanged(New System.ComponentModel.ListChangedEventArgs(System.ComponentModel.ListChangedType.ItemAdded, Me.Count - 1))
        Return child
    End Function

    ''' <summary>
    ''' Scans the list in order by ItemGroupId and returns False for an empty list.
    ''' </summary>
    Public Overloads Function Contains(ByVal Id As Guid) As Boolean
        For Each d As ItemGroup In Me
            If d.ItemGroupId = Id Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns the first group in list order whose ItemGroupId matches, or Nothing when none does.
    ''' </summary>
    Public Overloads Function GetItem(ByVal Id As Guid) As ItemGroup
        For Each d As ItemGroup In Me
            If d.ItemGroupId = Id Then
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
    ''' Factory method. Loads a <see cref="ItemGroups" /> object, based on given parameters.
    ''' </summary>
    ''' <returns>A reference to the fetched <see cref="ItemGroups" /> object.</returns>
    Public Shared Function GetItemGroups() As ItemGroups
        ' The empty FilterCriteria routes the fetch to the overload that reads every row.
        Return DataPortal.Fetch(Of ItemGroups)(New FilterCriteria())
    End Function

    Public Shared Function GetItemGroupsChild(ByVal groupId As Guid) As ItemGroups
        ' ChildCriteria carries the group id to the overload that calls SelectChild.
        Return DataPortal.Fetch(Of ItemGroups)(New ChildCriteria(groupId))
    End Function

    ''' <summary>
    ''' Called only from GetSortedItemGroups; the new list is marked as a child and filled from the
    ''' sorted view.
    ''' </summary>
    Private Sub New(ByVal list As IList(Of ItemGroup))
        MarkAsChild()
        Me.Import(list, False)
    End Sub

    Public Function GetSortedItemGroups(ByVal propertyName As String, ByVal direction As ListSortDirection) As ItemGroups

        Dim sortedList As New SortedBindingList(Of ItemGroup)(Me)

        sortedList.ApplySort(propertyName, direction)
        Return New ItemGroups(sortedList)
    End Function


#End Region

#Region " Data Access "

    <Serializable()> _
    Private Class FilterCriteria
    End Class

    Private Sub DataPortal_Fetch(ByVal criteria As FilterCriteria)
        Using dr As New SafeExclusiveDataReader(TItemGroups.SelectAll())
            Me.Fetch(dr)
        End Using
    End Sub

    <Serializable()> _
    Partial Private Class ChildCriteria
        Friend _groupId As Guid
        Public Sub New(ByVal groupId As Guid)
            Me._groupId = groupId
        End Sub
    End Class

    Private Sub DataPortal_Fetch(ByVal criteria As ChildCriteria)
        Using dr As New SafeExclusiveDataReader(TItemGroups.SelectChild(criteria._groupId))
            Me.Fetch(dr)
        End Using
    End Sub

    ''' <summary>
    ''' Each row becomes one ItemGroup through GetItemGroup, and an empty reader leaves the list
    ''' empty.
    ''' </summary>
    Private Sub Fetch(ByVal reader As Csla.Data.SafeDataReader)
        MyBase.StartFetch()
        While reader.Read()
            Me.Add(ItemGroup.GetItemGroup(reader))
        End While
        MyBase.EndFetch()
    End Sub


    ''' <summary>
    ''' Every item gets the given group as its parent before SaveAllItems runs, so all items are
    ''' saved with that parent already assigned.
    ''' </summary>
    Friend Sub Update(ByVal [group] As ItemGroup)
        For Each item As ItemGroup In Me
            item.SetParent(group)
        Next
        SaveAllItems()
    End Sub
#End Region


    ''' <summary>
    ''' Walks from groupId through each ParentGroupId and collects Group at every step; an unknown
    ''' starting id yields an empty array.
    ''' </summary>
    Public Function GetItemGroupHierarchy(ByVal groupId As Guid) As String()
        Dim groupHierarchy As New List(Of String)()
        Dim current As ItemGroup = FindItem(groupId)

        Dim Id As HashSet(Of Guid) = New HashSet(Of Guid)()
        ' HashSet.Add returns False for an Id it has already seen, so a cycle in the parent links
        ' ends the loop instead of repeating it forever.
        While Not current Is Nothing AndAlso _
              Id.Add(current.Id)

            groupHierarchy.Add(current.Group)

            current = FindItem(current.ParentGroupId)
        End While

        ' Names are collected child first, so reversing puts the root first; for example, the
        ' chain C to B to A becomes {A, B, C}.
        groupHierarchy.Reverse()

        Return groupHierarchy.ToArray()
    End Function

End Class
