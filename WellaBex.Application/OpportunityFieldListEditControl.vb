' Supplies the visible opportunity columns from the application's configuration data set as the
' editable detail fields.
Imports WellaBex.CommonData

Public Class OpportunityFieldListEditControl
    Inherits FieldListEditControl
    Protected Overrides Function GetDetailFields() As IDescriptorInfo()
        Return WellaBexApp.ConfigDataSet.GetVisibleOpportunityColumns()
    End Function
End Class
