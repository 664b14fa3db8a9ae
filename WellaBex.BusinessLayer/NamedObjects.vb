' Loads named list entries of one type, or a whole tree under a top id, and offers lookups by code
' and by name, plus a helper that creates missing entries by name. The flat load reads entries of
' one type and adds them in sorted order. The hierarchy load walks level by level, using each
' fetched entry's id as the type id for the next level. _typeID, set by the flat load or the child
' constructors, is stamped on each new item in PrepareItem. The code lookup and the name cache are
' each built on first use and then kept for the instance.
Imports System.ComponentModel
Imports WellaBex.TEMP
Imports WellaBex.DataLayer
Imports System.Linq.Expressions
Imports WellaBex.CommonData
Imports Csla

<Serializable()> _
Partial Public Class NamedObjects
    Inherits CslaBusinessIndexedCollection(Of NamedObjects, NamedObject)

    ''' <summary>
    ''' Built from the items present at the first FindByCode call and not rebuilt after that.
    ''' </summary>
    Private prvLookup As ILookup(Of String, NamedObject)

    ''' <summary>
    ''' The list type every entry of this collection belongs to.
    ''' </summary>
    Private _typeID As Guid
    Public Function FindByCode(ByVal code As String) As IEnumerable(Of NamedObject)

        If prvLookup Is Nothing Then
            ' Entries whose Code is empty or Nothing are left out, and several entries may share
            ' one code.
            prvLookup = Me.Where(Function(x) Not String.IsNullOrEmpty(x.Code)).ToLookup(Function(x) x.Code)
        End If

        Return prvLookup(code)
    End Function

    Private Sub New()

    End Sub

    Public ReadOnly Property ComboSource() As IComboSource
        Get
            ' The collection itself serves as the combo source.
            Return Me
        End Get
    End Property

#Region " Factory "

    Public Shared Function GetNamedObjectsAsHierarchy(ByVal topID As System.Guid, ByVal enabledOnly As Boolean) As NamedObjects
        enabledOnly = False ' With hierarchy, we're getting the immediate children only in another call to the db, so to prevent incorrect structure, we won't query with enabled filter (otherwise we might miss children that will appear incorrectly flattened)

        Dim criteria As New HierarchyFilterCriteria
        With criteria
            .TopID = topID
            .EnabledOnly = enabledOnly
        End With
        Return DataPortal.Fetch(Of NamedObjects)(criteria)
    End Function

    Public Shared Function GetNamedObjects(ByVal TypeID As ObjectTypeID, ByVal enabledOnly As Boolean) As NamedObjects
        Return GetNamedObjects(TypeID, Nothing, enabledOnly)
    End Function

    Public Shared Function GetNamedObjects(ByVal TypeID As ObjectTypeID, ByVal SourceID As String, ByVal enabledOnly As Boolean) As NamedObjects
        Dim criteria As New FilterCriteria
        With criteria
            .TypeID = TypeID
            .SourceID = SourceID
            .EnabledOnly = enabledOnly
        End With
        Return DataPortal.Fetch(Of NamedObjects)(criteria)
    End Function

    Protected Overrides Sub PrepareItem(ByVal item As NamedObject)
        ' Each item added to the collection gets this collection's type id before the base
        ' preparation runs.
        item.ObjectTypeID = _typeID
        MyBase.PrepareItem(item)
    End Sub

#End Region

#Region " Child specific factory "

    Public Shared Function CreateEmpty(ByVal typeID As Guid) As NamedObjects
        Return New NamedObjects(typeID)
    End Function

    Private Sub New(ByVal typeID As Guid)
        _typeID = typeID
        ' Entries made through CreateEmpty or the list constructor are marked as child collections
        ' of the given type.
        MarkAsChild()
    End Sub

    Private Sub New(ByVal typeID As Guid, ByVal list As IEnumerable(Of NamedObject))
        Me.New(typeID)
        Import(list, False)
    End Sub

    Public Function GetSortedNamedObjects(ByVal propertyName As String, ByVal direction As ListSortDirection) As NamedObjects
        ' The new collection is built from the sorted view and keeps this collection's type id.
        Dim sbl As New SortedBindingList(Of NamedObject)(Me)
        sbl.ApplySort(propertyName, direction)
        Dim objectList As New NamedObjects(_typeID, sbl)
        Return objectList
    End Function

#End Region

