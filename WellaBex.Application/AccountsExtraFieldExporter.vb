Imports WellaBex.BusinessLayer

Partial Friend Class AccountsExtraFieldExporter
  Inherits ExtraFieldExporterBase

  ''' <summary>
  ''' These keys must match the keys given to the columns in ExtraFields, because values are
  ''' picked by field.Key.
  ''' </summary>
  Const FieldName_Description = "Description"
  Const FieldName_NameCore = "Name: Core"
  Const FieldName_NameBranch = "Name: Branch"

  Protected Overrides Function ConvertExtraFieldInner(ByVal o As Object, ByVal field As IGridColumnAdapter, ByVal exportInfo As ReportExportInfo) As Object
    Dim acct = TryCast(o, Account)
    If acct IsNot Nothing Then
      'First handle custom column calculations.
      Dim fn = field.Key
      ' The fixed columns are checked before notes and coords, so a note or coords field with
      ' the same key is never reached.
      Select Case fn
        Case FieldName_Description
          Return acct.Description
        Case FieldName_NameCore
          Return acct.CoreName
        Case FieldName_NameBranch
          Return acct.BranchName
      End Select

      'Notes fields handled.
      If IsNoteField(field) Then Return ConvertNoteField(acct, field, exportInfo)

      'Coords fields
      Dim coords = acct.Coords
      ' An account without coords gives Nothing for every remaining field.
      If coords IsNot Nothing Then
        Dim value = GetExtraField(coords, field)
        If value IsNot Nothing Then Return value
      End If

    End If

    ' Non-account objects and unrecognised fields export as Nothing.
    Return Nothing
  End Function

  ''' <summary>
  ''' Columns are yielded as coords, the three fixed columns, then notes (the detail fields come with
  ''' the grid's own columns, see UpdateDetailColumns).
  ''' </summary>
  Public Overrides Iterator Function ExtraFields() As IEnumerable(Of GridColumnData)
    For Each field In ExtraFieldsAddress(Coords.AccountBillingAddressTypeID).Concat(ExtraFieldsAddress(Coords.AccountShippingAddressTypeID)).Concat(ExtraFields(Coords.AccountPhoneTypeID, "Phone"))
      Yield field
    Next

    ' Description, core and branch name are no coords, so they are added by hand.
    Yield New GridColumnData(My.Resources.common.string_Delegator_Description, FieldName_Description, 400)
    Yield New GridColumnData("Core Name", FieldName_NameCore, 400)
    Yield New GridColumnData("Branch Name", FieldName_NameBranch, 400)

    For Each field In GetNotesFields()
      Yield field
    Next

  End Function

End Class
