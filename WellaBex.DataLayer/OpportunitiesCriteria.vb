''' <summary>
''' The entered-date range of a list of opportunities; a bound without a value leaves that side
''' open.
''' </summary>
<Serializable()> _
Public Structure OpportunitiesCriteria
    Public Property DateFrom As Date?
    ''' <summary>
    ''' The first day no longer in the range.
    ''' </summary>
    Public Property DateToExclusive As Date?
End Structure
