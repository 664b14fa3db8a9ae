''' <summary>
''' The XmlData of a time-zone list entry (NamedObject of the time-zone type): the Windows time
''' zone id (TimeZoneInfo.Id) the entry stands for.
''' </summary>
<Serializable()>
Public Class XmlTimeZoneInfo

    ''' <summary>The Windows time zone id, e.g. "W. Europe Standard Time".</summary>
    Public Property ID As String

End Class
