' Holds an editable list of ContactOptionField objects read through the CSLA data portal.
' GetOptionFieldList passes Nothing as criteria, so DataPortal_Fetch runs and builds one
' ContactOptionField for each row returned by TContactOptionFields.SelectAll. Contains and GetItem
' scan the items by id. GetSortedOptionFieldList puts the current items into a new list in sorted
' order.
Imports Csla
Imports Csla.Data
Imports WellaBex.DataLayer

<Serializable()> _
Public Class ContactOptionFieldList
    Inherits CslaBusinessCollectionBase(Of ContactOptionFieldList, ContactOptionField)

#Region "Shared Methods and Properties"

    ''' <summary>
    ''' Linear scan that stops at the first item whose id matches, so the cost grows with the list
    ''' size.
    ''' </summary>
    Public Function Contains(ByVal Id As Guid) As Boolean
        For Each field As ContactOptionField In Me
            If field.ContactOptionFieldId = Id Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns the first item with the given id, or Nothing when no item has it.
    ''' </summary>
    Public Function GetItem(ByVal Id As Guid) As ContactOptionField
        For Each field As ContactOptionField In Me
            If field.ContactOptionFieldId = Id Then Return field
        Next
        Return Nothing
    End Function

#End Region

#Region "Business Methods"

#End Region

#Region "Validation Rules"

#End Region

#Region " Constructors "

    Private Sub New()
        ' require use of factory method
    End Sub

    ''' <summary>
    ''' Used only by GetSortedOptionFieldList; items are added in the order the source list yields
    ''' them.
    ''' </summary>
    Private Sub New(ByVal list As IList(Of ContactOptionField))
        For Each contact As ContactOptionField In list
            Add(contact)
        Next
    End Sub

#End Region

#Region "Factory Methods"

    Public Shared Function GetOptionFieldList() As ContactOptionFieldList
        Return DataPortal.Fetch(Of ContactOptionFieldList)(Nothing)
    End Function

    Public Function GetSortedOptionFieldList(ByVal propertyName As String, _
                                              ByVal direction As ComponentModel.ListSortDirection) As ContactOptionFieldList
        ' SortedBindingList wraps this list as a sorted view, and ApplySort orders it by the named
        ' property in the given direction.
        Dim col As New SortedBindingList(Of ContactOptionField)(Me)
        col.ApplySort(propertyName, direction)
        ' The private constructor enumerates the sorted view, so the new list's order is the
        ' sorted order.
        Return New ContactOptionFieldList(col)
    End Function

#End Region
#Region "Data Access"
    ' called to load data after object has been created
    Private Sub DataPortal_Fetch(ByVal criteria As Object)
        Using reader = New SafeExclusiveDataReader(TContactOptionFields.SelectAll)
            Fetch(reader)
        End Using
    End Sub

    Private Sub Fetch(ByVal reader As SafeDataReader)
        ' StartFetch and EndFetch bracket the whole read loop.
        StartFetch()
        While reader.Read
            Add(New ContactOptionField(reader))
        End While
        EndFetch()
    End Sub

#End Region
End Class
