Partial Public Class ManageQuotationsForm
    Inherits System.Windows.Forms.Form


End Class
