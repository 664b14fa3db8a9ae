Imports Csla
Imports WellaBex.DataLayer

<Serializable()> _
Public Class OpportunityTabList
    Inherits CslaReadOnlyCollection(Of OpportunityTabList, OpportunityTabInfo)
    Implements ICustomTabList
    ''' <summary>
    ''' Linear scan; it returns True at the first item whose Id matches.
    ''' </summary>
    Public Function Contains(ByVal Id As Guid) As Boolean Implements ICustomTabList.Contains
        For Each tabInfo As OpportunityTabInfo In Me
            If tabInfo.Id = Id Then Return True
        Next
        Return False
    End Function

    Private Function GetInfo() As IEnumerable(Of ICustomTabInfo) Implements ICustomTabList.GetInfo
        ' Casts lazily, yielding each item as ICustomTabInfo as the result is enumerated.
        Return Me.Cast(Of ICustomTabInfo)()
    End Function

#Region " Methods "

    ''' <summary>
    ''' Returns the first item with a matching Id, or Nothing when no item matches.
    ''' </summary>
    Public Function GetItem(ByVal Id As Guid) As OpportunityTabInfo

        For Each test As OpportunityTabInfo In Me
            If test.Id = Id Then
                Return test
            End If
        Next
        Return Nothing

    End Function
#End Region

#Region " Constructors "

    Private Sub New()
        ' require use of factory method 
    End Sub

    Private Sub New(ByVal list As System.Collections.Generic.IList(Of OpportunityTabInfo))
        ' The list is unlocked only while it is being filled and locked again afterwards, so
        ' callers receive a read-only list.
        IsReadOnly = False
        For Each item As OpportunityTabInfo In list
            Add(item)
        Next
        IsReadOnly = True
    End Sub
#End Region

#Region " Factory Methods "

    Public Shared Function GetTabList() As OpportunityTabList

        ' Nothing as criteria routes to DataPortal_Fetch(Object).
        Return DataPortal.Fetch(Of OpportunityTabList)(Nothing)

    End Function
    ''' <summary>
    ''' propertyName must name a property of OpportunityTabInfo, for example "Name"; the result is a
    ''' new list and this instance keeps its order.
    ''' </summary>
    Public Function GetSortedTabList(ByVal propertyName As String, ByVal direction As System.ComponentModel.ListSortDirection) As OpportunityTabList
        ' use of ApplySort is not supported on a 
        ' ReadOnlyListBase-derived object.
        ' So we need to put the items in an
        ' editable collection before sorting
        Dim sorted As New SortedBindingList(Of OpportunityTabInfo)(Me)
        ' apply the desired sort
        sorted.ApplySort(propertyName, direction)
        ' get the data back out as a readable collection
        Return New OpportunityTabList(sorted)
    End Function


#End Region

#Region " Data Access "

    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Object)

        ' The reader is disposed once Fetch has consumed all its rows.
        Using dr As New SafeExclusiveDataReader(TOpportunityTabs.SelectAll())
            Fetch(dr)
        End Using

    End Sub

    ''' <summary>
    ''' Each row read becomes one OpportunityTabInfo, in reader order.
    ''' </summary>
    Private Overloads Sub Fetch(ByVal reader As Csla.Data.SafeDataReader)

        StartFetch()

        Do While reader.Read()
            Add(New OpportunityTabInfo(reader))
        Loop
        EndFetch()

    End Sub

#End Region


End Class
