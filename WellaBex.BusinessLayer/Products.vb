' Two collections are built here. OpportunityDetailDatas holds one entry per configured
' opportunity detail field and then overlays stored values onto those entries for a single parent
' opportunity. Products loads every product row through the data portal and can keep only the
' enabled ones. Each load is wrapped in StartFetch and EndFetch. Lookups by Guid are linear scans
' over the loaded items.
Imports System.ComponentModel
Imports Csla
Imports Csla.Data
Imports WellaBex.CommonData
Imports WellaBex.DataLayer

''' <summary>
''' Child list marked by MarkAsChild in every constructor. Its field definitions come from the
''' global cache through Descriptors, not from its items.
''' </summary>
<Serializable()> _
Public Class OpportunityDetailDatas
  Inherits DescriptorListBase(Of OpportunityDetailDatas, OpportunityDetailData)
  Implements IDescriptors


  ''' <summary>
  ''' Returns the first item whose FieldId matches, or Nothing when no item has that field.
  ''' </summary>
  Public Function GetItem(ByVal id As Guid) As OpportunityDetailData
    For Each oppDef As OpportunityDetailData In Me
      If oppDef.FieldId = id Then
        Return oppDef
      End If
    Next
    Return Nothing
  End Function

  ''' <summary>
  ''' Explicit interface implementation that forwards to the public GetItem, so interface callers
  ''' get the same linear lookup.
  ''' </summary>
  Private Function GetItem1(ByVal id As Guid) As WellaBex.CommonData.IDescriptorInfo Implements WellaBex.CommonData.IDescriptors.GetItem
    Return GetItem(id)
  End Function

  Private ReadOnly Property AllElements() As IEnumerable(Of WellaBex.CommonData.IDescriptorInfo) Implements WellaBex.CommonData.IDescriptors.AllElements
    Get
      ' Cast gives a view of the same items typed as IDescriptorInfo, with no conversion of the
      ' data.
      Return Me.Cast(Of WellaBex.CommonData.IDescriptorInfo)()
    End Get
  End Property

#Region " Factory Methods "

  Friend Shared Function NewOpportunityDetailDatas() As OpportunityDetailDatas
    Return New OpportunityDetailDatas()
  End Function

  Friend Shared Function GetOpportunityDetailDatas(ByVal dr As SafeDataReader, ByVal fields As OpportunityDetailFieldList, ByVal parentID? As Guid) As OpportunityDetailDatas
    Return New OpportunityDetailDatas(dr, fields, parentID)
  End Function

  Friend Shared Function GetOpportunityDetailDatas(ByVal detailFields As OpportunityDetailFieldList, ByVal detailData As IEnumerable(Of OpportunityDetailData), ByVal parentId As Guid) As OpportunityDetailDatas
    Dim x As New OpportunityDetailDatas
    x.Fetch(detailFields, detailData, parentId)
    Return x
  End Function

  ''' <summary>
  ''' First adds one blank item per field, in the order of detailFields. Then, for each stored
  ''' record belonging to parentId, it copies the record's id and value into the item with the same
  ''' FieldId. For example, with fields A and B, a record for B under parentId and a record for A
  ''' under another parent, only B is filled. Records for fields not in detailFields are ignored,
  ''' and if two records share a field, the later one wins.
  ''' </summary>
  Private Sub Fetch(ByVal detailFields As OpportunityDetailFieldList, ByVal detailData As IEnumerable(Of OpportunityDetailData), ByVal parentId As Guid)
    StartFetch()
    For Each field As OpportunityDetailFieldInfo In detailFields
      Add(OpportunityDetailData.GetOpportunityDetailData(parentId, field.DetailFieldId, field.Name, field.DataType, field.DataFormat, field.DropDownValues, field.SortOrder, field.Enabled))
    Next
    If Not detailData Is Nothing Then
      For Each data As OpportunityDetailData In detailData
        If data.OpportunityId.Equals(parentId) Then
          For Each oppDet As OpportunityDetailData In Me
            If oppDet.FieldId.Equals(data.FieldId) Then
              oppDet.SetIDandData(data.DetailDataFieldId, data.Value)
              Exit For
            End If
          Next
        End If
      Next
    End If
    EndFetch()
  End Sub

#End Region

#Region " Base Class Override "

#Region " Constructor "

  Private Sub New()
    MarkAsChild()
  End Sub

