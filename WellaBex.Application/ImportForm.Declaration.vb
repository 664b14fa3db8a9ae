Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Data.OleDb
Imports Janus.Windows.GridEX
Imports WellaBex.Core.Data
Imports WellaBex.Core

Partial Public Class ImportForm
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

#End Region

End Class
