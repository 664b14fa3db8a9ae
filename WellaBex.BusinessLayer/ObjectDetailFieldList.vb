Imports WellaBex.CommonData
Imports WellaBex.CommonData.MetaData
Imports WellaBex.DataLayer.TObjectDetailFields
Imports WellaBex.BusinessLayer.BusinessObjects
Imports WellaBex.DataLayer
Imports Csla
Imports Csla.Data

''' <summary>
''' Read-only list of the field definitions for one object type, filled from the database by
''' DataPortal_Fetch.
''' </summary>
<Serializable()> _
Public Class ObjectDetailFieldList
    Inherits CslaReadOnlyCollection(Of ObjectDetailFieldList, ObjectDetailFieldInfo)
    Implements WellaBex.CommonData.IDescriptors

#Region " Business Methods "

    ''' <summary>
    ''' Linear scan by DetailFieldId; cost grows with the number of fields.
    ''' </summary>
    Public Function Contains(ByVal Id As Guid) As Boolean
        For Each child As ObjectDetailFieldInfo In Me
            If child.DetailFieldId = Id Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Cast gives a lazily evaluated view over this list, not a copy.
    ''' </summary>
    Private ReadOnly Property IDescriptors_AllElements() As IEnumerable(Of IDescriptorInfo) Implements IDescriptors.AllElements
        Get
            Return Me.Cast(Of IDescriptorInfo)()
        End Get
    End Property

    Public Function GetItem(ByVal Id As System.Guid) As IDescriptorInfo Implements IDescriptors.GetItem
        For Each child As ObjectDetailFieldInfo In Me
            If child.DetailFieldId = Id Then
                Return child
            End If
        Next
        Return Nothing
    End Function

#End Region

#Region "Construction"

    ''' <summary>
    ''' Create an empty list
    ''' </summary>
    Private Sub New()
        ' Prevent direct creation
        ' Use shared factory methods instead
    End Sub

    ''' <summary>
    ''' Create a list populated with child items
    ''' </summary>
    ''' <param name="list"></param>
    Private Sub New(ByVal list As IList(Of ObjectDetailFieldInfo))
        ' IsReadOnly is lifted only while copying and must be set back to True afterwards, or
        ' the list stays editable.
        IsReadOnly = False
        For Each item As ObjectDetailFieldInfo In list
            Add(item)
        Next
        IsReadOnly = True
    End Sub

#End Region

#Region "Factory Methods"

    ''' <summary>
    ''' Gets the list of Object Detail objects for a particular Object Type
    ''' </summary>
    ''' <param name="SourceTypeID"></param>
    ''' <returns></returns>
    Public Shared Function GetDetailFieldList(ByVal SourceTypeID As ObjectTypeID) As ObjectDetailFieldList
        Return DataPortal.Fetch(Of ObjectDetailFieldList)(SourceTypeID)
    End Function

    ''' <summary>
    ''' Returns a sorted list of ObjectDetailInfo objects
    ''' </summary>
    ''' <param name="propertyName">The name of the property</param>
    ''' <param name="direction">The direction to sort</param>
    Public Function GetSortedDetailFieldList(ByVal propertyName As String, ByVal direction As System.ComponentModel.ListSortDirection) As ObjectDetailFieldList
        ' The sorted view is copied into a new list, which keeps the sorted order.
        ' propertyName must name a property of ObjectDetailFieldInfo.
        Dim list As New SortedBindingList(Of ObjectDetailFieldInfo)(Me)
        list.ApplySort(propertyName, direction)
        Return New ObjectDetailFieldList(list)
    End Function
#End Region

#Region "Data Access Layer"

#Region "Fetch"

    Private Sub DataPortal_Fetch(ByVal sourceTypeID As ObjectTypeID)
        Using dr As New SafeExclusiveDataReader(SelectAll(sourceTypeID))
            Fetch(dr)
        End Using
    End Sub

    Private Sub Fetch(ByVal reader As SafeDataReader)
        ' Bind the list to the database
        StartFetch()
        ' One info object is created per row returned for the object type.
        While reader.Read()
            Add(New ObjectDetailFieldInfo(reader))
        End While
        EndFetch()

    End Sub

#End Region

#End Region

End Class
