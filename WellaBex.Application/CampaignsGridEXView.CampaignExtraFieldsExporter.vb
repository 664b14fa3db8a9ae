Imports GCF
Imports GCF.ComponentModel
Imports WellaBex.BusinessLayer
Imports WellaBex.BusinessLayer.Common
Imports WellaBex.Application.Services
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.Utils

Partial Public Class CampaignsGridEXView
    Inherits GridEXView

    ''' <summary>
    ''' Adds nothing to ExtraFieldExporterBase, so campaign exports use only the base behaviour.
    ''' </summary>
    Partial Public Class CampaignExtraFieldsExporter
        Inherits ExtraFieldExporterBase


    End Class

End Class
