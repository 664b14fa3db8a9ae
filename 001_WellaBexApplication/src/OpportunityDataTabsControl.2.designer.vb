Partial Class OpportunityDataTabsControl
    Inherits DataTabsControl

End Class
