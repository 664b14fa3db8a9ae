Partial Public Class ManageSalesForm
    Inherits System.Windows.Forms.Form


End Class
