<Serializable()> _
Public Structure CaseSearchCriteria
    Public Property CaseNumber As String
    ''' <summary>
    ''' Nullable, so an unset date stays distinct from any real date.
    ''' </summary>
    Public Property DateMin As Date?
    Public Property DateMax As Date?
    Public Property IncludeClosed As Boolean
End Structure
