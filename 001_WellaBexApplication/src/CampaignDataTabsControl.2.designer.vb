<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CampaignDataTabsControl
    Inherits DataTabsControl

End Class
