Imports WellaBex.BusinessLayer
Imports Janus.Windows.GridEX

Partial Friend Class ContactsExtraFieldExporter
  Inherits ExtraFieldExporterBase

  Public Overrides Iterator Function ExtraFields() As IEnumerable(Of GridColumnData)

    ' Organization columns are declared as string sequences, unlike the plain string columns
    ' below.
    For Each fieldName As String In {
      "Organization.DisplayName",
      "Organization.Extended.df36dde2-55fe-4a1a-8fa9-473e500533d8" 'Sector
    }
      Yield CreateGridColumnData(fieldName, GetType(IEnumerable(Of String)))
    Next


    ' ConType is declared as a collection of ContactType values, not a string.
    Yield CreateGridColumnData("ConType", GetType(EnumCollection(Of ContactType)))

    For Each fieldName As String In {
      "IsPrimary",
      "Address",
      "Phone1",
      "Phone2",
      "Email",
      "Birthday",
      "HomeAddress",
      "HomePhone1",
      "HomePhone2",
      "HomeEmail",
      "HomeWebSite",
      "Gender",
      "ViewRight",
      "Consultant",
      "CreateTime",
      "CreatedBy",
      "ModifyTime",
      "ModifiedBy"
    }
      Yield CreateGridColumnData(fieldName, GetType(String))
    Next

    For Each moduleField As ExtraField In ExtraField.GetExtraFieldList(Org.ModuleContact)
      Yield CreateGridColumnData(moduleField)
    Next
  End Function

  Protected Overrides Function ConvertExtraFieldInner(o As Object, field As IGridColumnAdapter, reportInfo As ReportExportInfo) As Object

    ' Rows that are not a Contact, or that lack Coords, export as Nothing.
    Dim contactItem As Contact = TryCast(o, Contact)
    If contactItem IsNot Nothing Then
      ' Note fields are answered before Coords is read, so they still export when a contact has no
      ' Coords.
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
