' Keeps a read-only collection of OpportunityDetailFieldInfo items, loaded through the data portal
' from a single SelectAll query. It also answers IDescriptors lookups by Guid; these are linear
' scans that stop at the first match. Sorting never changes this list: GetSortedDetailFieldList
' copies the items into a new list in the requested order.
Imports System.ComponentModel
Imports Csla
Imports Csla.Data
Imports WellaBex.DataLayer

<Serializable()> _
Public Class OpportunityDetailFieldList
    Inherits CslaReadOnlyCollection(Of OpportunityDetailFieldList, OpportunityDetailFieldInfo)
    Implements WellaBex.CommonData.IDescriptors


#Region "IDescriptors"

    ''' <summary>
    ''' Linear scan that returns True on the first item whose id matches; on an empty list it
    ''' returns False.
    ''' </summary>
    Public Function Contains(ByVal Id As System.Guid) As Boolean
        For Each dfi As OpportunityDetailFieldInfo In Me
            If dfi.DetailFieldId = Id Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Casts each item to IDescriptorInfo on enumeration, so the sequence reflects the list's items
    ''' at the time it is enumerated.
    ''' </summary>
    Private ReadOnly Property IDescriptors_AllElements() As System.Collections.Generic.IEnumerable(Of WellaBex.CommonData.IDescriptorInfo) Implements WellaBex.CommonData.IDescriptors.AllElements
        Get
            Return Me.Cast(Of WellaBex.CommonData.IDescriptorInfo)()
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing, not an exception, when no item has the given id.
    ''' </summary>
    Public Function GetItem(ByVal Id As System.Guid) As WellaBex.CommonData.IDescriptorInfo Implements WellaBex.CommonData.IDescriptors.GetItem
        For Each dfi As OpportunityDetailFieldInfo In Me
            If dfi.DetailFieldId = Id Then
                Return dfi
            End If
        Next
        Return Nothing
    End Function

#End Region


    Private Sub New()
        ' require use of factory methods
    End Sub

    ''' <summary>
    ''' Unlocks the collection only for the copy loop, then locks it again so callers see a
    ''' read-only list.
    ''' </summary>
    Private Sub New(ByVal list As IList(Of OpportunityDetailFieldInfo))
        IsReadOnly = False
        For Each item As OpportunityDetailFieldInfo In list
            Add(item)
        Next
        IsReadOnly = True
    End Sub
    Public Shared Function GetDetailFieldList() As OpportunityDetailFieldList
        Return DataPortal.Fetch(Of OpportunityDetailFieldList)(Nothing)
    End Function

    Public Function GetSortedDetailFieldList(ByVal propertyName As String, ByVal direction As ListSortDirection) As OpportunityDetailFieldList
        ' SortedBindingList sorts a view over this list by the named property; copying that view
        ' into a new list leaves this one in its original order.
        Dim sbl As New SortedBindingList(Of OpportunityDetailFieldInfo)(Me)
        sbl.ApplySort(propertyName, direction)

        Return New OpportunityDetailFieldList(sbl)
    End Function


    ''' <summary>
    ''' The criteria argument is unused, because the factory always passes Nothing and every row is
    ''' loaded.
    ''' </summary>
    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Object)

        Using dr As New SafeExclusiveDataReader(TOpportunityDetailFields.SelectAll)
            Fetch(dr)
        End Using
    End Sub

    Private Overloads Sub Fetch(ByVal reader As SafeDataReader)
        ' Each row becomes one info item, and the Add calls are wrapped by StartFetch and
        ' EndFetch.
        StartFetch()
        While reader.Read
            Add(New OpportunityDetailFieldInfo(reader))
        End While
        EndFetch()
    End Sub

End Class
