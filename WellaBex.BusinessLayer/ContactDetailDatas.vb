Option Strict On

Imports WellaBex.CommonData
Imports Csla
Imports Csla.Data
Imports WellaBex.DataLayer

<Serializable()> _
Public Class ContactDetailDatas
    Inherits DescriptorListBase(Of ContactDetailDatas, ContactDetailData)
    Implements IDescriptors, IUpdateableChild(Of Contact)

    ''' <summary>
    ''' One shared empty instance for all callers, created once by the shared constructor.
    ''' </summary>
    Private Shared _empty As ContactDetailDatas

    Public Shared Shadows ReadOnly Property Empty() As ContactDetailDatas
        Get
            Return _empty
        End Get
    End Property
    Shared Sub New()
        _empty = New ContactDetailDatas()
    End Sub

    ''' <summary>
    ''' Exposes the same items typed as IDescriptorInfo for IDescriptors consumers.
    ''' </summary>
    Private Shadows ReadOnly Property AllElements() As IEnumerable(Of IDescriptorInfo) Implements IDescriptors.AllElements
        Get
            Return Me.Cast(Of IDescriptorInfo)()
        End Get
    End Property

    Public Overrides ReadOnly Property Descriptors() As IDescriptors
        Get
            Return GlobalCache.Instance.GetContactDetailFieldList
        End Get
    End Property

    Public Shared Shadows ReadOnly Property Loading() As ContactDetailDatas
        Get
            Return GlobalCache.Instance.Loading_ContactDetailDatas
        End Get
    End Property

    ''' <summary>
    ''' Get ContactDetailDatas item for specified ContactDetailFieldInfo.Id
    ''' </summary>
    ''' <param name="id">Id of detail (field) to look for.</param>
    ''' <returns>ContactDetailData for given id, or Nothing if no such ContactDetailData exists.</returns>
    Public Function GetItem(ByVal id As Guid) As ContactDetailData
        ' Stays Nothing when no item has this FieldId. If several match, the first one wins.
        Dim result As ContactDetailData

        ' just search contact human detail/field
        For Each item As ContactDetailData In Me
            If item.FieldId = id Then
                result = item
                Exit For
            End If
        Next

        Return result
    End Function

    Private Function GetDescriptorItem(ByVal id As System.Guid) As IDescriptorInfo Implements WellaBex.CommonData.IDescriptors.GetItem
        Return GetItem(id)
    End Function

    ''' <summary>
    ''' Returns a new list holding item.Clone(id) for every item, so all details in it carry the
    ''' given contact id and this list keeps its own items.
    ''' </summary>
    Public Function CloneForContactID(ByVal id As Guid) As ContactDetailDatas
        Return New ContactDetailDatas(Me.Select(Function(item) item.Clone(id)))
    End Function

    Friend Shared Function NewContactDetailDatas() As ContactDetailDatas
        Return New ContactDetailDatas()
    End Function

    Friend Shared Function GetContactDetailDatas(ByVal dr As SafeDataReader, ByVal parentID As Guid, ByVal list As ContactDetailFieldList) As ContactDetailDatas
        Return New ContactDetailDatas(dr, parentID, list)
    End Function

    Friend Shared Function GetContactDetailDatas(ByVal detailFields As ContactDetailFieldList, ByVal detailData As IEnumerable(Of ContactDetailData), ByVal parentId As Guid) As ContactDetailDatas
        ' This cast relies on .NET 4 interface covariance and needs ContactDetailData to
        ' implement IFieldWithDescription.
        Return New ContactDetailDatas(detailFields, DirectCast(detailData, IEnumerable(Of IFieldWithDescription)), parentId)
    End Function

    ''' <summary>
    ''' Builds the placeholder list used while real data loads. It has one item per field
    ''' definition, in detailFields order, with parent Guid.Empty, and each item is marked as
    ''' loading with fakeData.
    ''' </summary>
    Friend Sub New(ByVal detailFields As ContactDetailFieldList, ByVal fakeData As String, ByVal isLoading As Boolean)
        Me.New()    ' empty
        StartFetch()

        For Each fieldInfo As ContactDetailFieldInfo In detailFields
            Dim detailData As ContactDetailData = ContactDetailData.GetContactDetailData(Guid.Empty, _
                                                                             fieldInfo.Id, _
                                                                             fieldInfo.Name, _
                                                                             fieldInfo.DataType, _
                                                                             fieldInfo.DataFormat, _
                                                                             fieldInfo.DropDownValues, _
                                                                             fieldInfo.SortOrder, _
                                                                             fieldInfo.Enabled)
            detailData.MarkAsLoading(fakeData)
            Me.Add(detailData)
        Next

        EndFetch()
    End Sub


    Friend Sub New(ByVal source As IEnumerable(Of ContactDetailData))
        Me.New()    ' empty
        Me.Import(source, False)
    End Sub

    ' constructor used to filter subset of certain contact details from all - used in Intersection on the DB level
    ''' <summary>
    ''' Create partial LoadTimeEditable list of certain contact details (all descendants are created again with correct DescID and ParentID).
    ''' </summary>
    ''' <param name="detailFields">Consider complete list of details fo create new subset of those or create "Loading_ContactDetailDatas".</param>
    ''' <param name="filteredDetailData">Those have already been loaded or inserted as a NEW and now need only to be
    ''' composed with to be fully filled-in 'LoadTime-like' OR a completely new CONTEXT should be created (Clone) then 
    ''' provide AddNew descendants with ParentID = Nothing OR consider accepting filteredDetailData related only to certain 
    ''' Contact ID. </param>
    ''' <param name="parentId">New parent Contact ID.</param>
    Friend Sub New(ByVal detailFields As ContactDetailFieldList, ByVal filteredDetailData As IEnumerable(Of IFieldWithDescription), ByVal parentId As Guid)
        ' First creates a blank item for every field definition, then fills values from
        ' filteredDetailData. Fields with no matching definition are dropped, and definitions
        ' with no data stay blank.
        Me.New()    ' empty
        StartFetch()

        For Each fieldInfo As ContactDetailFieldInfo In detailFields
            Me.Add(ContactDetailData.GetContactDetailData(parentId, _
                                                          fieldInfo.Id, _
                                                          fieldInfo.Name, _
                                                          fieldInfo.DataType, _
                                                          fieldInfo.DataFormat, _
                                                          fieldInfo.DropDownValues, _
                                                          fieldInfo.SortOrder, _
                                                          fieldInfo.Enabled))
        Next

        If filteredDetailData IsNot Nothing Then
            For Each field As IFieldWithDescription In filteredDetailData
                Dim iRef As IContactRefObject = TryCast(field, IContactRefObject)
                ' Data that is not an IContactRefObject is accepted, while data belonging to
                ' another contact is skipped. When two entries match one field, the later one
                ' overwrites the earlier.
                If iRef Is Nothing OrElse iRef.ContactId = parentId Then

                    ' search among details for given contact the one to fill by value in FieldData
                    For Each itm As ContactDetailData In Me
                        If itm.FieldId.Equals(field.Descriptor.FieldId) Then
                            Dim hasId As IHasId = TryCast(field, IHasId)
                            ' Data without an IHasId gets Guid.Empty as its id.
                            Dim dataId As Guid = If(hasId Is Nothing, Guid.Empty, hasId.Id)
                            itm.SetIDandData(dataId, field.Value)

                            ' known simplification: add also PK info DescID, ContactID -- we don't need it here 
                            Exit For    ' next detailData
                        End If
                    Next
                End If
            Next
        End If

        EndFetch()
    End Sub

    ''' <summary>
    ''' Marked as a CSLA child, so it is saved through its parent Contact (see Update).
    ''' Instances are created only via the factory methods and Friend constructors.
    ''' </summary>
    Private Sub New()
        ' require use of factory methods
        MarkAsChild()
    End Sub

    Private Sub New(ByVal dr As SafeDataReader, ByVal parentID As Guid, ByVal list As ContactDetailFieldList)
        Me.New()
        Fetch(dr, parentID, list)
    End Sub


    ''' <summary>
    ''' Returns a new sorted list and leaves this list's order unchanged.
    ''' </summary>
    Public Function GetSortedContactDetailDatas(ByVal propertyName As String, ByVal direction As System.ComponentModel.ListSortDirection) As ContactDetailDatas
        Dim scl As New SortedBindingList(Of ContactDetailData)(Me)
        scl.ApplySort(propertyName, direction)

        Return New ContactDetailDatas(scl)
    End Function

    ''' <summary>
    ''' Reads all rows before building the list. If several rows share a FieldId, the last one
    ''' wins, and rows whose field is not in the list are dropped.
    ''' </summary>
    Private Sub Fetch(ByVal dr As SafeDataReader, ByVal parentID As Guid, ByVal list As ContactDetailFieldList)
        Dim existingContactDetailDic As New System.Collections.Generic.Dictionary(Of Guid, ContactDetailData)()

        While dr.Read()
            Dim cd As ContactDetailData = ContactDetailData.GetContactDetailData(dr, list)
            existingContactDetailDic(cd.FieldId) = cd
        End While

        StartFetch()

        ' The result follows the field definition order, with one item per field. Fields with
        ' no stored row get a new blank item for parentID.
        For Each fieldInfo As ContactDetailFieldInfo In list
            If existingContactDetailDic.ContainsKey(fieldInfo.Id) Then
                Me.Add(existingContactDetailDic(fieldInfo.Id))
            Else
                Me.Add(New ContactDetailData(parentID, fieldInfo))
            End If
        Next

        EndFetch()
    End Sub

    ''' <summary>
    ''' Saves every detail, including blank ones. With sync enabled, each item's DbData is
    ''' collected after its own update and registered once for the whole contact.
    ''' </summary>
    Friend Sub Update(ByVal contact As Contact)
        StartFetch()
        Try

        Dim syncLog As System.Collections.Generic.List(Of TContactDetailData)
        If DataSyncHelper.Enabled Then
            syncLog = New List(Of TContactDetailData)()
        Else
            syncLog = Nothing
        End If

        For Each cdf As ContactDetailData In Me
            cdf.Update(contact)
            If syncLog IsNot Nothing Then syncLog.Add(cdf.DbData)
        Next

        If syncLog IsNot Nothing Then
            DataSyncHelper.RegisterArray(contact.Id, syncLog.ToArray())
        End If

        Finally
            EndFetch()
        End Try
    End Sub

    Private Sub UpdateChild(ByVal contact As Contact) Implements IUpdateableChild(Of Contact).Update
        Me.Update(contact)
    End Sub

End Class
