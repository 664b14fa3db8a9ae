Partial Class DataTabsControl
    Inherits SafeUserControl


End Class
