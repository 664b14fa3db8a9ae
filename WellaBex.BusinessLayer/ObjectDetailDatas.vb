' Holds the detail values of one parent object, one ObjectDetailData per detail field, and serves
' them by field id, also through the IDescriptors interface. Instances come from the shared
' factories or Friend constructors. One path reads rows from a SafeDataReader and then appends
' default values for fields that had no row. Another builds a blank value for every field in an
' ObjectDetailFieldList and overlays matching detail records. Bulk loading and saving run between
' StartFetch and EndFetch. Descriptors looks up the field list in the global cache by the stored
' object type id, which only some constructors set.
Imports System.ComponentModel
Imports WellaBex.CommonData
Imports System.Linq.Enumerable
Imports WellaBex.DataLayer
Imports Csla
Imports Csla.Data

<Serializable()> _
Partial Public Class ObjectDetailDatas
    Inherits DescriptorListBase(Of ObjectDetailDatas, ObjectDetailData)
    Implements IDescriptors

#Region "Public methods"


    ''' <summary>
    ''' Linear scan by FieldId that returns the first match, or Nothing when no item matches, so
    ''' callers must check the result; IDescriptors.GetItem forwards here.
    ''' </summary>
    Public Function GetItem(ByVal id As Guid) As ObjectDetailData
        For Each item As ObjectDetailData In Me
            If item.FieldId = id Then
                Return item
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Does the same scan as GetItem, but on a miss it builds a value bound to ParentObject.Id and
    ''' to the field looked up by id, then adds it, so a later call with the same id finds it
    ''' instead of creating a duplicate.
    ''' </summary>
    Public Function EnsureItem(ByVal id As Guid) As ObjectDetailData
        For Each item As ObjectDetailData In Me
            If item.FieldId = id Then
                Return item
            End If
        Next
        Dim detailValue As ObjectDetailData = ObjectDetailData.NewObjectDetailData(Me.ParentObject.Id, ObjectDetailField.GetObjectDetailField(id))

        Me.Add(detailValue)

        Return detailValue
    End Function

#End Region


    ''' <summary>
    ''' List of Descriptors which hold values
    ''' </summary>
    ''' <summary>
    ''' The type of object the values belong to; it selects the field list.
    ''' </summary>
    Private _sourceObjectTypeId As ObjectTypeID

    ''' <summary>
    ''' Resolved from the global cache on every read, keyed by _sourceObjectTypeId; a collection
    ''' built by New(list) alone never sets that id.
    ''' </summary>
    Public Overrides ReadOnly Property Descriptors() As CommonData.IDescriptors
        Get
            Return GlobalCache.Instance.GetObjectDetailFieldList(_sourceObjectTypeId)
        End Get
    End Property
#Region "Factory"
    Friend Shared Function NewObjectDetailDatas() As ObjectDetailDatas
        Return New ObjectDetailDatas
    End Function

    ''' <summary>
    ''' Cast is lazy, so each enumeration reflects the current items rather than a snapshot.
    ''' </summary>
    Private ReadOnly Property IDescriptors_AllElements() As System.Collections.Generic.IEnumerable(Of IDescriptorInfo) Implements IDescriptors.AllElements
        Get
            Return Me.Cast(Of IDescriptorInfo)()
        End Get
    End Property

    Friend Shared Function GetObjectDetailDatas(ByVal dr As SafeDataReader, ByVal fields As ObjectDetailFieldList, ByVal defaultData As IEnumerable(Of ObjectDetailData), ByVal sourceObjectTypeID As ObjectTypeID) As ObjectDetailDatas

        Return New ObjectDetailDatas(dr, fields, defaultData, sourceObjectTypeID)

    End Function

    Friend Shared Function GetObjectDetailDatas(ByVal detailFields As ObjectDetailFieldList, ByVal detailData As IEnumerable(Of ObjectDetailData), ByVal parentId As Guid, ByVal sourceObjectTypeID As ObjectTypeID) As ObjectDetailDatas

        Return New ObjectDetailDatas(detailFields, detailData, parentId, sourceObjectTypeID)

    End Function
#End Region

