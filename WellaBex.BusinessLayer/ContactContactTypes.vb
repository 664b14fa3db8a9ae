' Holds the contact types assigned to one contact as a child collection and writes them back for
' that contact. The list is filled from a data reader via GetContactContactTypes or from a
' supplied sequence. Callers add, remove and check types by Guid through the ITypeList members.
' Update, given the owning Contact, first deletes the types removed since the last save and then
' inserts new or updates dirty ones. When DataSyncHelper is enabled, it registers every current
' type id for the contact.
Imports Csla.Data
Imports WellaBex.DataLayer

#Region " ContactContactTypes "

<Serializable()> _
Partial Public Class ContactContactTypes
    Inherits CslaBusinessCollectionBase(Of ContactContactTypes, ContactContactType)
    Implements ITypeList, IUpdateableChild(Of Contact)
#Region " Business Methods "
    Private Shared _loading As ContactContactTypes
    ''' <summary>
    ''' Lazily created once and shared by all callers. It holds one placeholder item made from the
    ''' "..loading.." text.
    ''' </summary>
    Public Shared ReadOnly Property Loading() As ContactContactTypes
        Get
            If _loading Is Nothing Then
                _loading = New ContactContactTypes(New ContactContactType() {New ContactContactType("..loading..")})
            End If
            Return _loading
        End Get
    End Property

    Protected Overrides Sub ClearItems()
        ' Removes items from a ToArray copy so enumeration is not disturbed, then lets the base
        ' class finish clearing.
        For Each item As ContactContactType In ToArray()
            Remove(item)
        Next
        MyBase.ClearItems()
    End Sub

    Friend Sub New(ByVal elements As IEnumerable(Of ContactContactType))
        Me.New()
        Import(elements, False)
    End Sub

    ''' <summary>
    ''' Returns the first child with a matching ContactTypeId, or Nothing when there is none. The
    ''' cost grows with list length.
    ''' </summary>
    Public Function GetItem(ByVal contactTypeId As System.Guid) As ContactContactType
        For Each child As ContactContactType In Me
            If child.ContactTypeId = contactTypeId Then
                Return child
            End If
        Next
        Return Nothing
    End Function

    Public Function GetIds() As IEnumerable(Of Guid) Implements ITypeList.GetIds
        ' Throws if any child's GetId is not a Guid.
        Return From x In Me Select DirectCast(x.GetId, Guid)
    End Function

    Public Overloads Sub Assign(ByVal contactTypeId As System.Guid) Implements ITypeList.Assign
        ' An id already in the live list is not added twice. Ids held only in DeletedList are not
        ' checked, and a Nothing result from the factory adds nothing.
        If Not Contains(contactTypeId) Then
            Dim childct As ContactContactType = ContactContactType.NewContactContactType(contactTypeId, False)
            If childct IsNot Nothing Then
                Me.Add(childct)
            End If
        End If
    End Sub

    Public Overloads Sub Remove(ByVal contactTypeId As System.Guid) Implements ITypeList.Remove
        For Each value As ContactContactType In Me
            If value.ContactTypeId = contactTypeId Then
                Remove(value)
                ' Leaving the loop right after Remove keeps the For Each from continuing over a
                ' collection it has just changed. Only the first match is removed.
                Exit For
            End If
        Next
    End Sub

    Public Function Contains(ByVal contactTypeId As System.Guid) As Boolean Implements ITypeList.Contains
        For Each child As ContactContactType In Me
            If child.ContactTypeId = contactTypeId Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Function ContainsDeleted(ByVal contactTypeId As System.Guid) As Boolean
        ' Only children removed since the last Update appear here, since Update empties
        ' DeletedList.
        For Each child As ContactContactType In Me.DeletedList
            If child.ContactTypeId = contactTypeId Then
                Return True
            End If
        Next
        Return False
    End Function
#End Region

#Region " Constructors "

    Friend Shared Function NewContactContactTypes() As ContactContactTypes
        Return New ContactContactTypes
    End Function

    Friend Shared Function GetContactContactTypes(ByVal dr As SafeDataReader) As ContactContactTypes
        Return New ContactContactTypes(dr)
    End Function

    Private Sub New()
    End Sub

    Private Sub New(ByVal dr As SafeDataReader)
        Me.New()
        Fetch(dr)
    End Sub

#End Region

#Region " Data Access "

    Private Sub Fetch(ByVal dr As SafeDataReader)
        StartFetch()
        ' Each reader row becomes one child. StartFetch and EndFetch surround the whole load.
        While dr.Read
            Me.Add(ContactContactType.GetContactContactType(dr))
        End While
        EndFetch()
    End Sub

#End Region

#Region " Update "

    Friend Sub Update(ByVal contact As Contact) Implements IUpdateableChild(Of Contact).Update
        StartFetch()
        Try

        ' Removed types are deleted before any insert or update, and DeletedList is emptied
        ' afterwards so they are not deleted again on the next save.
        For Each child As ContactContactType In DeletedList
            child.DeleteSelf(contact)
        Next
        Me.DeletedList.Clear()

        Dim __contactList As HashSet(Of Guid)
        ' With syncing off the set stays Nothing, which skips both collecting and registering.
        If DataSyncHelper.Enabled Then
            __contactList = New HashSet(Of Guid)
        Else
            __contactList = Nothing
        End If

        For Each child As ContactContactType In Me
            ' New children are inserted and dirty ones updated. Clean existing children are not
            ' written, but their ids are still collected below.
            If child.IsNew Then
                child.Insert(contact)
            ElseIf child.IsDirty Then
                child.Update(contact)
            End If

            If __contactList IsNot Nothing Then
                __contactList.Add(child.ContactTypeId)
            End If

        Next


        If __contactList IsNot Nothing Then
            ' Example: the current types X and Y are registered as {X, Y} against contact.Id,
            ' whether or not either was saved in this call.
            DataSyncHelper.RegisterSubObject(NameOf(ContactContactTypes), contact.Id, __contactList.ToArray)
        End If
        Finally
            ' Executes even if a delete, insert or update throws, so StartFetch is always closed.
            EndFetch()
        End Try
    End Sub

#End Region

End Class

#End Region
