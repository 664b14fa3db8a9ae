' Editable collection of ContactType children, loaded from all TContactTypes rows through the data
' portal and exposed to generic code through ICharacteristicCollection. Lookups by id scan the
' items one by one. New items come from AddNewCore, and the characteristic AddNew relies on it to
' create, validate and save a named type in one step, removing the item again if any step fails.
' Empty collections and sorted copies are built through the private list constructor, which marks
' the result as a child.
Imports Csla
Imports WellaBex.DataLayer
Imports WellaBex.CommonData

<Serializable()> _
Public Class ContactTypes
    Inherits CslaBusinessCollectionBase(Of ContactTypes, ContactType)
    Implements ICharacteristicCollection

#Region " Business Methods "

    ''' <summary>
    ''' Linear scan that stops at the first match. It returns False for an empty collection or an
    ''' unknown id.
    ''' </summary>
    Public Function Contains(ByVal Id As Guid) As Boolean
        Dim found As Boolean

        For Each ct As ContactType In Me
            If ct.ContactTypeId = Id Then
                found = True
                Exit For
            End If
        Next
        Return found
    End Function

    ''' <summary>
    ''' Same scan as Contains, but it returns the first matching item or Nothing.
    ''' </summary>
    Public Function GetItem(ByVal Id As Guid) As ContactType
        Dim found As ContactType = Nothing

        For Each ct As ContactType In Me
            If ct.ContactTypeId = Id Then
                found = ct
                Exit For
            End If
        Next

        Return found
    End Function

    Protected Overrides Function AddNewCore() As Object
        Dim ct As ContactType
        ct = ContactType.NewContactType(True)
        ' The item is added before it is returned, so callers of AddNew get an object that is
        ' already in the collection.
        Me.Add(ct)
        Return ct
    End Function

#End Region

#Region " Factory Methods "

    ''' <summary>
    ''' The data portal uses this constructor, which doesn't mark the collection as a child, so a
    ''' fetched collection can be saved on its own.
    ''' </summary>
    Private Sub New() 'MarkAsChild() has to be called before comitting any changes
    End Sub

    Public Shared Function GetContactTypes() As ContactTypes
        Return DataPortal.Fetch(Of ContactTypes)(New FilterCriteria)
    End Function

    Public Shared Function NewContactTypes() As ContactTypes
        Return New ContactTypes(New ContactType() {})
    End Function

    Private Sub New(ByVal list As IEnumerable(Of ContactType))
        MarkAsChild()
        Import(list, False)
    End Sub

    Public Function GetSortedContactTypes(ByVal propertyName As String, ByVal direction As System.ComponentModel.ListSortDirection) As ContactTypes
        ' Sorts a view over this collection and copies it into a new child collection. The
        ' original order is left unchanged.
        Dim sortedList As New SortedBindingList(Of ContactType)(Me)
        sortedList.ApplySort(propertyName, direction)

        Return New ContactTypes(sortedList)
    End Function

#End Region

#Region " Data Access "

    Private Sub DataPortal_Fetch(ByVal criteria As FilterCriteria) ' This happens in the Web/PC situation 
        Using reader As New SafeExclusiveDataReader(TContactTypes.SelectAll())
            Fetch(reader)
        End Using
    End Sub

    Private Sub Fetch(ByVal reader As Csla.Data.SafeDataReader)
        Me.StartFetch()
        While reader.Read()
            Me.Add(ContactType.GetContactType(reader))
        End While
        Me.EndFetch()
    End Sub

#End Region

#Region " ICharacteristicCollection "

    Private Function AddNew(ByVal name As String) As ICharacteristic Implements ICharacteristicCollection.AddNew
        Dim ct As ContactType
        ' MyBase.AddNew goes through AddNewCore, so the new ContactType is already in the list.
        ct = MyBase.AddNew
        Try
            ct.Name = name
            If Not ct.IsValid Then
                Throw New NotifyUserException(ct.BrokenRulesCollection.ToString)
            End If
            ' Saves the whole collection, including any other pending edits, and clears the global
            ' cache only after a successful save. An invalid name, a failed save or a cache error
            ' removes the item and rethrows with the name in the message.
            Save()
            GlobalCache.ClearCache()
            Return ct
        Catch ex As Exception
            Remove(ct)
            Throw NotifyUserException.Create(ex, "Error creating characteristic '{0}': {1}", name, ex.Message)
        End Try
    End Function

    Private Sub Remove(ByVal c As ICharacteristic) Implements ICharacteristicCollection.Remove
        ' DirectCast throws if the characteristic isn't a ContactType.
        MyBase.Remove(DirectCast(c, ContactType))
    End Sub

    Public Shadows Sub Save() Implements ICharacteristicCollection.Save
        MyBase.Save()
    End Sub

    Private Function GetEnumerator1() As Generic.IEnumerator(Of ICharacteristic) Implements Generic.IEnumerable(Of ICharacteristic).GetEnumerator
        ' Casts each ContactType to ICharacteristic as it is enumerated.
        Return (From ct As ICharacteristic In Me).GetEnumerator()
    End Function

#End Region

    ''' <summary>
    ''' Has no fields. Its type only selects the DataPortal_Fetch overload.
    ''' </summary>
    <Serializable()> _
    Private Class FilterCriteria

    End Class
End Class
