''' <summary>Represents a collection of account detail data.</summary>
<Serializable()> _
Public Partial Class AccountDetailDatas
    Inherits DescriptorListBase(Of AccountDetailDatas, AccountDetailData)
    Implements CommonData.IDescriptors

    ''' <summary>
    ''' A new list is built holding a copy of each item tied to accountID, so the returned
    ''' items point at the new account and this list keeps its own items.
    ''' </summary>
    Public Overloads Function Clone(ByVal accountID As Guid) As AccountDetailDatas
        ' The copies are added between StartFetch and EndFetch, the same bracket that every
        ' loading path in this class uses around bulk additions.
        Dim allClones As New AccountDetailDatas()
        allClones.StartFetch()
        For Each detailData As AccountDetailData In Me
            allClones.Add(detailData.Clone(accountID))
        Next
        allClones.EndFetch()
        Return allClones
    End Function

    ''' <summary>
    ''' Descriptors comes from the global cache's account detail field list, while the list's own
    ''' IDescriptors members (GetItem, AllElements) answer from the items held here.
    ''' </summary>
    Public Overrides ReadOnly Property Descriptors() As CommonData.IDescriptors
        Get
            Return GlobalCache.Instance.GetAccountDetailFieldList()
        End Get
    End Property
    ''' <summary>
    ''' Gets the account detail data for a specified account detail field.
    ''' </summary>
    ''' <param name="id">The unique id of the account detail field for which to get the detail data.</param>
    ''' <returns>The detail data for the specified field id if found; otherwise; <c>Nothing</c>/<c>Null</c>.</returns>
    Public Overloads Function GetItem(ByVal id As Guid) As AccountDetailData
        ' The scan is linear and returns the first item whose FieldId matches, so a duplicate
        ' field id shadows later items; if nothing matches, the result is Nothing.
        For Each detailData As AccountDetailData In Me
            If detailData.FieldId = id Then
                Return detailData
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Interface callers are routed to the public GetItem, so both paths use the same FieldId
    ''' lookup.
    ''' </summary>
    Private Function IcontGetItem(ByVal id As Guid) As CommonData.IDescriptorInfo Implements CommonData.IDescriptors.GetItem
        Return Me.GetItem(id)
    End Function


#Region " Factory Methods "

    Public Shared Function NewAccountDetailDatas() As AccountDetailDatas
        Return New AccountDetailDatas()
    End Function

    Friend Shared Function GetAccountDetailDatas(ByVal detailFields As AccountDetailFieldList, ByVal parentId As Guid, ByVal filteredDetailData As IEnumerable(Of AccountDetailData)) As AccountDetailDatas
        Return New AccountDetailDatas(detailFields, parentId, filteredDetailData)
    End Function
    Private Sub New(ByVal detailFields As AccountDetailFieldList, ByVal parentId As Guid, ByVal filteredDetailData As IEnumerable(Of AccountDetailData))
        Me.MarkAsChild()
        Fetch(detailFields, filteredDetailData, parentId)
    End Sub

    ''' <summary>
    ''' Unlike the other constructors, this one does not call MarkAsChild.
    ''' </summary>
    Friend Sub New(ByVal detailFields As IEnumerable(Of AccountDetailFieldInfo), ByVal filteredDetailData As IEnumerable(Of CommonData.IFieldWithDescription), ByVal parentId As Guid)
        Fetch(detailFields, filteredDetailData, parentId)
    End Sub
    ''' <summary>
    ''' The list is first shaped by the field definitions, one item per field in their order, and
    ''' stored values are then laid over it. For example, with fields A, B and C and stored data
    ''' only for B, the list holds three items, and only B gets an id and a value. Stored data whose
    ''' FieldId matches no field is dropped. Two stored entries for one field both hit the same
    ''' item, so the later one wins.
    ''' </summary>
    Private Overloads Sub Fetch(ByVal detailFields As IEnumerable(Of AccountDetailFieldInfo), ByVal filteredDetailData As IEnumerable(Of CommonData.IFieldWithDescription), ByVal parentId As Guid)
        StartFetch()
        For Each field As AccountDetailFieldInfo In detailFields
            Me.Add(AccountDetailData.GetAccountDetailData(parentId, field.Id, field.Name, field.DataType, field.DataFormat, field.DropDownValues, field.GetDropDownValueList(), field.SortOrder, field.Enabled))
        Next
        If filteredDetailData IsNot Nothing Then
            For Each detailData As CommonData.IFieldWithDescription In filteredDetailData
                For Each item As AccountDetailData In Me
                    If item.FieldId.Equals(detailData.Descriptor.FieldId) Then
                        ' A stored value that does not expose IHasId still sets its data, but its
                        ' id is passed as Nothing.
                        Dim iId As IHasId = TryCast(detailData, IHasId)
                        item.SetIDandData(If(iId Is Nothing, Nothing, iId.Id), detailData.Value)
                        ' Only the first item with a matching FieldId receives the value.
                        Exit For
                    End If
                Next
            Next
        End If
        EndFetch()
    End Sub

    Friend Shared Function GetAccountDetailDatas(ByVal dr As Csla.Data.SafeDataReader, ByVal list As AccountDetailFieldList, ByVal parentID As Guid?) As AccountDetailDatas
        Return New AccountDetailDatas(dr, list, parentID)
    End Function
    Private Sub New()
        ' prevent direct creation
        MarkAsChild()
    End Sub
    ''' <summary>
    ''' With a parent id, the rows are merged into the full field template. Without one, each row
    ''' becomes one item as read, and fields with no row are absent.
    ''' </summary>
    Private Sub New(ByVal dr As Csla.Data.SafeDataReader, ByVal list As AccountDetailFieldList, ByVal parentID As Guid?)
        Me.MarkAsChild()
        If parentID.HasValue Then
            Fetch(list, dr, parentID.Value)
        Else
            StartFetch()
            While dr.Read
                Me.Add(AccountDetailData.GetAccountDetailData(dr, list))
            End While
            EndFetch()
        End If
    End Sub

    Friend Sub New(ByVal list As IEnumerable(Of AccountDetailData))
        Me.MarkAsChild()
        Import(list, False)
    End Sub

