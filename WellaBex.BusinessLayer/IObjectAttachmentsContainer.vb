''' <summary>
''' Returns the collection of attachments that belongs to an object.
''' </summary>
Public Interface IObjectAttachmentsContainer
	Function GetAttachments() As ObjectAttachments
End Interface
