Partial Public Class ManageCampaignsForm
    Inherits System.Windows.Forms.Form


End Class
