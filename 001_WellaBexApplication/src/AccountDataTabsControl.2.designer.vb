<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AccountDataTabsControl
    Inherits DataTabsControl


End Class
