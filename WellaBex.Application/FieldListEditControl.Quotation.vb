' Supplies the inherited field list editor with the configuration data set's visible quotation
' columns as its detail fields.
Partial Public Class QuotationFieldListEditControl
    Inherits FieldListEditControl

    Public Sub New()
    End Sub

#Region "Methods"

    Protected Overrides Function GetDetailFields() As WellaBex.CommonData.IDescriptorInfo()
        Return WellaBexApp.ConfigDataSet.GetVisibleQuotationColumns
    End Function

#End Region

End Class
