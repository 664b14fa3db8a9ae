' Keeps the product links of one contact as a child collection, looked up by product Guid, and
' saves them for that contact. Items come from a data reader through GetContactContactProducts or
' from a given sequence. The ITypeList members let callers add, drop and test products by id.
' Update is called with the owning Contact: it deletes removed links first, then inserts or
' updates the rest, and when DataSyncHelper is enabled it registers the full set of current
' product ids for that contact.
Imports Csla.Data
Imports WellaBex.DataLayer

#Region " ContactContactProducts "

<Serializable()> _
Partial Public Class ContactContactProducts
    Inherits CslaBusinessCollectionBase(Of ContactContactProducts, ContactContactProduct)
    Implements ITypeList, IUpdateableChild(Of Contact)

#Region " Business Methods "
    Private Shared _loading As ContactContactProducts
    ''' <summary>
    ''' Built on first access and then reused by every caller. Its single item is made from the
    ''' "..loading.." text, not from data.
    ''' </summary>
    Public Shared ReadOnly Property Loading() As ContactContactProducts
        Get
            If _loading Is Nothing Then
                _loading = New ContactContactProducts(New ContactContactProduct() {New ContactContactProduct("..loading..")})
            End If
            Return _loading
        End Get
    End Property

    Protected Overrides Sub ClearItems()
        ' Iterates a ToArray snapshot so that removing items does not change the collection being
        ' enumerated. Each item goes through Remove before the base class clears what is left.
        For Each item As ContactContactProduct In ToArray()
            Remove(item)
        Next
        MyBase.ClearItems()
    End Sub

    ''' <summary>
    ''' Linear scan that returns the first child whose ContactProductId matches, or Nothing when
    ''' none does.
    ''' </summary>
    Public Function GetItem(ByVal contactProductId As Guid) As ContactContactProduct
        For Each child As ContactContactProduct In Me
            If child.ContactProductId = contactProductId Then
                Return child
            End If
        Next
        Return Nothing
    End Function

    Public Function GetIds() As IEnumerable(Of Guid) Implements ITypeList.GetIds
        ' Each child's GetId must yield a Guid, otherwise DirectCast throws.
        Return From x In Me Select DirectCast(x.GetId, Guid)
    End Function

    Public Overloads Sub Assign(ByVal contactProductId As Guid) Implements ITypeList.Assign
        ' Assigning an id that is already present does nothing. Only current items are checked,
        ' not DeletedList.
        If Not Contains(contactProductId) Then
            Dim cp As ContactContactProduct = ContactContactProduct.NewContactContactProduct(contactProductId, False)
            ' If the factory returns Nothing, the list stays unchanged.
            If cp IsNot Nothing Then
                Me.Add(cp)
            End If
        End If
    End Sub

    Public Overloads Sub Remove(ByVal contactProductId As Guid) Implements ITypeList.Remove
        For Each value As ContactContactProduct In Me
            If value.ContactProductId = contactProductId Then
                Try
                    Remove(value)
                    Remove(value)
                    Exit For
                Catch ex As Exception
                    Exit For
                End Try

            End If
        Next
    End Sub

    Public Function Contains(ByVal contactProductId As Guid) As Boolean Implements ITypeList.Contains
        For Each child As ContactContactProduct In Me
            If child.ContactProductId = contactProductId Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Function ContainsDeleted(ByVal contactProductId As Guid) As Boolean
        ' Sees only children removed since the last Update, because Update clears DeletedList.
        For Each child As ContactContactProduct In Me.DeletedList
            If child.ContactProductId = contactProductId Then
                Return True
            End If
        Next
        Return False
    End Function
#End Region

#Region " Constructors "

    Friend Shared Function NewContactContactProducts() As ContactContactProducts
        Return New ContactContactProducts
    End Function

    Friend Shared Function GetContactContactProducts(ByVal dr As SafeDataReader) As ContactContactProducts
        Return New ContactContactProducts(dr)
    End Function

    Private Sub New()
    End Sub

    Friend Sub New(ByVal elements As IEnumerable(Of ContactContactProduct))
        Me.New()
        Import(elements, False)
    End Sub

    Private Sub New(ByVal dr As SafeDataReader)
        Me.New()
        Fetch(dr)
    End Sub

#End Region

#Region " Data Access "

    Private Sub Fetch(ByVal dr As SafeDataReader)
        StartFetch()
        ' Adds one child per remaining reader row, with the adds bracketed by StartFetch and
        ' EndFetch.
        While dr.Read
            Me.Add(ContactContactProduct.GetContactContactProduct(dr))
        End While
        EndFetch()
    End Sub

#End Region

#Region " Update "

    Friend Sub Update(ByVal contact As Contact) Implements IUpdateableChild(Of Contact).Update

        StartFetch()
        Try

        ' Deletions run before inserts and updates. Example: A new, B dirty, C unchanged, D
        ' removed gives D.DeleteSelf, A.Insert and B.Update, and C is left alone.
        For Each child As ContactContactProduct In DeletedList
            child.DeleteSelf(contact)
        Next

        Me.DeletedList.Clear()
        Dim __contactList As HashSet(Of Guid)
        If DataSyncHelper.Enabled Then
            ' The set exists only while syncing is enabled. A Nothing set turns off both the
            ' collecting and the registration below.
            __contactList = New HashSet(Of Guid)
        Else
            __contactList = Nothing
        End If

        For Each child As ContactContactProduct In Me

            If child.IsNew Then
                child.Insert(contact)
            ElseIf child.IsDirty Then
                child.Update(contact)
            End If

            If __contactList IsNot Nothing Then
                ' Unchanged children are added as well, so the registered set is the whole current
                ' list. In the example above, with sync enabled, the ids of A, B and C are
                ' registered.
                __contactList.Add(child.ContactProductId)
            End If

        Next


        If __contactList IsNot Nothing Then
            DataSyncHelper.RegisterSubObject(NameOf(ContactContactProducts), contact.Id, __contactList.ToArray)
        End If

        Finally
            ' Runs even when a child's save throws, so StartFetch is always matched by EndFetch.
            EndFetch()
        End Try

    End Sub

#End Region

End Class

#End Region
