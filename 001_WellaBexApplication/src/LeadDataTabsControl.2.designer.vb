Partial Class LeadDataTabsControl
    Inherits DataTabsControl

End Class
