' A CSLA collection of account products, loaded in one data-portal fetch of every row and also
' usable as an ICharacteristicCollection. GetAccountProducts goes through DataPortal to
' DataPortal_Fetch, which reads each row into an AccountProduct between StartFetch and EndFetch.
' AddNew(name) adds an item, validates it, saves the whole list and clears GlobalCache, removing
' the item again if any step fails. GetSortedAccountProducts returns a sorted copy built as a
' child list through the private list constructor.
Imports Csla
Imports Csla.Data
Imports WellaBex.DataLayer
Imports WellaBex.CommonData

<Serializable()> _
Public Class AccountProducts
    Inherits CslaBusinessCollectionBase(Of AccountProducts, AccountProduct)
    Implements ICharacteristicCollection


    ''' <summary>
    ''' Linear scan by AccountProductId; an empty list gives False.
    ''' </summary>
    Public Function Contains(ByVal id As Guid) As Boolean
        Dim filterItem As AccountProduct
        For Each filterItem In Me
            If filterItem.AccountProductId = id Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Same scan as Contains, returning the first item with this id, or Nothing when none matches.
    ''' </summary>
    Public Function GetItem(ByVal id As Guid) As AccountProduct
        Dim filteritem As AccountProduct
        For Each filteritem In Me
            If filteritem.AccountProductId = id Then
                Return filteritem
            End If
        Next
        Return Nothing
    End Function


    ''' <summary>
    ''' The item is appended before it is returned, so AddNew(name) below gets an item already in
    ''' the list and can remove it on failure.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim item As AccountProduct = AccountProduct.NewAccountProduct(False)
        MyBase.Add(item)
        Return item
    End Function


    ''' <summary>
    ''' Instances come only from GetAccountProducts or GetSortedAccountProducts.
    ''' </summary>
    Private Sub New()
    End Sub


    Public Shared Function GetAccountProducts() As AccountProducts

        ' FilterCriteria carries no values; it only selects the DataPortal_Fetch overload, which
        ' always loads all rows.
        Return DataPortal.Fetch(Of AccountProducts)(New FilterCriteria())

    End Function

    <Serializable()> _
    Private Class FilterCriteria

        Sub New()

        End Sub


    End Class

    ''' <summary>
    ''' Used by GetSortedAccountProducts; the list is marked as a child before the sorted items are
    ''' imported.
    ''' </summary>
    Private Sub New(ByVal list As IEnumerable(Of AccountProduct))
        MarkAsChild()
        Import(list, False)
    End Sub

    ''' <summary>
    ''' The sort runs on a SortedBindingList view over this list, so this list keeps its order and a
    ''' new list is returned, for example ("Name", Ascending).
    ''' </summary>
    Public Function GetSortedAccountProducts(ByVal propertyName As String, ByVal direction As System.ComponentModel.ListSortDirection) As AccountProducts
        Dim filter As New SortedBindingList(Of AccountProduct)(Me)
        filter.ApplySort(propertyName, direction)
        Return New AccountProducts(filter)
    End Function


    Private Sub DataPortal_Fetch(ByVal criteria As FilterCriteria)
        ' The Using disposes the reader even if Fetch throws part way through.
        Using reader As SafeDataReader = New SafeExclusiveDataReader(TAccountProducts.SelectAll)
            Fetch(reader)
        End Using
    End Sub

    Private Sub Fetch(ByVal reader As SafeDataReader)
        StartFetch()


        While reader.Read()
            Add(AccountProduct.GetAccountProduct(reader))

        End While
        EndFetch()


    End Sub

    ''' <summary>
    ''' The steps run in a fixed order: add, name, validate, save, clear the cache. Broken rules are
    ''' thrown and caught like any other failure, so the item is removed and the error is rethrown
    ''' with the name and message. Save saves the whole list, so other pending changes in it are
    ''' saved as well.
    ''' </summary>
    Private Overloads Function AddNew(ByVal name As String) As ICharacteristic Implements ICharacteristicCollection.AddNew
        Dim item As AccountProduct = MyBase.AddNew()
        Try
            item.Name = name
            If Not item.IsValid Then
                Throw New NotifyUserException(item.BrokenRulesCollection.ToString())
            End If
            Save()
            GlobalCache.ClearCache()
            Return item
        Catch ex As Exception
            MyBase.Remove(item)
            Throw NotifyUserException.Create(ex, "Error creating characteristic '{0}': {1}", name, ex.Message)
        End Try
    End Function

    Private Overloads Sub Remove(ByVal c As ICharacteristic) Implements ICharacteristicCollection.Remove
        ' DirectCast throws InvalidCastException when c is not an AccountProduct.
        MyBase.Remove(DirectCast(c, AccountProduct))
    End Sub

    Public Shadows Sub Save() Implements ICharacteristicCollection.Save
        MyBase.Save()
    End Sub

    Private Function GetEnumerator() As IEnumerator(Of ICharacteristic) Implements System.Collections.Generic.IEnumerable(Of ICharacteristic).GetEnumerator
        ' Exposes the same items typed as ICharacteristic for the interface's enumerator.
        Return Items.Cast(Of ICharacteristic)().GetEnumerator()
    End Function
End Class
