' Read-only collection of every contact detail field definition, loaded in one query and offered
' to callers as IDescriptors. GetDetailFieldList goes through the CSLA data portal, which runs
' DataPortal_Fetch; that opens a reader over all rows, and Fetch wraps each row in a
' ContactDetailFieldInfo in reader order.
Imports WellaBex.DAL
Imports WellaBex.Core
Imports WellaBex.CommonData
Imports WellaBex.DataLayer
Imports Csla
Imports Csla.Data

<Serializable()> _
Public Class ContactDetailFieldList
    Inherits CslaReadOnlyCollection(Of ContactDetailFieldList, ContactDetailFieldInfo)
    Implements IDescriptors

    ''' <summary>
    ''' Linear scan by Id that stops at the first match, so the cost grows with the list size.
    ''' </summary>
    Public Function Contains(ByVal Id As Guid) As Boolean
        For Each item As ContactDetailFieldInfo In Me
            If item.Id = Id Then Return True
        Next
        Return False
    End Function

    Private ReadOnly Property AllElements() As IEnumerable(Of IDescriptorInfo) Implements IDescriptors.AllElements
        Get
            Return Me.Cast(Of WellaBex.CommonData.IDescriptorInfo)()
        End Get
    End Property

    Public Function GetItem(ByVal Id As Guid) As WellaBex.CommonData.IDescriptorInfo Implements IDescriptors.GetItem
        For Each item As ContactDetailFieldInfo In Me
            If item.Id = Id Then Return item
        Next
        Return Nothing
    End Function

    Private Sub New()
        ' use factory method to create list
    End Sub

    Private Sub New(ByVal list As IList(Of ContactDetailFieldInfo))
        ' The collection is read-only, so it is unlocked only while the given items are copied in
        ' and then locked again.
        MyBase.IsReadOnly = False
        For Each item As ContactDetailFieldInfo In list
            Me.Add(item)
        Next
        MyBase.IsReadOnly = True
    End Sub

    Public Shared Function GetDetailFieldList() As ContactDetailFieldList
        ' No criteria are passed because the fetch always loads every field.
        Return DataPortal.Fetch(Of ContactDetailFieldList)(Nothing)
    End Function

    Private Sub DataPortal_Fetch(ByVal criteria As Object)
        Using dr As New SafeExclusiveDataReader(TContactDetailFields.SelectAll())
            Fetch(dr)
        End Using
    End Sub

    Private Sub Fetch(ByVal reader As SafeDataReader)
        ' make sure we're not an editable list
        StartFetch()

        While (reader.Read())
            Me.Add(New ContactDetailFieldInfo(reader))
        End While

        EndFetch()
    End Sub

End Class
