' Specializes the inherited field list editor so that its detail fields come from the application
' configuration dataset's sale columns.
Imports WellaBex.CommonData

Partial Public Class SaleFieldListEditControl
    Inherits WellaBex.Application.FieldListEditControl

#Region "Methods"

    Protected Overrides Function GetDetailFields() As IDescriptorInfo()
        Return WellaBexApp.ConfigDataSet.GetVisibleSaleColumns()
    End Function

#End Region

End Class