#Region "private constructors"

    ''' <summary>
    ''' Creates one value per field in detailFields order, then for each detail whose ParentId
    ''' equals parentId, finds the value with the same FieldId and sets its id and data; details for
    ''' fields not in detailFields are ignored, and a Nothing detailData leaves every value blank.
    ''' </summary>
    Friend Sub New(ByVal detailFields As ObjectDetailFieldList, ByVal detailData As IEnumerable(Of IFieldWithDescription), ByVal parentId As Guid, ByVal sourceObjectTypeId As ObjectTypeID)
        MyBase.New()
        _sourceObjectTypeId = sourceObjectTypeId
        'Build an empty detail value set
        Me.MarkAsChild()

        Me.StartFetch()
        For Each field As ObjectDetailFieldInfo In detailFields
            Me.Add(ObjectDetailData.GetObjectDetailData(parentId, field.DetailFieldId, field.Name, field.DataType, field.DataFormat, field.DropDownValues, field.SortOrder, field.Enabled))
        Next
        If detailData IsNot Nothing Then
            For Each detail As IFieldWithDescription In detailData
                If detail.ParentId.Equals(parentId) Then
                    For Each detailValue As ObjectDetailData In Me
                        If detailValue.FieldId.Equals(detail.Descriptor.FieldId) Then
                            ' Details that do not implement IHasId get Guid.Empty as their id.
                            Dim hasId As WellaBex.IHasId = TryCast(detail, WellaBex.IHasId)
                            Dim id As Guid
                            If hasId Is Nothing Then
                                id = Guid.Empty
                            Else
                                id = hasId.Id
                            End If
                            detailValue.SetIDandData(id, detail.Value)
                            ' Stops at the matching field; because the search restarts for every
                            ' detail, a later detail for the same field overwrites an earlier one.
                            Exit For
                        End If
                    Next
                End If
            Next
        End If

        Me.EndFetch()
    End Sub
#End Region
#Region "Constructors"
    ''' <summary>
    ''' Private, so outside code must go through the factories; MarkAsChild makes the list save
    ''' through its parent.
    ''' </summary>
    Private Sub New()
        ' require use of factory methods
        MyBase.New()
        Me.MarkAsChild()
    End Sub


    ''' <summary>
    ''' Constructor for ObjectDetailDatas, which fills the values from database
    ''' </summary>
    ''' <param name="dr"></param>
    ''' <param name="fields">All detailfields</param>
    ''' <param name="defaultData">Optional default data</param>
    ''' <remarks></remarks>
    Private Sub New(ByVal dr As SafeDataReader, ByVal fields As ObjectDetailFieldList, ByVal defaultData As IEnumerable(Of ObjectDetailData), ByVal sourceObjectTypeID As ObjectTypeID)
        MyBase.New()
        _sourceObjectTypeId = sourceObjectTypeID
        Me.MarkAsChild()
        Me.Fetch(dr, fields, defaultData)
    End Sub

    ''' <summary>
    ''' Wraps already built values as they are and leaves _sourceObjectTypeId unset.
    ''' </summary>
    Friend Sub New(ByVal list As IEnumerable(Of ObjectDetailData))
        MyBase.New()
        Me.MarkAsChild()

        Me.StartFetch()
        For Each detailValue As ObjectDetailData In list
            Me.Add(detailValue)
        Next
        Me.EndFetch()
    End Sub

    ''' <summary>
    ''' Chains to New(list) and then copies the type id, so Descriptors still works on the new
    ''' collection.
    ''' </summary>
    Private Sub New(ByVal list As IEnumerable(Of ObjectDetailData), ByVal sourceObjectTypeId As ObjectTypeID)
        Me.New(list)
        _sourceObjectTypeId = sourceObjectTypeId
    End Sub


#End Region

#Region "Manipulation"
    ''' <summary>
    ''' Sorts a SortedBindingList view over this collection and then copies it into a new collection
    ''' that holds the same item objects; the original order is left unchanged.
    ''' </summary>
    Public Function GetSortedObjectDetailDatas(ByVal propertyName As String, ByVal direction As System.ComponentModel.ListSortDirection) As ObjectDetailDatas
        Dim sortList As New SortedBindingList(Of ObjectDetailData)(Me)
        sortList.ApplySort(propertyName, direction)
        Return New ObjectDetailDatas(sortList, _sourceObjectTypeId)
    End Function
#End Region

#Region "Fetching"
    ''' <summary>
    ''' The HashSet exists only when defaults are supplied; it records each FieldId read from the
    ''' reader so defaults fill only the gaps. For example, if the rows hold fields A and B and the
    ''' defaults hold A, B and C, only the default C is appended.
    ''' </summary>
    Private Sub Fetch(ByVal dr As SafeDataReader, ByVal fields As ObjectDetailFieldList, ByVal defaultData As IEnumerable(Of ObjectDetailData))
        Me.StartFetch()
        Dim existentFieldSet As HashSet(Of Guid)
        If defaultData IsNot Nothing Then
            existentFieldSet = New HashSet(Of Guid)
        Else
            existentFieldSet = Nothing
        End If

        Do While dr.Read
            Dim detailValue As ObjectDetailData = ObjectDetailData.GetObjectDetailData(dr, fields)
            Me.Add(detailValue)
            If existentFieldSet IsNot Nothing Then
                existentFieldSet.Add(detailValue.FieldId)
            End If
        Loop

        If defaultData IsNot Nothing Then
            For Each detailValue As ObjectDetailData In defaultData
                If Not existentFieldSet.Contains(detailValue.FieldId) Then
                    Me.Add(detailValue)
                End If
            Next
        End If

        Me.EndFetch()
    End Sub
#End Region

#Region "update methods"

    ''' <summary>
    ''' Saving of all detailValues
    ''' </summary>
    ''' <param name="ParentID"></param>
    ''' <remarks></remarks>
    Friend Sub Update(ByVal ParentID As Guid)
        ' Calls Update on every item, not only changed ones, and collects the results; when
        ' DataSyncHelper is enabled, they are registered as one array under ParentID. EndFetch in
        ' Finally ends fetch mode even if an item update throws.
        Me.StartFetch()
        Try
        Dim list As New List(Of TObjectDetailData)
        For Each detailValue As ObjectDetailData In Me
            list.Add(detailValue.Update(ParentID))
        Next
        If DataSyncHelper.Enabled Then
            DataSyncHelper.RegisterArray(ParentID, list.ToArray())
        End If


        Finally
            Me.EndFetch()
        End Try
    End Sub

#End Region

    Private Function IDescriptors_GetItem(ByVal id As Guid) As IDescriptorInfo Implements IDescriptors.GetItem
        Return Me.GetItem(id)
    End Function



End Class
