''' <summary>
''' Attachment contract with an id, an editable path and title, and read-only availability.
''' </summary>
Public Interface IAttachmentInfo
  Inherits IHasId, ICslaTransition


  Property Path As String

  Property Title As String

  ReadOnly Property IsAvailable As Boolean


End Interface
