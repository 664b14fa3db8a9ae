<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataTabsControl
    Inherits SafeUserControl


End Class