#Region " Data Access "

    Private Sub DataPortal_Fetch(ByVal criteria As HierarchyFilterCriteria)
        StartFetch()

        Dim flatList As New Dictionary(Of Guid, NamedObject)
        Using conn = DatabaseHelper.Instance.LockOpenConnection
            ' The whole recursive walk runs while one connection is held locked open. The flat
            ' dictionary is then added in a single sorted AddRange.
            FetchChildrenRecursive(flatList, {criteria.TopID}, criteria.SourceID, criteria.EnabledOnly)
        End Using
        AddRange(flatList.Values.AsSorted)
        EndFetch()
    End Sub

    Private Shared Sub FetchChildrenRecursive(ByVal h As Dictionary(Of Guid, NamedObject), ByVal typeIDs() As Guid, ByVal sourceID As String, ByVal enabledOnly As Boolean)

        ' Each call loads one tree level: the entries whose ObjectTypeID is among typeIDs. It then
        ' recurses with the new ids as the next typeIDs. For example, TopID T yields A and B typed
        ' T; the next call asks for entries typed A or B; the walk ends when a level adds nothing.
        ' Ids already in h are skipped, so an entry seen again is neither re-added nor walked
        ' again.
        If typeIDs.Length > 0 Then
            Dim fetchedChildIDs As New Collections.Generic.List(Of Guid)
            Using dr = New SafeExclusiveDataReader(TNamedObjects.SelectAll(typeIDs, sourceID, enabledOnly))
                While dr.Read
                    Dim item = NamedObject.GetNamedObject(dr)

                    ' Only rows whose type is among the requested ids are kept.
                    If (Not h.ContainsKey(item.Id)) AndAlso typeIDs.Contains(item.ObjectTypeID) Then
                        h.Add(item.Id, item)
                        fetchedChildIDs.Add(item.Id)
                    Else
                        'skip duplicate item
                    End If
                End While
            End Using

            If fetchedChildIDs.Any Then
                FetchChildrenRecursive(h, fetchedChildIDs.ToArray, sourceID, enabledOnly)
            End If
        End If

    End Sub

    Private Sub DataPortal_Fetch(ByVal criteria As FilterCriteria)
        ' The type id is stored so that items added later through PrepareItem get it too.
        _typeID = criteria.TypeID
        Using dr = New SafeExclusiveDataReader(TNamedObjects.SelectAll({criteria.TypeID}, criteria.SourceID, criteria.EnabledOnly))
            StartFetch()
            Fetch(dr)
            EndFetch()
        End Using
    End Sub

    Private Sub Fetch(ByVal reader As Csla.Data.SafeDataReader)
        ' Rows are buffered and then added at once in AsSorted order rather than in reader order.
        Dim list As New List(Of NamedObject)
        While reader.Read
            list.Add(NamedObject.GetNamedObject(reader))
        End While
        MyBase.AddRange(list.AsSorted)
    End Sub

#End Region

    Public Function ToNameIdDictionary() As Dictionary(Of String, Guid)

        ' Keys are trimmed and compared case-insensitively in the current culture. Blank names are
        ' skipped and the first entry wins: " Red " then "red" both map to key "Red" with the
        ' first entry's id.
        Dim result = New Dictionary(Of String, Guid)(StringComparer.CurrentCultureIgnoreCase)
        For Each namedObj In Me
            Dim key = namedObj.Name
            If Not String.IsNullOrWhiteSpace(key) Then
                key = key.Trim()
                If Not result.ContainsKey(key) Then
                    result(key) = namedObj.Id
                End If
            End If
        Next

        Return result
    End Function

    Private cacheDict As IDictionary(Of String, Guid)

    Public Function EnsureIdForName(ByVal name As String) As Guid
        If Not String.IsNullOrWhiteSpace(name) Then
            name = name.Trim()

            ' The cache reflects the items present at the first call, plus the names this method
            ' adds itself.
            If cacheDict Is Nothing Then
                cacheDict = ToNameIdDictionary()
            End If

            If Not cacheDict.ContainsKey(name) Then
                ' A missing name gets a new enabled entry, saved at once so its Id can be returned
                ' and cached. A later call with the same name in any casing returns that Id
                ' without saving again.
                Dim newObj = AddNew()
                newObj.Name = name
                newObj.Enabled = True
                newObj.SaveObject()

                cacheDict(name) = newObj.Id
                Return newObj.Id
            Else
                Return cacheDict(name)
            End If
        Else
            ' Blank or Nothing names yield Guid.Empty and create nothing.
            Return Guid.Empty
        End If
    End Function

End Class