#End Region

    Public Function GetSortedAccountDetailDatas(ByVal propertyName As String, ByVal direction As System.ComponentModel.ListSortDirection) As AccountDetailDatas
        ' The sorted binding list orders a view over this list, so this list keeps its own order;
        ' the sorted items are then copied into a new child list through the Friend constructor.
        Dim clone As Csla.SortedBindingList(Of AccountDetailData) = New Csla.SortedBindingList(Of AccountDetailData)(Me)
        clone.ApplySort(propertyName, direction)
        Return New AccountDetailDatas(clone)
    End Function

#Region " Data Access "

    ''' <summary>
    ''' All rows are read into memory first because the overlay in the other Fetch needs the
    ''' complete field template built before values can be matched to it.
    ''' </summary>
    Private Overloads Sub Fetch(ByVal list As AccountDetailFieldList, ByVal dr As Csla.Data.SafeDataReader, ByVal parentID As Guid)
        Dim data As New List(Of AccountDetailData)
        While dr.Read
            data.Add(AccountDetailData.GetAccountDetailData(dr, list))
        End While
        Fetch(list, data, parentID)
    End Sub

    Friend Sub Update(ByVal account As Account)
        StartFetch()
        ' The Finally block makes sure EndFetch runs even when an item's Update throws partway
        ' through.
        Try
        Dim tables As New List(Of DataLayer.TAccountDetailData)
        For Each detailData As AccountDetailData In Me
            tables.Add(detailData.Update(account))
        Next
        ' The rows returned by each item's Update are registered together under the account id,
        ' but only when data sync is enabled.
        If DataLayer.DataSyncHelper.Enabled Then DataLayer.DataSyncHelper.RegisterArray(account.Id, tables.ToArray)
        Finally
            EndFetch()
        End Try
    End Sub

#End Region

#Region " IDescriptors Members "

    Private ReadOnly Property AllElements() As System.Collections.Generic.IEnumerable(Of CommonData.IDescriptorInfo) Implements CommonData.IDescriptors.AllElements
        Get
            ' Cast yields each item as an IDescriptorInfo on enumeration, without copying the
            ' list.
            Return Me.Cast(Of CommonData.IDescriptorInfo)
        End Get
    End Property

#End Region

End Class
