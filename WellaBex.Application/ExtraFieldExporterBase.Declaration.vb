#Region " Imports "

Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.Utils
Imports WellaBex.WinControls
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraTreeList

#End Region

Partial Public Class ExtraFieldExporterBase
    Implements IExtraFieldExporter

End Class
