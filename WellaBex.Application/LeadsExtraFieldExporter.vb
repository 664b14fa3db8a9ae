' Adds one Notes column to lead exports and fills it from each Lead's Notes, leaving it empty for
' any other object or column key.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData.MetaData
Imports WellaBex.Application.MetadataBindings


''' <summary>
'''Exports the Leads extra fields (Notes).
''' </summary>
Partial Friend Class LeadsExtraFieldExporter
    Inherits ExtraFieldExporterBase


    ''' <summary>
    ''' Yields one column whose key must match the "Notes" string checked in ConvertExtraFieldInner,
    ''' or that column's cells stay empty.
    ''' </summary>
    Public Overrides Iterator Function ExtraFields() As System.Collections.Generic.IEnumerable(Of GridColumnData)
        Yield New GridColumnData("Notes", New FieldCaption("Notes"))
    End Function

    Protected Overrides Function ConvertExtraFieldInner(o As Object, ByVal [field] As IGridColumnAdapter, ByVal reportInfo As ReportExportInfo) As Object
        ' TryCast gives Nothing for objects that are not a Lead, so they reach the final Return
        ' Nothing instead of throwing.
        Dim leadItem As Lead = TryCast(o, Lead)

        If leadItem IsNot Nothing Then
            If [field].Key = "Notes" Then
                Return leadItem.Notes
            End If
        End If

        Return Nothing
    End Function

End Class
