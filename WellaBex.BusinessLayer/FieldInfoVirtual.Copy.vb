''' <summary>
''' Minimal IFieldInfo that carries only a field id: FieldType and the drop-down list are Nothing,
''' SortOrder is 0 and Enabled is True. FieldID and FieldType are private, so code reaches them only
''' through the IFieldInfo interface.
''' </summary>
Public Structure FieldInfoVirtual
  Implements IFieldInfo

  Private ID As Guid

  Public Sub New(ByVal value As Guid)
    ID = value
  End Sub

  Private ReadOnly Property FieldID() As Guid Implements IFieldInfo.FieldID
    Get
      Return ID
    End Get
  End Property

  Private ReadOnly Property FieldType() As String Implements IFieldInfo.FieldType
    Get
      Return Nothing
    End Get
  End Property

  Public Function GetDropDownValueList() As String() Implements IFieldInfo.GetDropDownValueList
    Return Nothing
  End Function

  Public ReadOnly Property SortOrder() As Integer Implements IFieldInfo.SortOrder
    Get
      Return 0
    End Get
  End Property

  Public ReadOnly Property Enabled() As Boolean Implements IFieldInfo.Enabled
    Get
      Return True
    End Get
  End Property

End Structure
