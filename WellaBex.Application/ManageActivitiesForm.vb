Partial Public Class ManageActivitiesForm
    Inherits System.Windows.Forms.Form


End Class
