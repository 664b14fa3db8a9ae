Partial Public Class ManageCasesForm


End Class
