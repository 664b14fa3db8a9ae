Partial Public Class CaseDataTabsControl
End Class
