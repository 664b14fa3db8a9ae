Imports System.Windows.Forms
Imports WellaBex.BusinessLayer
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid

Partial Public Class MainForm

#Region "Methods"


#Region "Private"


#End Region

#Region "Gridcontrol"

#End Region


#End Region

End Class
