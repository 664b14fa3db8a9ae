<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LeadDataTabsControl
    Inherits DataTabsControl

End Class
