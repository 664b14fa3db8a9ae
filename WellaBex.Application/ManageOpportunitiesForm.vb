Imports System.Windows.Forms
Imports WellaBex.BusinessLayer

Partial Public Class ManageOpportunitiesForm
    Inherits ManageItemsForm

End Class
