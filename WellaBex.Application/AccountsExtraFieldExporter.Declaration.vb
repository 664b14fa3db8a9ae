Imports DevExpress.XtraGrid.Columns

''' <summary>
''' Adds nothing to ExtraFieldExporterBase, so all behaviour is inherited.
''' </summary>
Partial Friend Class AccountsExtraFieldExporter
    Inherits ExtraFieldExporterBase

End Class
