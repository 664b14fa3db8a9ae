' Overrides the base detail-field lookup to return the configuration data set's visible case
' columns.
Imports WellaBex.BusinessLayer.Services
Imports WellaBex.CommonData


Public Class CaseFieldListEditControl

    Protected Overloads Overrides Function GetDetailFields() As CommonData.IDescriptorInfo()
        Return WellaBexApp.ConfigDataSet.GetVisibleCaseColumns
    End Function
End Class
