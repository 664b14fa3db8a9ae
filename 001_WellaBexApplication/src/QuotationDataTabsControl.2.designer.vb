<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QuotationDataTabsControl
    Inherits DataTabsControl

End Class
