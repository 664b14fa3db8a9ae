''' <summary>
''' The XmlData of a country list entry (NamedObject of the country type): whether the state or
''' province list of the country shows codes rather than names.
''' </summary>
<Serializable()>
Public Class XmlCountryInfo

    Public Property UseCodeInCombo As Boolean

End Class
