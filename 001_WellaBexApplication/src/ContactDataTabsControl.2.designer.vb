<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ContactDataTabsControl
    Inherits DataTabsControl

End Class
