Public Interface IAttachmentCollection
  Inherits IAppendableCollection


  ''' <summary>
  ''' creates new empty attachment so that its properties can be filled in.
  ''' This attachment does not become part of the collection until it is added 
  ''' through AddItem method
  ''' </summary>
  ''' <returns></returns>
  Function CreateNewAttachment() As IAttachmentInfo


  ''' <summary>
  ''' Lists added items only. Attachments from CreateNewAttachment appear here only after AddItem.
  ''' </summary>
  Function GetAttachments() As IEnumerable(Of IAttachmentInfo)

End Interface
