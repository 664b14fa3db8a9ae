<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CaseDataTabsControl
    Inherits DataTabsControl

End Class
