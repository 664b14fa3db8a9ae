' Holds an editable collection of ContactProduct children, loaded all at once from
' TContactProducts.SelectAll through GetContactProducts. The collection also serves as an
' ICharacteristicCollection. Its AddNew(name) creates a child through AddNewCore, names it and
' checks its rules. It then saves the whole collection and clears GlobalCache. On any failure it
' removes the new item and rethrows the error wrapped in a NotifyUserException that includes the
' name.
Imports System.ComponentModel
Imports Csla
Imports WellaBex.CommonData
Imports WellaBex.DataLayer
Imports Csla.Data
<Serializable()> _
Public Class ContactProducts
Inherits CslaBusinessCollectionBase(Of ContactProducts, ContactProduct)
Implements ICharacteristicCollection


#Region "Shared Methods and Properties"

    ''' <summary>
    ''' Linear scan by ContactProductId that stops at the first match.
    ''' </summary>
    Public Function Contains(ByVal Id As Guid) As Boolean
        For Each prod As ContactProduct In Me
            If prod.ContactProductId = Id Then Return True
        Next
        Return False
    End Function

    Public Function GetItem(ByVal Id As Guid) As ContactProduct
        For Each prod As ContactProduct In Me
            If prod.ContactProductId = Id Then Return prod
        Next
        Return Nothing
    End Function

#End Region


    ''' <summary>
    ''' The product is created as a child, so it is saved as part of this collection.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim f As ContactProduct = ContactProduct.NewContactProduct(True)
        Add(f)
        Return f
    End Function

#Region " Constructors "

    Private Sub New()
        ' require use of factory method
    End Sub

    Public Shared Function GetContactProducts() As ContactProducts
        Return DataPortal.Fetch(Of ContactProducts)(New FilterCriteria)
    End Function

    Private Sub New(ByVal list As IList(Of ContactProduct))
        MarkAsChild()
        Import(list, False)
    End Sub

#End Region


#Region "Factory Methods"

  
    Public Function GetSortedContactProducts(ByVal propertyName As String, _
                                              ByVal direction As ComponentModel.ListSortDirection) As ContactProducts
        ' SortedBindingList sorts a view over this collection, and the private constructor imports
        ' the items in that view's order.
        Dim col As New SortedBindingList(Of ContactProduct)(Me)
        col.ApplySort(propertyName, direction)
        Return New ContactProducts(col)
    End Function

#End Region

#Region "Data Access"
    ' called to load data after object has been created

    Private Sub DataPortal_Fetch(ByVal criteria As ContactProducts.FilterCriteria)
        Using reader = New SafeExclusiveDataReader(TContactProducts.SelectAll)
            Fetch(reader)
        End Using
    End Sub

    Private Sub Fetch(ByVal reader As SafeDataReader)
        StartFetch()
        While reader.Read
            ' The Friend reader factory marks each item as a child and as old.
            Add(ContactProduct.GetContactProduct(reader))
        End While
        EndFetch()
    End Sub

    ''' <summary>
    ''' Has no fields; its type only selects the DataPortal_Fetch overload.
    ''' </summary>
    <Serializable()> _
    Private Class FilterCriteria

    End Class

#End Region

#Region "ICharacteristicCollection"
    Private Function AddNew(ByVal name As String) As ICharacteristic Implements ICharacteristicCollection.AddNew
        ' MyBase.AddNew calls AddNewCore, so the new product is already in the list at this point.
        Dim prod As ContactProduct = MyBase.AddNew
        Try
            prod.Name = name
            ' A broken rule, such as an empty name or a name longer than 32 characters, stops the
            ' add before anything is saved.
            If Not prod.IsValid Then
                Throw New NotifyUserException(prod.BrokenRulesCollection.ToString)
            End If
            Save()
            GlobalCache.ClearCache()
            Return prod
        Catch ex As Exception
            ' Removing the product takes the half-added item back out of the list before the error
            ' is passed on.
            Remove(prod)
            Throw NotifyUserException.Create(ex, "Error creating characteristic '{0}': {1}", name, ex.Message)
        End Try

    End Function

    Private Sub Remove(ByVal c As ICharacteristic) Implements ICharacteristicCollection.Remove
        ' DirectCast throws an InvalidCastException if c is not a ContactProduct.
        MyBase.Remove(DirectCast(c, ContactProduct))
    End Sub

#End Region

    Public Shadows Sub Save() Implements ICharacteristicCollection.Save
        MyBase.Save()
    End Sub

    ''' <summary>
    ''' Enumerates the stored items cast to ICharacteristic for the interface.
    ''' </summary>
    Private Function GetEnumerator1() As System.Collections.Generic.IEnumerator(Of ICharacteristic) Implements System.Collections.Generic.IEnumerable(Of ICharacteristic).GetEnumerator
        Return Items.Cast(Of ICharacteristic)().GetEnumerator()
    End Function
End Class
