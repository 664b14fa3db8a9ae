' Holds the custom-field values of quotations and answers descriptor lookups by field-definition
' id. With a parent quotation id, it creates one placeholder per field definition, in the
' definition list's order, then copies the id and value of each matching stored row into its
' placeholder; without a parent it keeps exactly the rows the reader returns. Saving calls Update
' on every item with the parent quotation, collects the returned data-layer objects and, when
' offline sync is on, registers them under the quotation's id.
Imports System.Collections.Generic
Imports System.Linq
Imports Csla
Imports System
Imports WellaBex.DataLayer
Imports System.ComponentModel
Imports WellaBex.CommonData
Imports WellaBex.BusinessLayer.UserFieldsHelper

#Region "Quotation Detail Datas"

<Serializable()> _
 Public Class QuotationDetailDatas
  Inherits DescriptorListBase(Of QuotationDetailDatas, QuotationDetailData) : Implements IDescriptors
#Region " Business Methods "

  ''' <summary>
  ''' Searches by field-definition id, not row id, and returns the first match, or Nothing when no
  ''' item has that field.
  ''' </summary>
  Public Function GetItem(ByVal id As System.Guid) As QuotationDetailData
    For Each child As QuotationDetailData In Me
      If child.FieldId = id Then
        Return child
      End If
    Next
    Return Nothing
  End Function

#End Region

#Region "Factory Methods"

  Friend Shared Function NewQuotationDetailDatas() As QuotationDetailDatas
    Return New QuotationDetailDatas()
  End Function
  ''' <summary>
  ''' Exposes GetItem under the descriptor interface.
  ''' </summary>
  Private Function GetDescriptorItem(ByVal id As Guid) As IDescriptorInfo Implements IDescriptors.GetItem
    Return GetItem(id)
  End Function

  Private ReadOnly Property AllElements As IEnumerable(Of IDescriptorInfo) Implements IDescriptors.AllElements
    Get
      ' Each item is cast to the descriptor interface lazily, while the caller enumerates.
      Return Me.Cast(Of IDescriptorInfo)()
    End Get
  End Property

  Friend Shared Function GetQuotationDetailDatas(ByVal dr As Csla.Data.SafeDataReader, ByVal fieldList As QuotationDetailFieldList, ByVal parentid As Nullable(Of Guid)) As QuotationDetailDatas
    Return New QuotationDetailDatas(dr, fieldList, parentid)
  End Function
  Friend Shared Function GetQuotationDetailDatas(ByVal detailFields As QuotationDetailFieldList, ByVal detailData As IEnumerable(Of QuotationDetailData), ByVal parentId As Guid) As QuotationDetailDatas
    Return New QuotationDetailDatas(detailFields, detailData, parentId)
  End Function
  ''' <summary>
  ''' Accepts any field-with-description source, so both loaded QuotationDetailData rows and other
  ''' objects exposing a descriptor and value can be merged.
  ''' </summary>
  Friend Sub New(ByVal detailFields As QuotationDetailFieldList, ByVal detailData As IEnumerable(Of IFieldWithDescription), ByVal parentId As Guid)
    MyBase.MarkAsChild()
    Fetch(detailFields, detailData, parentId)
  End Sub
  Private Sub Fetch(ByVal detailFields As QuotationDetailFieldList, ByVal detailData As IEnumerable(Of IFieldWithDescription), ByVal parentId As Guid)
    StartFetch()

    ' One placeholder per field definition, so fields with no stored row still appear, with an
    ' empty value.
    For Each f As QuotationDetailFieldInfo In detailFields
      Me.Add(QuotationDetailData.GetQuotationDetailData(parentId, f.DetailFieldId, f.Name, f.DataType, f.DataFormat, f.DropDownValues, f.SortOrder, f.Enabled))
    Next

    If Not detailData Is Nothing Then
      For Each data As IFieldWithDescription In detailData
        Dim subObject As IQuotationSubObject = TryCast(data, IQuotationSubObject)
        ' Values from another quotation are skipped; sources that do not carry a quotation id are
        ' accepted as they are.
        If (subObject Is Nothing OrElse subObject.QuotationID = parentId) Then
          For Each additionalData As QuotationDetailData In Me
            ' Only the first item whose field id matches receives the value; a source whose field
            ' has no definition is dropped. If two sources share a field id, the later one
            ' overwrites the earlier.
            If Not additionalData.FieldId.Equals(data.Descriptor.FieldId) Then Continue For
            ' A source without an id gets an empty row id, so it is saved as a new row.
            Dim idProvider As IHasId = TryCast(data, IHasId)
            additionalData.SetIDandData(If(idProvider Is Nothing, Guid.Empty, idProvider.Id), data.Value)
            Exit For
          Next
        End If
      Next
    End If

    EndFetch()
  End Sub
  Private Sub New()
    ' require use of factory methods
    MyBase.MarkAsChild()
  End Sub
  ''' <summary>
  ''' With a parent id the rows are merged into per-definition placeholders; without one the list
  ''' holds only the rows read, one item per row, with no placeholders for missing fields.
  ''' </summary>
  Private Sub New(ByVal dr As Csla.Data.SafeDataReader, ByVal fieldlist As QuotationDetailFieldList, ByVal parentID As Nullable(Of Guid))
    MyBase.MarkAsChild()
    If parentID.HasValue Then
      Fetch(fieldlist, dr, parentID.Value)
    Else
      StartFetch()
      While dr.Read
        Me.Add(QuotationDetailData.GetQuotationDetailData(dr, fieldlist))
      End While
      EndFetch()
    End If
  End Sub
  ''' <summary>
  ''' Builds a list from existing items; used to return a sorted copy.
  ''' </summary>
  Friend Sub New(ByVal list As IEnumerable(Of QuotationDetailData))
    MyBase.MarkAsChild()
    Import(list, False)
  End Sub

