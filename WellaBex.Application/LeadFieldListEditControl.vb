Imports WellaBex.CommonData

''' <summary>
''' Edits the custom fields of leads on the lead form; offers only the lead columns that the
''' configuration marks visible.
''' </summary>
Public Class LeadFieldListEditControl
    Inherits FieldListEditControl

    Protected Overrides Function GetDetailFields() As IDescriptorInfo()
        Return WellaBexApp.ConfigDataSet.GetVisibleLeadColumns()
    End Function

End Class
