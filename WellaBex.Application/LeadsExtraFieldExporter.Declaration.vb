Imports WellaBex.Core
Imports WellaBex.BusinessLayer
Imports GCF.ComponentModel
Imports WellaBex.BusinessLayer.Common
Imports System.Linq.Dynamic
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports GCF.UI
Imports DevExpress.XtraGrid
Imports DevExpress.XtraPivotGrid
Imports WellaBex.BusinessLayer.Services
Imports GCF.Core

''' <summary>
''' Adds nothing to ExtraFieldExporterBase, so leads exports keep the base behaviour.
''' </summary>
Partial Friend Class LeadsExtraFieldExporter
    Inherits ExtraFieldExporterBase
End Class
