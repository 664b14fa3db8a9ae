Partial Class ContactDataTabsControl
    Inherits DataTabsControl

End Class
