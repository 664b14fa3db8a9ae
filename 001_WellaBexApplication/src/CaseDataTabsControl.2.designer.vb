Partial Class CaseDataTabsControl
    Inherits DataTabsControl

End Class
