' Read-only collection of every account detail field, loaded in one query by GetDetailFieldList.
' The reading of each row is left to AccountDetailFieldInfo. It offers linear lookups by id, an
' IDescriptors view, and sorted copies built through a CSLA SortedBindingList.
Imports System.ComponentModel
Imports Csla
Imports Csla.Data
Imports WellaBex.DataLayer
Imports WellaBex.CommonData

<Serializable()> _
Public Class AccountDetailFieldList
    Inherits CslaReadOnlyCollection(Of AccountDetailFieldList, AccountDetailFieldInfo)
    Implements CommonData.IDescriptors

#Region " Business Methods "

    ''' <summary>
    ''' Linear scan comparing Id, so cost grows with the number of fields.
    ''' </summary>
    Public Function Contains(ByVal Id As Guid) As Boolean
        For Each item As AccountDetailFieldInfo In Me
            If item.Id = Id Then Return True
        Next
        Return False
    End Function

    Private ReadOnly Property AllElements() As System.Collections.Generic.IEnumerable(Of IDescriptorInfo) Implements CommonData.IDescriptors.AllElements
        Get
            Return Me.Cast(Of IDescriptorInfo)()
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when no item has the id.
    ''' </summary>
    Public Function GetItem(ByVal Id As Guid) As IDescriptorInfo Implements IDescriptors.GetItem
        For Each item As AccountDetailFieldInfo In Me
            If item.Id = Id Then Return item
        Next
        Return Nothing
    End Function

#End Region

#Region " Factory Methods "
    Private Sub New()
        ' require use of factory methods
    End Sub

    ''' <summary>
    ''' The read-only flag is lifted only while the items are added, then restored; the new list
    ''' holds the same item instances as the source.
    ''' </summary>
    Public Sub New(ByVal list As IEnumerable(Of AccountDetailFieldInfo))
        IsReadOnly = False
        For Each item As AccountDetailFieldInfo In list
            Add(item)
        Next
        IsReadOnly = True
    End Sub

    Public Shared Function GetDetailFieldList() As AccountDetailFieldList
        Return DataPortal.Fetch(Of AccountDetailFieldList)(Nothing)
    End Function

    ''' <summary>
    ''' Sorts a SortedBindingList view of this list by the named property of AccountDetailFieldInfo,
    ''' then copies the view into a new list; the original order is left unchanged.
    ''' </summary>
    Public Function GetSortedDetailFieldList(ByVal propertyName As String, ByVal direction As ListSortDirection) As AccountDetailFieldList
        Dim sortedList As SortedBindingList(Of AccountDetailFieldInfo) = New SortedBindingList(Of AccountDetailFieldInfo)(Me)
        sortedList.ApplySort(propertyName, direction)
        Return New AccountDetailFieldList(sortedList)
    End Function

    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Object)
        Using reader As New SafeExclusiveDataReader(TAccountDetailFields.SelectAll())
            Fetch(reader)
        End Using

    End Sub

    Private Overloads Sub Fetch(ByVal reader As SafeDataReader)
        ' StartFetch and EndFetch bracket the load so the collection accepts Add while rows are
        ' read.
        StartFetch()

        Do While reader.Read()
            Add(New AccountDetailFieldInfo(reader))
        Loop

        EndFetch()
    End Sub

#End Region

End Class
