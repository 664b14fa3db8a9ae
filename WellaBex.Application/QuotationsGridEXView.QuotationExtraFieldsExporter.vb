Imports WellaBex.WinControls.JanusControls
Imports WellaBex.CommonData
Partial Public Class QuotationsGridEXView
    Inherits GridEXView

    Partial Public Class QuotationExtraFieldsExporter
        Inherits ExtraFieldExporterBase

    End Class

End Class
