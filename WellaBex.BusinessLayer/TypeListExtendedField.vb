' Gives the field exactly one hint, its own Name, produced lazily on enumeration.
Imports WellaBex.CommonData

Partial Public Class TypeListExtendedField
    Implements IExtendedField, IExtendedDescriptorInfo

    Public Iterator Function GetHints() As IEnumerable(Of String)
        Yield Name
    End Function

End Class
