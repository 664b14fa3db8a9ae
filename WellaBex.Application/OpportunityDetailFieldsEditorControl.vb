' Edits the list of opportunity detail fields and can roll the whole list back to how it was when
' the control was built. The constructor takes a snapshot of the field list and binds the grid.
' AddNew, Edit and Delete then write each change to the database at once and rebind. Cancel reads
' the list again and compares it by id with the snapshot to undo those writes. New fields also get
' a row in the application's config data set, and Cancel removes that row when it deletes a field
' added here.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

Public Class OpportunityDetailFieldsEditorControl
    Inherits CustomFieldsEditorControl

    ''' <summary>
    ''' Snapshot of the field list, taken once in the constructor. Cancel compares the current list
    ''' against it, so it has to stay unchanged while the control is open.
    ''' </summary>
    Private _oldDetailFieldList As OpportunityDetailFieldList

    Protected Overrides Function GetDataSource() As Object
        ' The global cache is cleared before reading, as the constructor also does, so both reads
        ' happen after the cache has been emptied.
        GlobalCache.ClearCache()
        Return OpportunityDetailFieldList.GetDetailFieldList
    End Function

    Public Sub New()
        If Not Me.DesignMode Then
            GlobalCache.ClearCache()
            _oldDetailFieldList = OpportunityDetailFieldList.GetDetailFieldList
            BindDetailFields()
        End If

    End Sub

    Public Overrides Sub Delete(ByVal obj As Object)
        Try
            OpportunityDetailField.DeleteOpportunityDetailField(CType(obj, OpportunityDetailFieldInfo).DetailFieldId)
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try
        ' Rebinds even when the delete threw, so the grid shows whatever the database now holds.
        BindDetailFields()
    End Sub

    Public Overrides Sub AddNew()
        Using ccf = CreateFieldForm()
            ccf.Text = "New Field"
            If ccf.ShowDialog() = DialogResult.OK Then
                ' The connection stays locked open across the save, the show-row insert and the
                ' rebind, and is released when the block ends.
                Using ConnectionManager.DatabaseHelperInstance.LockOpenConnection()
                    Dim detailField = OpportunityDetailField.NewOpportunityDetailField
                    ccf.UpdateObject(detailField)
                    detailField.Save()
                    ' The show row is added after Save and holds the saved field's id followed by
                    ' four empty strings.
                    AddToShowDetailField(detailField.DetailFieldId)
                    BindDetailFields()
                End Using
            End If
        End Using
    End Sub

    Private Function CreateFieldForm() As CreateCustomFieldForm
        Dim frm As New CreateCustomFieldForm With {.CheckObjectTypeID = ObjectTypeID.OpportunityID}
        Return frm
    End Function

    Public Overrides Sub Edit(ByVal obj As Object)
        Dim detailField As OpportunityDetailField
        Using ccf = CreateFieldForm()
            ccf.Text = "Edit Field"
            ' The field is reloaded by id from the store, so the form starts from saved values
            ' rather than from the grid item.
            detailField = OpportunityDetailField.GetOpportunityDetailField(CType(obj, OpportunityDetailFieldInfo).DetailFieldId)
            ccf.InitFromObject(detailField)
            If ccf.ShowDialog() = DialogResult.OK Then
                Using ConnectionManager.DatabaseHelperInstance.LockOpenConnection()
                    ccf.UpdateObject(detailField)
                    detailField.Save()
                    BindDetailFields()
                End Using
            End If
        End Using
    End Sub


    ''' <summary>
    ''' This runs in two passes. The first pass goes over the fields as they are now: ids found in
    ''' the snapshot get their snapshot values back, and ids not found were added on this screen, so they are
    ''' deleted together with their show row. The second pass recreates the fields that were deleted
    ''' on this screen.
    ''' </summary>
    Public Overrides Sub Cancel()
        Dim detailFieldList As OpportunityDetailFieldList = OpportunityDetailFieldList.GetDetailFieldList
        For Each detailFieldInfo As OpportunityDetailFieldInfo In detailFieldList

            ' Example: the snapshot holds ids A and B and the store now holds B and C. This pass
            ' restores B from the snapshot and deletes C, and the second pass recreates A.
            If _oldDetailFieldList.Contains(detailFieldInfo.DetailFieldId) Then

                Dim detailField As OpportunityDetailField = OpportunityDetailField.GetOpportunityDetailField(detailFieldInfo.DetailFieldId)

                ' First always finds a match here, because Contains has just confirmed the id is
                ' in the snapshot.
                Dim oldDetailField As OpportunityDetailFieldInfo = _oldDetailFieldList.First(Function(x) x.DetailFieldId = detailFieldInfo.DetailFieldId)

                detailField.Name = oldDetailField.Name
                detailField.DataType = oldDetailField.DataType
                detailField.DataFormat = oldDetailField.DataFormat
                detailField.Description = oldDetailField.Description
                detailField.Order = oldDetailField.Order
                detailField.Enabled = oldDetailField.Enabled
                detailField.Save()
            Else
                OpportunityDetailField.DeleteOpportunityDetailField(detailFieldInfo.DetailFieldId)
                RemoveFromShowDetailField(detailFieldInfo.DetailFieldId)
            End If
        Next

        For Each detailFieldInfo As OpportunityDetailFieldInfo In _oldDetailFieldList
            If Not detailFieldList.Contains(detailFieldInfo.DetailFieldId) Then
                Dim detailField As OpportunityDetailField = OpportunityDetailField.NewOpportunityDetailField

                ' The id is copied from the snapshot, so the recreated field keeps its original
                ' DetailFieldId.
                detailField.DetailFieldId = detailFieldInfo.DetailFieldId
                detailField.Name = detailFieldInfo.Name
                detailField.DataType = detailFieldInfo.DataType
                detailField.DataFormat = detailFieldInfo.DataFormat
                detailField.Description = detailFieldInfo.Description
                detailField.Order = detailFieldInfo.Order
                detailField.Enabled = detailFieldInfo.Enabled
                detailField.Save()
            End If
        Next


    End Sub

    Private Sub AddToShowDetailField(ByVal fieldId As Guid)
        WellaBexApp.ConfigDataSet.OpportunityDetailsFields.Rows.Add(New Object() {fieldId, "", "", "", ""})
    End Sub

    Private Sub RemoveFromShowDetailField(ByVal fieldId As Guid)
        ' Rows.Find searches by the table's primary key and returns Nothing when no row matches,
        ' in which case the removal is skipped.
        Dim row = WellaBexApp.ConfigDataSet.OpportunityDetailsFields.Rows.Find(fieldId)

        If row IsNot Nothing Then
            WellaBexApp.ConfigDataSet.OpportunityDetailsFields.Rows.Remove(row)
        End If
    End Sub
End Class
