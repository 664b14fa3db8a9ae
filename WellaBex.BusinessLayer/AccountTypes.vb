' Holds editable account types as a collection that can load all rows, add a new item, look items
' up by id and hand out a sorted copy. Rows are read through AccountType.GetAccountType, and new
' items come from AccountType.NewAccountType via AddNewCore. The ICharacteristicCollection members
' let generic code add a named item, remove one, save the collection and enumerate the items as
' ICharacteristic. AddNew validates the name before returning the item.
#Region " Imports "

Imports System.ComponentModel
Imports Csla
Imports Csla.Data
Imports WellaBex.CommonData
Imports WellaBex
Imports WellaBex.DataLayer

#End Region

''' <summary>
''' Collection containing a list of AccountType objects.
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class AccountTypes
    Inherits CslaBusinessCollectionBase(Of AccountTypes, AccountType)
    Implements ICharacteristicCollection

#Region " Public Methods "

    ''' <summary>
    ''' Returns true if an item with the given id exists in the collection.
    ''' </summary>
    ''' <param name="id">Id of the record to find.</param>
    Public Overloads Function Contains(ByVal id As Guid) As Boolean

        ' Linear scan by id; returns False for an empty collection or an unknown id.
        For Each item As AccountType In Me
            If item.AccountTypeId = id Then
                Return True
            End If
        Next
        Return False

    End Function

    Public Function GetItem(ByVal id As Guid) As AccountType

        For Each information As AccountType In Me
            If information.AccountTypeId = id Then
                Return information
            End If
        Next
        ' Returns Nothing, not an exception, when no item has the id.
        Return Nothing

    End Function

#End Region

#Region " Private Methods "

#End Region

#Region " Set Functions "

    Protected Overrides Function AddNewCore() As Object

        ' Each item created through the binding AddNew path is built by this factory call and
        ' appended before it is returned.
        Dim item As AccountType = AccountType.NewAccountType(True)

        Me.Add(item)
        Return item

    End Function

#End Region

    Private Sub New()
        ' require use of factory methods
    End Sub

#Region " Factory Methods "

    ''' <summary>
    ''' Factory method which loads AccountTypes.
    ''' </summary>
    ''' <returns>A AccountTypes collection</returns>
    Public Overloads Shared Function GetAccountTypes() As AccountTypes
        Return DataPortal.Fetch(Of AccountTypes)(New FilterCriteria)
    End Function

    ''' <summary>
    ''' Creates a new collection of AccountTypes
    ''' </summary>
    ''' <param name="list">populated list of account types</param>
    Friend Sub New(ByVal list As IList(Of AccountType))

        ' Collections built from a list are marked as child, unlike the one loaded by
        ' GetAccountTypes.
        MarkAsChild()

        Import(list, False)

    End Sub

    Public Function GetSortedAccountTypes(ByVal propertyName As String, ByVal direction As System.ComponentModel.ListSortDirection) As AccountTypes

        ' Sorting happens in a SortedBindingList view over this collection, and a new child
        ' collection is then built from that view; this collection keeps its own order.
        Dim sortedList As New SortedBindingList(Of AccountType)(Me)

        sortedList.ApplySort(propertyName, direction)

        Return New AccountTypes(sortedList)

    End Function

#End Region

#Region " Data Access "

    ''' <summary>
    ''' Retrieves a list of AccountTypes
    ''' </summary>
    Private Overloads Sub DataPortal_Fetch(ByVal criteria As FilterCriteria)

        Using reader As New SafeExclusiveDataReader(WellaBex.DataLayer.TAccountTypes.SelectAll)
            Fetch(reader)
        End Using

    End Sub

    Private Sub Fetch(ByVal reader As SafeDataReader)

        StartFetch()

        While reader.Read()
            ' Each row becomes an AccountType through that type's own factory, with the reader
            ' already positioned by Read.
            Me.Add(AccountType.GetAccountType(reader))
        End While

        EndFetch()

    End Sub

#End Region

#Region " Nested Classes "

    <Serializable()> _
    Private Class FilterCriteria
        Public Sub New()
        End Sub
    End Class

#End Region

#Region "ICharacteristicCollection"

#Region " Methods "

#End Region

    Private Function AddNew(ByVal name As String) As ICharacteristic Implements ICharacteristicCollection.AddNew
        Dim myNewAccountType = MyBase.AddNew()
        ' The name is set before validation so its rules decide whether the item stays.
        myNewAccountType.Name = name
        If Not myNewAccountType.IsValid Then
            ' An invalid item is taken out again before throwing, so a rejected name leaves the
            ' collection as it was; the message carries the broken rule text.
            MyBase.Remove(myNewAccountType)
            Throw New NotifyUserException(myNewAccountType.BrokenRulesCollection.ToString)
        Else
            Return myNewAccountType
        End If
    End Function

    Private Sub Remove(ByVal c As ICharacteristic) Implements ICharacteristicCollection.Remove
        ' The cast throws InvalidCastException for an ICharacteristic that is not an AccountType.
        MyBase.Remove(DirectCast(c, AccountType))
    End Sub

    Shadows Sub Save() Implements ICharacteristicCollection.Save
        MyBase.Save()
    End Sub

    Private Function System_Collections_Generic_IEnumerable_ICharacteristic_GetEnumerator() As System.Collections.Generic.IEnumerator(Of WellaBex.ICharacteristic) Implements System.Collections.Generic.IEnumerable(Of ICharacteristic).GetEnumerator
        ' OfType filters by type while enumerating, so items that are not ICharacteristic are
        ' skipped.
        Return Me.OfType(Of ICharacteristic).GetEnumerator
    End Function
#End Region

End Class
