' Adds an Opportunity Id column to exports. ExtraFields announces the column under the key
' "OpportunityId", and ConvertExtraFieldInner fills it for rows that are Opportunity objects; it
' hands other keys to ConvertNoteField.
Partial Friend Class OpportunitiesExtraFieldsExporter
    Inherits ExtraFieldExporterBase

    Protected Overrides Function ConvertExtraFieldInner(ByVal o As Object, ByVal field As IGridColumnAdapter, ByVal exportInfo As ReportExportInfo) As Object
        Dim opportunity = TryCast(o, WellaBex.BusinessLayer.Opportunity)
        If opportunity IsNot Nothing Then
            Select Case field.Key
                Case "OpportunityId"
                    Return opportunity.OpportunityId
                Case Else
                    ' Every key except "OpportunityId" goes to ConvertNoteField, including keys
                    ' that ExtraFields does not list.
                    Return ConvertNoteField(opportunity, field, exportInfo)
            End Select
        End If

        ' A row that is not an Opportunity, including Nothing, gets Nothing for every field.
        Return Nothing
    End Function

    Public Overrides Iterator Function ExtraFields() As System.Collections.Generic.IEnumerable(Of GridColumnData)
        ' This key must match the Case label in ConvertExtraFieldInner, or the column comes out
        ' through ConvertNoteField.
        Yield New GridColumnData("&Opportunity Id", "OpportunityId", 0)
    End Function

End Class
