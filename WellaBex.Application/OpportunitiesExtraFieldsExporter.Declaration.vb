Imports WellaBex.Core
Imports WellaBex.BusinessLayer
Imports GCF.ComponentModel
Imports WellaBex.BusinessLayer.Common
Imports DevExpress.XtraGrid.Columns
Imports GCF.UI
Imports WellaBex.BusinessLayer.Services
Imports GCF.ServiceModel
Imports DevExpress.Utils

''' <summary>
''' Adds nothing to ExtraFieldExporterBase, so opportunity exports use the base behaviour.
''' </summary>
Partial Friend Class OpportunitiesExtraFieldsExporter
    Inherits ExtraFieldExporterBase


End Class
