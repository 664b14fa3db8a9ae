Imports Microsoft.VisualBasic
Imports System.Data.Common

Imports Microsoft.Synchronization
Imports Microsoft.Synchronization.Data

Partial Public Class QuotationItemsSyncAdapter

End Class
