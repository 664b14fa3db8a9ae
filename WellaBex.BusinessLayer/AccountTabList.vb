' Read-only list of every account tab, loaded in one query through the data portal and exposed
' through ICustomTabList.
Imports WellaBex.DataLayer
Imports Csla
Imports System.ComponentModel

<Serializable()> _
Public Class AccountTabList
    Inherits CslaReadOnlyCollection(Of AccountTabList, AccountTabInfo)
    Implements ICustomTabList


#Region " Business Methods "

    ''' <summary>
    ''' Linear scan by Id; an empty list returns False.
    ''' </summary>
    Public Function Contains(ByVal Id As System.Guid) As Boolean Implements ICustomTabList.Contains
        For Each a As AccountTabInfo In Me
            If a.Id = Id Then
                Return True
            End If
        Next
        Return False
    End Function

    Private Function GetInfo() As IEnumerable(Of ICustomTabInfo) Implements ICustomTabList.GetInfo
        Return Me.Cast(Of ICustomTabInfo)()
    End Function

    ''' <summary>
    ''' Returns the first item whose Id matches, or Nothing when none does.
    ''' </summary>
    Public Function GetItem(ByVal Id As System.Guid) As AccountTabInfo
        For Each a As AccountTabInfo In Me
            If a.Id = Id Then
                Return a
            End If
        Next
        Return Nothing

    End Function

#End Region    ' Business Methods

#Region " Factory Methods and Constructors "

    Private Sub New()
    End Sub

    Private Sub New(ByVal list As IList(Of AccountTabInfo))
        ' The list is open for writing only while the items are copied in, then locked again.
        Me.IsReadOnly = False
        For Each item As AccountTabInfo In list
            Me.Add(item)
        Next
        Me.IsReadOnly = True
    End Sub

    Public Shared Function GetTabList() As AccountTabList
        Return DataPortal.Fetch(Of AccountTabList)(Nothing)
    End Function

    Public Function GetSortedTabList(ByVal propertyName As String, ByVal direction As ListSortDirection) As AccountTabList
        ' Sorts a view over this list by the named property, then copies it into a new list; this
        ' list keeps its own order.
        Dim s As New SortedBindingList(Of AccountTabInfo)(Me)
        s.ApplySort(propertyName, direction)
        Return New AccountTabList(s)
    End Function

    Private Sub DataPortal_Fetch(ByVal criteria As Object)
        ' The criteria argument is ignored; every row returned by SelectAll becomes an item.
        Using dr As New SafeExclusiveDataReader(TAccountTabs.SelectAll)
            Fetch(dr)
        End Using

    End Sub

    Private Sub Fetch(ByVal reader As Csla.Data.SafeDataReader)
        StartFetch()

        While reader.Read
            Me.Add(New AccountTabInfo(reader))
        End While
        EndFetch()

    End Sub

#End Region ' Factory Methods and Constructors

End Class
