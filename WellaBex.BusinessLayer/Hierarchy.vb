' Indexes a flat set of items by id and by parent id so the tree they form can be walked in both
' directions. Downward lookups go through GetItems, which orders children by Order, and through
' FindRoots. Upward lookups go through GetByID and FindFullPath, which follow ParentID links and
' stop on a repeated id. HierarchyNamed adds name matching: FindByNameAndHierarchy takes an item's
' path in another hierarchy and finds the item at the same path of names in this one, one level at
' a time through FindItemByParentAndText.
Imports WellaBex.CommonData.Formatters

Public Class HierarchyNamed(Of T As {IHasId, IHasParentID, IOrderedEditableDetail, IHasName})
    Inherits Hierarchy(Of T)
    Public Sub New(ByVal source As IEnumerable(Of T))
        MyBase.New(source)
    End Sub

    Public Function FindItemByParentAndText(ByVal parentId As Guid, ByVal text As String) As T
        ' Null or empty text throws. As a result, a path element with an empty name makes
        ' FindByNameAndHierarchy throw.
        If String.IsNullOrEmpty(text) Then Throw New ArgumentNullException("text")

        text = BusinessBase.RemoveMultipleSpaces(text)
        Dim listItems As IEnumerable(Of T)
        If parentId = Guid.Empty Then
            listItems = Me.FindRoots()
        Else
            listItems = Me.GetItems(parentId)
        End If
        If listItems IsNot Nothing Then
            For Each item In listItems
                ' Both names pass through RemoveMultipleSpaces and are compared ignoring case
                ' under the current culture. Candidates come in Order, so the first match in Order
                ' wins.
                If String.Equals(BusinessBase.RemoveMultipleSpaces(item.Name), text, StringComparison.CurrentCultureIgnoreCase) Then
                    Return item
                End If
            Next
        End If

        'Not found.
        Return Nothing
    End Function

    Public Function FindByNameAndHierarchy(Of X As {IHasId, IHasParentID, IOrderedEditableDetail, IHasName})(ByVal source As Hierarchy(Of X), ByVal id As Guid) As T
        Dim current = source.GetByID(id)
        Dim stackItems As New Stack(Of X)
        Dim hsVisited As New HashSet(Of Guid)
        ' Climbs from id to the top of the source hierarchy, pushing each item onto the stack. The
        ' visited set ends the climb if a parent id repeats.
        While current IsNot Nothing
            If hsVisited.Add(current.Id) = False Then
                current = Nothing
            Else
                stackItems.Push(current)
                If current.ParentID = Guid.Empty Then
                    current = Nothing
                Else
                    current = source.GetByID(current.ParentID)
                End If
            End If

        End While

        Dim match As T = Nothing
        ' Pops from the top down. For a source path A/B/C, it finds a root named A here, then a
        ' child of that match named B, then C under it. Any miss returns Nothing, as does an id
        ' not found in source.
        While stackItems.Count > 0
            current = stackItems.Pop()
            Dim parentId As Guid = If(match Is Nothing, Guid.Empty, match.Id)
            match = Me.FindItemByParentAndText(parentId, current.Name)
            If match Is Nothing Then Return Nothing
        End While

        Return match
    End Function
End Class

Public Class Hierarchy(Of T As {IHasId, IHasParentID, IOrderedEditableDetail})
    Implements IIndexer(Of Guid), IEnumerable(Of T)

    Public Function AsFormattableGuids(ByVal value As T) As FormattableGuids
        Dim info As New NameWithId(String.Join("/", Me.FindFullPath(value)), value.Id)
        Return FormattableGuids.Create(info)
    End Function

    Public Function FindFullPath(ByVal value As T) As IEnumerable(Of T)
        Dim stack As New Stack(Of T)
        'Backwards part of the full path.
        stack.Push(value)
        Dim nextParentId As Guid = value.ParentID
        Dim hashVisited As New HashSet(Of Guid)
        ' A repeated parent id or a missing parent ends the walk, so the path may stop short of a
        ' root.
        Do While nextParentId <> Guid.Empty AndAlso hashVisited.Add(nextParentId)
            Dim nextItem = Me.GetByID(nextParentId)
            If nextItem IsNot Nothing Then
                stack.Push(nextItem)
                nextParentId = nextItem.ParentID
            Else
                'Next parent not found.
                Exit Do
            End If
        Loop
        ' Enumerating a Stack yields the last pushed item first, so the path runs from the topmost
        ' ancestor down to value. AsFormattableGuids joins the items' string forms with "/".
        Return stack
    End Function

#Region "CTor"
    Public Sub New(ByVal source As IEnumerable(Of T))
        ' source is enumerated twice, once for the lookup and once for the id dictionary. A
        ' duplicate Id makes Dictionary.Add throw.
        Me.dictList = source.ToLookup(Function(x) x.ParentID)
        For Each item In source
            Me.dictItems.Add(item.Id, item)
        Next
    End Sub
    Private dictItems As New Dictionary(Of Guid, T)
    Private dictList As ILookup(Of Guid, T)
#End Region
    ''' <summary>
    ''' A parent with no children gives Nothing rather than an empty sequence, so callers must check
    ''' for it.
    ''' </summary>
    Public Function GetItems(ByVal parentId As Guid) As IEnumerable(Of T)
        If Me.dictList.Contains(parentId) Then
            Return From x In dictList(parentId) Order By x.Order
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Roots are items whose ParentID matches no item's Id in this set, such as Guid.Empty or a
    ''' parent left out of source.
    ''' </summary>
    Public Function FindRoots() As IEnumerable(Of T)
        Dim result As New List(Of T)
        For Each item In Me.dictItems.Values
            'Is there any root item?
            If Not Me.dictItems.ContainsKey(item.ParentID) Then
                result.Add(item)
            End If
        Next
        Return result.OrderBy(Function(x) x.Order)
    End Function
    Public Function GetByID(ByVal id As Guid) As T
        If Me.dictItems.ContainsKey(id) Then
            Return Me.dictItems(id)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Exposes GetByID through IIndexer, typed as Object.
    ''' </summary>
    Private Function GetById1(id As Guid) As Object Implements IIndexer(Of Guid).GetById
        Return Me.GetByID(id)
    End Function

    ''' <summary>
    ''' Enumerates items in dictionary order, not by Order or by tree position.
    ''' </summary>
    Protected Function GetEnumerator() As IEnumerator(Of T)
        Return Me.dictItems.Values.GetEnumerator()
    End Function

    Private Function GetEnumeratorTyped() As System.Collections.Generic.IEnumerator(Of T) Implements System.Collections.Generic.IEnumerable(Of T).GetEnumerator
        Return Me.GetEnumerator()
    End Function

    Protected Function GetEnumeratorUntyped() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return Me.GetEnumerator
    End Function
End Class
