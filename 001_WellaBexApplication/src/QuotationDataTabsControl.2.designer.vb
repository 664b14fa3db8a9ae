Partial Class QuotationDataTabsControl
    Inherits DataTabsControl

End Class
