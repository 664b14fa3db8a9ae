''' <summary>
''' Flags choosing which optional account fields to load; All equals Country alone.
''' </summary>
<Flags()> _
Public Enum AccountInfoFields
    Minimal = 0
    Country = 1
    All = Country
End Enum
