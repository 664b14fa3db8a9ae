Partial Class CampaignDataTabsControl
    Inherits DataTabsControl

End Class
