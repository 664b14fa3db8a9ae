''' <summary>
''' Serializable pair of Boolean options, ViewOnly and NativeCustomFields, for table creation.
''' </summary>
<Serializable()>
Public Structure CreateTableParameters
  Public Property ViewOnly As Boolean
  Public Property NativeCustomFields As Boolean
End Structure
