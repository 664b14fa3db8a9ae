' Yields the field's own name as the only entry of the enumeration.
Imports Csla
Imports WellaBex.DataLayer
Imports WellaBex.CommonData

Partial Public Class TypeListExtendedField
    Implements IExtendedField
    Implements IExtendedDescriptorInfo




    Iterator Function GetNamesOfEnableListItems() As IEnumerable(Of String)
        Yield Me.Name
    End Function
End Class
