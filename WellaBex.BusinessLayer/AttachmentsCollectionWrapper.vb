''' <summary>
''' Shows an object's attachments from two places as one list: the attachments of the object's
''' own (older) attachment table, T, and the shared ObjectAttachments table. New attachments go to
''' ObjectAttachments where the database has it.
''' </summary>
Public Class AttachmentsCollectionWrapper(Of T As {Class, IAttachmentCollection})
	Implements IAttachmentsCollectionWrapper

	Private ReadOnly _objectAttachments As AsyncLoader(Of ObjectAttachments, Guid)
	Private ReadOnly _legacyAttachments As AsyncLoader(Of T, Guid)

	Public Sub New(ByVal objectAttachments As AsyncLoader(Of ObjectAttachments, Guid), ByVal legacyAttachments As AsyncLoader(Of T, Guid))
		_objectAttachments = objectAttachments
		_legacyAttachments = legacyAttachments
	End Sub

	Private Iterator Function Collections() As IEnumerable(Of IAttachmentCollection)
		If _legacyAttachments IsNot Nothing AndAlso _legacyAttachments.Data IsNot Nothing Then Yield _legacyAttachments.Data
		If ObjectAttachments.Supported AndAlso _objectAttachments IsNot Nothing AndAlso _objectAttachments.Data IsNot Nothing Then Yield _objectAttachments.Data
	End Function

	''' <summary>
	''' The collection that holds (or would hold) the given attachment.
	''' </summary>
	Private Function OwnerOf(ByVal value As IAttachmentInfo) As IAttachmentCollection
		If TypeOf value Is ObjectAttachment Then Return _objectAttachments.Data
		Return _legacyAttachments.Data
	End Function

	''' <summary>
	''' The attachments of both collections.
	''' </summary>
	Public Function ToArray() As List(Of IAttachmentInfo) Implements IAttachmentsCollectionWrapper.ToArray
		Dim result As New List(Of IAttachmentInfo)
		For Each collection In Collections()
			result.AddRange(collection.GetAttachments())
		Next
		Return result
	End Function

	''' <summary>
	''' A new, empty attachment; AddItem puts it in its collection.
	''' </summary>
	Public Function CreateNewAttachment() As IAttachmentInfo Implements IAttachmentsCollectionWrapper.CreateNewAttachment
		If ObjectAttachments.Supported AndAlso _objectAttachments IsNot Nothing Then
			Return _objectAttachments.Data.CreateNewAttachment()
		End If
		Return _legacyAttachments.Data.CreateNewAttachment()
	End Function

	Public Sub AddItem(ByVal value As IAttachmentInfo) Implements IAttachmentsCollectionWrapper.AddItem
		OwnerOf(value).AddItem(value)
	End Sub

	''' <summary>
	''' Removes the attachment from its collection and deletes it from the database.
	''' </summary>
	Public Sub Delete(ByVal value As IAttachmentInfo) Implements IAttachmentsCollectionWrapper.Delete
		OwnerOf(value).RemoveItem(value)
		Dim saveable = TryCast(value, IClaritySaveable)
		If saveable IsNot Nothing AndAlso Not value.IsNew Then saveable.DeleteObject()
	End Sub
End Class
