Partial Public Class OpportunityDataTabsControl
End Class
