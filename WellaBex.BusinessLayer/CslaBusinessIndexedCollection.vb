' Keeps a bindable list of business objects with two lookup indexes beside it: one by Id and one
' by display text, matched case-insensitively in the current culture. EnsureIndexer builds the
' indexes lazily, they are rebuilt from scratch after each fetch, and the InsertItem, SetItem and
' RemoveItem overrides keep them in step, so each Find reads from a dictionary rather than
' scanning the list. The same indexes back the combo-source members that turn text into Ids and
' back. ReplaceItem and the RequestUpdateContentView methods let outside changes refresh or remove
' the held copy of an object.
<Serializable()> Partial Public Class CslaBusinessIndexedCollection(Of T As CslaBusinessIndexedCollection(Of T, C), C As {Class, Csla.Core.IEditableBusinessObject, IHasId, IRefreshableObject, IClaritySaveable})
    Inherits CslaBusinessCollectionBase(Of T, C)
    Implements IComboSource, IRefreshableCollection

    Public Sub New()

    End Sub

    Protected Sub FillFromClone(ByVal source As IEnumerable(Of C))
        For Each item As C In source
            ' Add goes through InsertItem, so copies are indexed as they are added; they are
            ' dropped if neither AllowNew nor AllowEdit is set.
            Dim newItem As C = CreateNew()
            newItem.Refresh(item)
            Add(newItem)
        Next
    End Sub

    Private ReadOnly Property Presorted As Boolean Implements IComboSource.Presorted
        Get
            Return False
        End Get
    End Property


    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As C)
        ' Insertion is silently skipped when the list allows neither new items nor edits. Indexes
        ' are written before the base insert, and a duplicate Id or text replaces the earlier
        ' index entry, so Find returns the one added last.
        If AllowNew OrElse AllowEdit Then
            EnsureIndexer()
            dictIndexer(item.Id) = item
            SetDictName(item)
            MyBase.InsertItem(index, item)
        End If
    End Sub

    Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As C)
        If AllowEdit Then
            EnsureIndexer()
            dictIndexer(item.Id) = item
            SetDictName(item)
            MyBase.SetItem(index, item)
        End If
    End Sub

    Public Function ReplaceItem(ByVal newObject As Object) As Boolean Implements IRefreshableCollection.ReplaceItem
        If Not newObject Is Nothing Then
            If TypeOf newObject Is C Then
                ' Database side updated the object - refresh existing one
                Dim newItem As C = newObject
                Dim existingItem As C = Me.Find(newItem.Id)
                ' Only a different instance with the same Id is refreshed; if no copy is held, or
                ' it is the same object, the method returns False.
                If Not existingItem Is Nothing AndAlso existingItem IsNot newItem Then
                    ' Can not store itself back to the vault
                    Return existingItem.Refresh(newItem)
                End If
            Else
                ' Objects of another type are treated as parts of an item. The base
                ' FindObjectBySubObject finds none, so this branch acts only in subclasses that
                ' override it.
                Dim itemToRefresh As C = FindObjectBySubObject(newObject)
                If Not itemToRefresh Is Nothing Then
                    Return itemToRefresh.RefreshSubObject(newObject)
                End If
            End If
        End If

        Return False
    End Function

    Public Overridable Function FindObjectBySubObject(ByVal newObject As Object) As C
        Return Nothing
    End Function

    Protected Overrides Sub RemoveItem(ByVal index As Integer)
        If AllowRemove Then
            EnsureIndexer()
            Dim item As C = Me(index)
            ' Index entries are dropped first; failures of the base removal and of DeleteObject
            ' are both swallowed.
            dictIndexer.Remove(item.Id)
            Dim name As String = GetItemText(item)
            If Not name Is Nothing Then
                dictNames.Remove(name)
            End If
            Try
                MyBase.RemoveItem(index)
            Catch ex As Exception
            End Try
            Try
                item.DeleteObject()
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Function GetById(ByVal id As System.Guid) As Object Implements IIndexer(Of Guid).GetById
        Return Me.Find(id)
    End Function

    Public Function Contains(ByVal name As String) As Boolean
        Return Not Find(name) Is Nothing
    End Function

    Public Function Contains(ByVal Id As System.Guid) As Boolean
        Return Not Find(Id) Is Nothing
    End Function

    Dim dictIndexer As Generic.Dictionary(Of Guid, C)
    Public Function Find(ByVal id As System.Guid) As C
        EnsureIndexer()
        If dictIndexer.ContainsKey(id) Then
            Return dictIndexer(id)
        End If
        Return Nothing
    End Function

    Public Function RequestUpdateContentViewOnDelete(ByVal id As System.Guid) As C
        EnsureIndexer()
        If dictIndexer.ContainsKey(id) Then
            Dim item As C = dictIndexer(id)
            ' Remove goes through RemoveItem, which also drops the index entries and calls
            ' DeleteObject on the item.
            If Me.Remove(item) Then
                Return item
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the item listed under id, first refreshed from obj when obj is another copy of it;
    ''' Nothing when the id is not indexed.
    ''' </summary>
    Public Function RequestUpdateContentViewOnUpdate(ByVal id As System.Guid, ByVal obj As Object) As C
        Dim item As C = Me.Find(id)
        If item Is Nothing Then Return Nothing
        Dim source As C = TryCast(obj, C)
        If source IsNot Nothing AndAlso source IsNot item AndAlso source.Id = id Then
            item.Refresh(source)
        End If
        Return item
    End Function

    ''' <summary>
    ''' Indexes the item under its display text, so Find(text) finds it; an item without text is
    ''' not indexed by name.
    ''' </summary>
    Private Sub SetDictName(ByVal item As C)
        Dim name As String = GetItemText(item)
        If Not String.IsNullOrEmpty(name) Then dictNames(name) = item
    End Sub

    Protected Sub EnsureIndexer()
        ' Builds both dictionaries together, so dictNames is ready whenever dictIndexer is.
        If dictIndexer Is Nothing Then
            dictIndexer = New Generic.Dictionary(Of Guid, C)
            dictNames = New Generic.Dictionary(Of String, C)(StringComparer.CurrentCultureIgnoreCase)
            For Each item As C In Me
                dictIndexer(item.Id) = item
                SetDictName(item)
            Next
        End If
    End Sub

    Protected Overrides Sub OnEndFetch()
        ' Clearing first forces a full rebuild from the freshly fetched items.
        dictIndexer = Nothing
        EnsureIndexer()
    End Sub

    Public Property DefaultValueText As String

    Protected Overridable Function GetItemText(ByVal item As C) As String
        ' Example: with DefaultValueText set to "(none)", an item whose Id is Guid.Empty shows as
        ' "(none)", so Find("(NONE)") returns it. Otherwise the item's ToString is used.
        If item.Id = Guid.Empty AndAlso Not String.IsNullOrEmpty(DefaultValueText) Then
            Return DefaultValueText
        End If
        Return item.ToString()
    End Function

    Public Function GetIdByText(ByVal text As String) As System.Guid Implements IComboSource.GetIdByText
        Dim item As C = Find(text)
        ' Guid.Empty is returned both for unknown text and for a default item, whose Id is
        ' Guid.Empty.
        If item Is Nothing Then
            Return Guid.Empty
        End If
        Return item.Id
    End Function

    Dim dictNames As Generic.Dictionary(Of String, C)

    Public Function Find(ByVal text As String) As C
        EnsureIndexer()
        ' Null or empty text never matches, which agrees with SetDictName not indexing empty
        ' names.
        If Not String.IsNullOrEmpty(text) AndAlso dictNames.ContainsKey(text) Then
            Return dictNames(text)
        End If
        Return Nothing
    End Function

    Public Function GetTextItems() As IEnumerable(Of String) Implements IComboSource.GetTextItems
        ' The result is lazy: texts are computed when enumerated, in list order.
        Return Me.Select(Function(x) GetItemText(x))
    End Function

    Public Function GetObjectItems() As System.Collections.Generic.IEnumerable(Of IHasId) Implements WellaBex.IComboSource.GetObjectItems
        Return Items.Cast(Of IHasId)()
    End Function

    Public Function GetTextById(ByVal id As System.Guid) As String Implements IComboSource.GetTextById
        Dim bo As C = Find(id)
        If bo Is Nothing Then
            Return Nothing
        End If
        Return GetItemText(bo)
    End Function
End Class
