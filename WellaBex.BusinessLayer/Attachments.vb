' Holds the Attachment items of an object that exposes a contact ID, as a CSLA child list. New
' items are created for that contact. Instances are built empty, from a reader (one item per row),
' or from an existing list (for sorted copies), and are always marked as child. Update applies
' pending deletions first and then inserts or updates live items against the given Contact. A
' shared Loading instance holds a single placeholder item.
Imports WellaBex.CommonData
Imports WellaBex.DataLayer

''' <summary>
''' holds a list of collaboration objects that are associated with an object of a collaboration type
''' </summary>
<Serializable()> _
Partial Public Class Attachments
    Inherits CslaBusinessCollectionBase(Of Attachments, Attachment)
    Implements IAttachmentCollection, IUpdateableChild(Of Contact)

    Private Shared _loading As Attachments

    ''' <summary>
    ''' Built on first use and then shared by every caller. It has an empty contact moniker and one
    ''' "..loading.." item.
    ''' </summary>
    Public Shared ReadOnly Property Loading() As Attachments
        Get
            Dim ret As Attachments
            If _loading Is Nothing Then
                _loading = New Attachments( _
                                                         New ContactMoniker(Guid.Empty) _
                                                         , New Attachment() {New Attachment("..loading..")})
            End If
            ret = _loading
            Return ret
        End Get
    End Property

    Public Function GetAttachments() As System.Collections.Generic.IEnumerable(Of IAttachmentInfo) _
                        Implements IAttachmentCollection.GetAttachments
        ' The collection is its own enumerable of attachment info.
        Return Me
    End Function

    Protected Overrides Function AddNewCore() As Object
        ' New items take the parent's contact ID and are added to the list.
        Dim obj As Attachment = Attachment.NewAttachment(ParentObj.ContactId)
        MyBase.Add(obj)
        Return obj
    End Function

    Friend Shared Function NewAttachments(ByVal parentObj As IContactRefObject) As Attachments
        Return New Attachments(parentObj)
    End Function

    Friend Shared Function GetAttachments(ByVal parentObj As IContactRefObject, ByVal dr As Csla.Data.SafeDataReader) As Attachments
        Return New Attachments(parentObj, dr)
    End Function

    Protected ReadOnly Property ParentObj() As IContactRefObject
        Get
            Return parentRef
        End Get
    End Property

    ''' <summary>
    ''' The contact (or contact reference) the attachments belong to; new items take its id.
    ''' </summary>
    Private parentRef As IContactRefObject

    ''' <summary>
    ''' An empty child list of parentObj.
    ''' </summary>
    Private Sub New(ByVal parentObj As IContactRefObject)
        MarkAsChild()
        parentRef = parentObj
    End Sub

    Private Sub New(ByVal parentObj As IContactRefObject, ByVal list As IList(Of Attachment))
        Me.New(parentObj)
        Import(list, False)
    End Sub

    Private Sub New(ByVal parentObj As IContactRefObject, ByVal dr As Csla.Data.SafeDataReader)
        Me.New(parentObj)
        Fetch(dr)
    End Sub

    Public Function GetSortedAttachments(ByVal propertyName As String, ByVal direction As System.ComponentModel.ListSortDirection) As Attachments
        ' Sorts a view over this list, leaving its order unchanged, and imports the sorted items
        ' into a new child collection with the same parent.
        Dim sortedAtts As New Csla.SortedBindingList(Of Attachment)(Me)
        sortedAtts.ApplySort(propertyName, direction)
        Return New Attachments(Me.ParentObj, sortedAtts)
    End Function

#Region "Data Access"

    Public Sub AddItem(ByVal item As Attachment)
        MyBase.Add(item)
    End Sub

#Region "Fetch"
    Private Sub Fetch(ByVal dr As Csla.Data.SafeDataReader)
        StartFetch()
        While dr.Read
            MyBase.Add(Attachment.GetAttachment(dr))
        End While
        EndFetch()
    End Sub
#End Region

    Friend Sub Update(ByVal contact As Contact) _
                        Implements IUpdateableChild(Of Contact).Update
        StartFetch()
        Try
        ' Deleted items go first, and the list is cleared so they are not deleted again on the
        ' next update. New items are inserted, dirty ones updated and unchanged ones skipped.
        ' Finally makes sure EndFetch runs even if a save throws.
        For Each child As Attachment In DeletedList
            child.DeleteSelf(contact)
        Next
        DeletedList.Clear()
        For Each child As Attachment In Me
            If child.IsNew Then
                child.Insert(contact)
            ElseIf child.IsDirty Then
                child.Update(contact)
            End If
        Next
        Finally
            EndFetch()
        End Try
    End Sub

    Public Function CreateNewAttachment() As IAttachmentInfo _
                Implements IAttachmentCollection.CreateNewAttachment
        ' Returns Nothing when the parent has no contact. The new item is not added to this list,
        ' unlike AddNewCore.
        Dim id As Guid = ParentObj.ContactId
        If id = Guid.Empty Then
            Return Nothing
        End If
        Return Attachment.NewAttachment(ParentObj.ContactId)
    End Function

#End Region
End Class
