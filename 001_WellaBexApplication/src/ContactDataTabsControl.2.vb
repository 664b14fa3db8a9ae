Partial Public Class ContactDataTabsControl
End Class