#End Region

  ''' <summary>
  ''' Same merge as Fetch, over IFieldWithDescription values. A value that is not an
  ''' IOpportunitySubObject is accepted for any parent, and one without IHasId is stored with
  ''' Guid.Empty as its id.
  ''' </summary>
  Friend Sub New(ByVal detailFields As OpportunityDetailFieldList, ByVal filteredDetailData As IEnumerable(Of IFieldWithDescription), ByVal parentId As Guid)
    Me.New()
    StartFetch()

    For Each field As OpportunityDetailFieldInfo In detailFields
      Add(OpportunityDetailData.GetOpportunityDetailData(parentId, field.DetailFieldId, field.Name, field.DataType, field.DataFormat, field.DropDownValues, field.SortOrder, field.Enabled))
    Next

    If Not filteredDetailData Is Nothing Then
      For Each data As IFieldWithDescription In filteredDetailData
        Dim os As IOpportunitySubObject = TryCast(data, IOpportunitySubObject)
        If os Is Nothing OrElse os.OpportunityID = parentId Then
          For Each oppDet As OpportunityDetailData In Me
            If oppDet.FieldId.Equals(data.Descriptor.FieldId) Then
              Dim os2 As IHasId = TryCast(data, IHasId)
              oppDet.SetIDandData(If(os2 Is Nothing, Guid.Empty, os2.Id), data.Value)
              Exit For
            End If
          Next
        End If
      Next
    End If

    EndFetch()
  End Sub

  ''' <summary>
  ''' Without a parent id, each reader row becomes its own item. With one, the rows are merged onto
  ''' the field template through Fetch.
  ''' </summary>
  Private Sub New(ByVal dr As SafeDataReader, ByVal fields As OpportunityDetailFieldList, ByVal parentID? As Guid)
    MarkAsChild()
    If Not parentID.HasValue Then
      StartFetch()
      While dr.Read()
        Add(OpportunityDetailData.GetOpportunityDetailData(dr, fields))
      End While
      EndFetch()
    Else
      Fetch(fields, dr, parentID.Value)
    End If
  End Sub

  ''' <summary>
  ''' Builds a child list directly from existing items, as used by the sorted copy below.
  ''' </summary>
  Friend Sub New(ByVal list As IEnumerable(Of OpportunityDetailData))
    MarkAsChild()
    Import(list, False)
  End Sub

  ''' <summary>
  ''' The sort is applied to a view over this list, and the result is a new list built from that
  ''' view, so this list keeps its order.
  ''' </summary>
  Public Function GetSortedOpportunityDetailDatas(ByVal propertyName As String, ByVal direction As ListSortDirection) As OpportunityDetailDatas
    Dim result As New SortedBindingList(Of OpportunityDetailData)(Me)
    result.ApplySort(propertyName, direction)
    Return New OpportunityDetailDatas(result)
  End Function

  ''' <summary>
  ''' Reads every row into memory first, because the merge compares each row against the whole field
  ''' template.
  ''' </summary>
  Private Sub Fetch(ByVal fields As OpportunityDetailFieldList, ByVal dr As SafeDataReader, ByVal parentID As Guid)
    Dim list As New List(Of OpportunityDetailData)
    While dr.Read
      list.Add(OpportunityDetailData.GetOpportunityDetailData(dr, fields))
    End While
    Fetch(fields, list, parentID)
  End Sub

#End Region

  Public Overrides ReadOnly Property Descriptors() As WellaBex.CommonData.IDescriptors
    Get
      Return GlobalCache.Instance.GetOpportunitiesDetailFieldList(False)
    End Get
  End Property

  ''' <summary>
  ''' Each item gets the opportunity as its parent before saving, so the saved rows are tied to it.
  ''' Only after the save are the item data registered for sync, keyed by the opportunity id.
  ''' </summary>
  Friend Overloads Sub Update(ByVal opportunity As Opportunity)
    For Each detail As OpportunityDetailData In Me
      detail.SetParent(opportunity)
    Next
    MyBase.SaveAllItems()
    If DataSyncHelper.Enabled Then
      DataSyncHelper.RegisterArray(opportunity.Id, (From x In Me Select x.ToDbData).ToArray)
    End If
  End Sub

End Class

''' <summary>
''' Root list of products, fetched through the data portal.
''' </summary>
<Serializable()> _
Public Class Products
  Inherits CslaBusinessIndexedCollection(Of Products, Product)

  ''' <summary>
  ''' Lets a bound grid add a row, which creates a Product through its factory and appends it.
  ''' </summary>
  Protected Overrides Function AddNewCore() As Object
    Dim item As Product = Product.NewProduct
    Add(item)
    Return item
  End Function

#Region " Business Methods "

  Public Function Contains(ByVal Id As Guid) As Boolean
    For Each prd As Product In Me
      If prd.ProductId = Id Then Return True
    Next
    Return False
  End Function
  ''' <summary>
  ''' Same lookup as the Guid indexer below, returning Nothing when no product matches.
  ''' </summary>
  Public Function GetItem(ByVal Id As Guid) As Product
    For Each prd As Product In Me
      If prd.ProductId = Id Then Return prd
    Next
    Return Nothing
  End Function

  Private Sub New()
    ' require use of factory methods
  End Sub

  Default Public Overloads ReadOnly Property Item(ByVal id As Guid) As Product
    Get
      Return (From i As Product In Me _
              Where i.ProductId = id).FirstOrDefault
    End Get
  End Property
#End Region

#Region " Factory Methods "

  ''' <summary>
  ''' False means all rows are kept, and True (below) keeps only enabled products.
  ''' </summary>
  Public Shared Function GetProducts() As Products
    Return DataPortal.Fetch(Of Products)(New FilterCriteria(False))
  End Function

  Public Shared Function GetProductsEnabled() As Products
    Return DataPortal.Fetch(Of Products)(New FilterCriteria(True))
  End Function

  ''' <summary>
  ''' The reader is disposed by the Using block once Fetch has consumed it.
  ''' </summary>
  Private Sub DataPortal_Fetch(ByVal criteria As FilterCriteria)
    Using dr As New SafeExclusiveDataReader(TProducts.SelectAll())
      Fetch(dr, criteria._Enabled)
    End Using
  End Sub

#End Region

#Region " Data Access Portal "

  ''' <summary>
  ''' The enabled filter runs in memory, after each row has already been read and turned into a
  ''' Product.
  ''' </summary>
  Private Sub Fetch(ByVal reader As SafeDataReader, ByVal enabled As Boolean)
    StartFetch()
    If enabled Then
      While reader.Read()
        Dim item As Product = Product.GetProduct(reader)
        If item.Enabled Then Add(item)
      End While
    Else
      While reader.Read
        Add(Product.GetProduct(reader))
      End While
    End If
    EndFetch()
  End Sub

#End Region

#Region " Search Criteria "

  ''' <summary>
  ''' Serializable because it is passed through DataPortal.Fetch.
  ''' </summary>
  <Serializable()> _
  Private Class FilterCriteria
    Public Sub New(ByVal enabled As Boolean)
      _Enabled = enabled
    End Sub
    Public _Enabled As Boolean = False
  End Class

#End Region

End Class
