' Holds the detail values attached to one parent object, one ObjectDetailData per field, and
' exposes them through IDescriptors so callers can look values up by field id. Instances are built
' as child lists in three ways: from a data reader topped up with defaults for fields the reader
' lacked, from a field list with values merged in from supplied data, or from an existing sequence
' such as a sorted copy. Each loading constructor wraps its Add calls between StartFetch and
' EndFetch, and Update does the same while saving every child and collecting the saved records for
' sync registration.
Imports WellaBex.CommonData
Imports WellaBex.DataLayer

<Serializable>
Public Class ObjectDetailDatas
    Inherits DescriptorListBase(Of ObjectDetailDatas, ObjectDetailData)
    Implements IDescriptors

    ''' <summary>
    ''' Linear search by FieldId; returns Nothing when no item matches, and the first match when
    ''' several share the id.
    ''' </summary>
    Public Function GetItem(id As Guid) As ObjectDetailData
        Dim child As ObjectDetailData = Nothing
        For Each si As ObjectDetailData In Me
            If si.FieldId = id Then
                child = si
                Exit For
            End If
        Next

        Return child
    End Function
    ''' <summary>
    ''' Same search as GetItem, but on a miss it creates an item for ParentObject's Id and the field
    ''' fetched by id and adds it, so a caller always gets an item back; ParentObject must be set
    ''' for this path.
    ''' </summary>
    Public Function EnsureItem(id As Guid) As ObjectDetailData
        Dim child As ObjectDetailData = Nothing
        For Each si As ObjectDetailData In Me
            If si.FieldId = id Then
                child = si
                Exit For
            End If
        Next

        If child Is Nothing Then
            child = ObjectDetailData.NewObjectDetailData(ParentObject.Id, ObjectDetailField.GetObjectDetailField(id))
            Me.Add(child)
        End If

        Return child
    End Function

    ''' <summary>
    ''' Returns Nothing for unknown ids rather than creating one, unlike EnsureItem.
    ''' </summary>
    Private Overloads Function IDescriptorInfo_GetItem(id As Guid) As IDescriptorInfo Implements CommonData.IDescriptors.GetItem
        Return Me.GetItem(id)
    End Function
    ''' <summary>
    ''' Depends on _sourceObjectTypeId, which only the reader and field-list constructors set; lists
    ''' from the other constructors query the cache with its default value.
    ''' </summary>
    Public Overrides ReadOnly Property Descriptors As IDescriptors
        Get
            Return GlobalCache.Instance.GetObjectDetailFieldList(_sourceObjectTypeId)
        End Get
    End Property

    Friend Shared Function NewObjectDetailDatas() As ObjectDetailDatas
        Return New ObjectDetailDatas()
    End Function

    ''' <summary>
    ''' Exposes the items themselves as descriptor infos, in list order.
    ''' </summary>
    Private ReadOnly Property IDescriptors_AllElements As IEnumerable(Of IDescriptorInfo) Implements IDescriptors.AllElements
        Get
            Return Me.Cast(Of IDescriptorInfo)()
        End Get
    End Property

    Friend Shared Function GetObjectDetailDatas(dr As Csla.Data.SafeDataReader, fields As ObjectDetailFieldList, defaultData As IEnumerable(Of ObjectDetailData), sourceObjectTypeID As ObjectTypeID) As ObjectDetailDatas
        Return New ObjectDetailDatas(dr, fields, defaultData, sourceObjectTypeID)
    End Function
    Friend Shared Function GetObjectDetailDatas(detailFields As ObjectDetailFieldList, detailData As IEnumerable(Of ObjectDetailData), parentId As Guid, sourceObjectTypeID As ObjectTypeID) As ObjectDetailDatas
        Return New ObjectDetailDatas(detailFields, detailData, parentId, sourceObjectTypeID)
    End Function
    ''' <summary>
    ''' First adds one item per field in field-list order, then overlays values: only entries whose
    ''' ParentId equals parentId are used, each matched by descriptor FieldId to the first item with
    ''' that id. Entries with no matching field are dropped, a later entry for the same field
    ''' overwrites an earlier one, and entries that are not IHasId get Guid.Empty as their id.
    ''' </summary>
    Friend Sub New(detailFields As ObjectDetailFieldList, detailData As IEnumerable(Of IFieldWithDescription), parentId As Guid, sourceObjectTypeId As ObjectTypeID)
        _sourceObjectTypeId = sourceObjectTypeId
        Me.MarkAsChild()
        StartFetch()

        For Each tmp As ObjectDetailFieldInfo In detailFields
            Add(ObjectDetailData.GetObjectDetailData(parentId, tmp.DetailFieldId, tmp.Name, tmp.DataType, tmp.DataFormat, tmp.DropDownValues, tmp.SortOrder, tmp.Enabled))
        Next
        If detailData IsNot Nothing Then
            For Each detail As IFieldWithDescription In detailData
                Dim objectId As Guid = detail.ParentId
                If objectId.Equals(parentId) Then
                    For Each detailObj As ObjectDetailData In Me
                        If detailObj.FieldId.Equals(detail.Descriptor.FieldId) Then
                            Dim idObj As IHasId = TryCast(detail, IHasId)
                            Dim id As Guid = If(idObj Is Nothing, Guid.Empty, idObj.Id)
                            detailObj.SetIDandData(id, detail.Value)
                            Exit For
                        End If
                    Next
                End If
            Next
        End If
        EndFetch()
    End Sub

    ''' <summary>
    ''' Empty child list used by NewObjectDetailDatas; _sourceObjectTypeId stays unset.
    ''' </summary>
    Private Sub New()
        Me.MarkAsChild()
    End Sub
    Private Sub New(dr As Csla.Data.SafeDataReader, fields As ObjectDetailFieldList, defaultData As IEnumerable(Of ObjectDetailData), sourceObjectTypeID As ObjectTypeID)
        _sourceObjectTypeId = sourceObjectTypeID
        Me.MarkAsChild()
        Fetch(dr, fields, defaultData)
    End Sub
    ''' <summary>
    ''' Adds the given items as they are, by reference, into a new child list; used by
    ''' GetSortedObjectDetailDatas and leaves _sourceObjectTypeId unset.
    ''' </summary>
    Friend Sub New(list As IEnumerable(Of ObjectDetailData))
        Me.MarkAsChild()
        StartFetch()
        Dim child As ObjectDetailData
        For Each child In list
            Me.Add(child)
        Next
        EndFetch()
    End Sub

    ''' <summary>
    ''' Sorts a view over this list by the named property and returns it as a new list; this list
    ''' keeps its own order.
    ''' </summary>
    Public Function GetSortedObjectDetailDatas(propertyName As String, direction As ComponentModel.ListSortDirection) As ObjectDetailDatas
        Dim tmpList As New Csla.SortedBindingList(Of ObjectDetailData)(CType(Me, IList(Of ObjectDetailData)))
        tmpList.ApplySort(propertyName, direction)
        Return New ObjectDetailDatas(tmpList)
    End Function

    ''' <summary>
    ''' Reader rows come first in reader order; defaults are appended only for fields no row
    ''' supplied. For example, rows for fields A and B with defaults for A and C yield A and B from
    ''' the reader, then C. The FieldId set is built only when defaults are given, since it is only
    ''' read then.
    ''' </summary>
    Private Overloads Sub Fetch(dr As Csla.Data.SafeDataReader, fields As ObjectDetailFieldList, defaultData As IEnumerable(Of ObjectDetailData))
        StartFetch()

        Dim hashData As HashSet(Of Guid)
        If defaultData IsNot Nothing Then
            hashData = New HashSet(Of Guid)
        Else
            hashData = Nothing
        End If
        While dr.Read
            Dim itm = ObjectDetailData.GetObjectDetailData(dr, fields)
            Me.Add(itm)
            If hashData IsNot Nothing Then
                hashData.Add(itm.FieldId)
            End If
        End While
        If defaultData IsNot Nothing Then
            For Each itm In defaultData
                If Not hashData.Contains(itm.FieldId) Then
                    Me.Add(itm)
                End If
            Next
        End If
        EndFetch()
    End Sub

    ''' <summary>
    ''' Saves each child against ParentID and collects the returned records in list order; when sync
    ''' is enabled they are registered as one array under ParentID. The Finally block runs EndFetch
    ''' even if a child's Update throws.
    ''' </summary>
    Friend Overloads Sub Update(ParentID As Guid)
        StartFetch()
        Try

        Dim dataArray = New List(Of TObjectDetailData)

        For Each child As ObjectDetailData In Me
            dataArray.Add(child.Update(ParentID))
        Next

        'sync
        If DataSyncHelper.Enabled Then
            DataSyncHelper.RegisterArray(ParentID, dataArray.ToArray())
        End If

        Finally
            EndFetch()
        End Try
    End Sub


End Class
