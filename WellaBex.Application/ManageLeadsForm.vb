Imports System.Windows.Forms

Partial Public Class ManageLeadsForm


End Class
