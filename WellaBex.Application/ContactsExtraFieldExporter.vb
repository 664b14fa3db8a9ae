' Converts a contact into the export value of an extra grid column: note columns go to the note
' converter, other columns are read from the contact's Coords, and any other case yields Nothing.
Imports WellaBex.BusinessLayer
Imports Janus.Windows.GridEX

Partial Friend Class ContactsExtraFieldExporter
  Inherits ExtraFieldExporterBase

  Protected Overrides Function ConvertExtraFieldInner(o As Object, field As IGridColumnAdapter, reportInfo As ReportExportInfo) As Object

    Dim contactItem As Contact = TryCast(o, Contact)
    If contactItem IsNot Nothing Then
      ' Note columns are checked first, so a note still converts when Coords is Nothing.
      If IsNoteField(field) Then Return ConvertNoteField(contactItem, field, reportInfo)

      Dim coords As Coords = contactItem.Coords
      If coords IsNot Nothing Then
        Dim fieldValue As Object = GetExtraField(coords, field)
        If fieldValue IsNot Nothing Then Return fieldValue
      End If
    End If
    Return Nothing
  End Function


End Class
