Partial Public Class QuotationDataTabsControl
End Class
