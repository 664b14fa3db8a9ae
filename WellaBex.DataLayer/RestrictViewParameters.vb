''' <summary>
''' Serializable bundle of object type, user, join field, where mask and outer-join flag.
''' </summary>
<Serializable()> _
Public Structure RestrictViewParameters
    Public Property ObjectTypeID As Guid
    Public Property UserID As Guid
    Public Property JoinFieldName As String
    Public Property WhereMask As String
    Public Property JoinOuter As Boolean
End Structure
