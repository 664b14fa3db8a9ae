<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OpportunityDataTabsControl
    Inherits DataTabsControl

End Class