#End Region

  ''' <summary>
  ''' propertyName names a property of QuotationDetailData; the sorted view is turned into a new
  ''' list, and this list is left in its order.
  ''' </summary>
  Public Function GetSortedQuotationDetailDatas(ByVal propertyName As String, ByVal direction As ListSortDirection) As QuotationDetailDatas
    Dim value As New SortedBindingList(Of QuotationDetailData)(Me)
    value.ApplySort(propertyName, direction)
    Return New QuotationDetailDatas(value)
  End Function


  ''' <summary>
  ''' All rows are read before merging, because the merge must first create the placeholders from
  ''' the field definitions.
  ''' </summary>
  Private Sub Fetch(ByVal fields As QuotationDetailFieldList, ByVal dr As Csla.Data.SafeDataReader, ByVal parentID As Guid)
    Dim preData As New List(Of QuotationDetailData)
    While dr.Read
      preData.Add(QuotationDetailData.GetQuotationDetailData(dr, fields))
    End While
    Fetch(fields, preData, parentID)
  End Sub

  ''' <summary>
  ''' Saves every item, not only dirty ones; each item decides for itself whether it writes, but all
  ''' returned objects are collected.
  ''' </summary>
  Friend Sub Update(ByVal quotation As Quotation)
    StartFetch()
    Dim preSave As New List(Of TQuotationDetailData)
    Try
    For Each item As QuotationDetailData In Me
      preSave.Add(item.Update(quotation))
    Next
    Finally
      ' Ending the fetch in a Finally block keeps the list out of fetch mode even when a save
      ' throws; in that case sync registration is skipped.
      EndFetch()
    End Try
    'handle offline stamp registration for save
    If DataSyncHelper.Enabled Then
      DataSyncHelper.RegisterArray(Of TQuotationDetailData)(quotation.Id, preSave.ToArray())
    End If
  End Sub

  ''' <summary>
  ''' The descriptors are the cached quotation field definitions, not the items of this list.
  ''' </summary>
  Public Overrides ReadOnly Property Descriptors() As IDescriptors
    Get
      Return GlobalCache.Instance.GetQuotationDetailFieldList(False)
    End Get
  End Property

End Class

#End Region
