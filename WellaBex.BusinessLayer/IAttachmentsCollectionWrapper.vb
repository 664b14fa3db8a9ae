''' <summary>
''' items that can provide collections of attachments to the views
''' </summary>
Public Interface IAttachmentsCollectionWrapper

  ''' <summary>
  ''' Returns a List(Of IAttachmentInfo), not an array.
  ''' </summary>
  Function ToArray() As List(Of IAttachmentInfo)

  Sub Delete(value As IAttachmentInfo)

  Sub AddItem(value As IAttachmentInfo)

  Function CreateNewAttachment() As IAttachmentInfo

End Interface
