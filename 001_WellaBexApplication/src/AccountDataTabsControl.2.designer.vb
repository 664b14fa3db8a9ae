Partial Class AccountDataTabsControl
    Inherits DataTabsControl


End Class
