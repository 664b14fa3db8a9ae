Partial Public Class LeadDataTabsControl
End Class
