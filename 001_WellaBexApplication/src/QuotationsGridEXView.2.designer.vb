Imports WellaBex.WinControls.JanusControls
Imports WellaBex.CommonData
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Public Class QuotationsGridEXView
    Inherits GridEXView

    Public Class QuotationExtraFieldsExporter
        Inherits ExtraFieldExporterBase

    End Class

End Class
