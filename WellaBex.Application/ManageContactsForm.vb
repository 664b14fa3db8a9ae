Imports WellaBex.BusinessLayer

Partial Public Class ManageContactsForm


End Class
