Imports WellaBex.CommonData

''' <summary>
''' Edits the custom fields of accounts on the account form; offers only the account columns that the
''' configuration marks visible.
''' </summary>
Public Class AccountFieldListEditControl
    Inherits FieldListEditControl

    Protected Overrides Function GetDetailFields() As IDescriptorInfo()
        Return WellaBexApp.ConfigDataSet.GetVisibleAccountColumns()
    End Function

End Class
