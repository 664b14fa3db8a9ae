' Manages account detail custom fields, and every add, edit and delete goes straight to the
' database followed by a rebind. The constructor snapshots the field list into
' _oldDetailFieldList. Cancel uses that snapshot to undo the session: fields in both lists are
' reset to their original values, fields added since are deleted, and fields deleted since are
' recreated with their original IDs. New fields are also added to the AccountDetailsFields table
' of the app's config data set. Fields that Cancel deletes are removed from that table.
Imports WellaBex.BusinessLayer
Imports Janus.Windows.GridEX
Imports WellaBex.CommonData

Public Class AccountDetailFieldsEditorControl
    Inherits CustomFieldsEditorControl

    Private _oldDetailFieldList As AccountDetailFieldList

    Protected Overrides Function GetDataSource() As Object
        ' The global cache is cleared before every fetch, as in the constructor, so the snapshot
        ' and each rebind read after an emptied cache.
        GlobalCache.ClearCache()
        Return AccountDetailFieldList.GetDetailFieldList()
    End Function

    Public Sub New()
        If Not Me.DesignMode Then
            GlobalCache.ClearCache()
            ' Cancel depends on this snapshot and compares the current list against it.
            _oldDetailFieldList = AccountDetailFieldList.GetDetailFieldList()
            BindDetailFields()
        End If
    End Sub

    Public Overrides Sub Delete(obj As Object)
        ' A failed delete is shown to the user, and the list is rebound anyway.
        Try
            AccountDetailField.DeleteAccountDetailField(DirectCast(obj, AccountDetailFieldInfo).DetailFieldId)
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try
        BindDetailFields()
    End Sub

    Public Overrides Sub AddNew()
        Dim createForm As CreateCustomFieldForm = Me.CreateFieldForm()
        createForm.Text = "New Field"
        If createForm.ShowDialog() = DialogResult.OK Then
            ' Holds one open connection across the save, the config update and the rebind, and
            ' releases it when disposed.
            Using ConnectionManager.DatabaseHelperInstance.LockOpenConnection
                Dim detailField As AccountDetailField = AccountDetailField.NewAccountDetailField
                createForm.UpdateObject(detailField)
                detailField.Save()
                ' Adds a row with the new ID and four empty strings. Rows.Add throws if that key
                ' already exists in the table.
                AddToShowDetailField(detailField.DetailFieldId)
                BindDetailFields()
            End Using
        End If

    End Sub

    Private Function CreateFieldForm() As CreateCustomFieldForm
        Dim createForm As New CreateCustomFieldForm()
        createForm.CheckObjectTypeID = ObjectTypeID.AccountID
        Return createForm
    End Function

    Public Overrides Sub Edit(obj As Object)
        Dim detailField As AccountDetailField

        Dim createForm As CreateCustomFieldForm = Me.CreateFieldForm()
        createForm.Text = "Edit Field"

        ' Reloads the field from the database by ID instead of editing the list item directly.
        detailField = AccountDetailField.GetAccountDetailField(DirectCast(obj, AccountDetailFieldInfo).DetailFieldId)
        createForm.InitFromObject(detailField)
        If createForm.ShowDialog() = DialogResult.OK Then
            Using ConnectionManager.DatabaseHelperInstance.LockOpenConnection
                createForm.UpdateObject(detailField)
                detailField.Save()
                BindDetailFields()
            End Using
        End If

    End Sub

    ''' <summary>
    ''' Example: snapshot {A,B} and current {B,C}. B is reset to its snapshot values, C is deleted
    ''' and removed from the config table, and A is recreated with A's ID. A is not added back to
    ''' the config table.
    ''' </summary>
    Public Overrides Sub Cancel()
        Dim newDetailFieldList As AccountDetailFieldList = AccountDetailFieldList.GetDetailFieldList
        For Each detailField As AccountDetailFieldInfo In newDetailFieldList
            If _oldDetailFieldList.Contains(detailField.DetailFieldId) Then
                Dim dbDetailField As AccountDetailField = AccountDetailField.GetAccountDetailField(detailField.DetailFieldId)
                ' First cannot fail here, because Contains has just confirmed the ID is in the
                ' snapshot.
                Dim origDetailField As AccountDetailFieldInfo = _oldDetailFieldList.First(Function(x) x.DetailFieldId = detailField.DetailFieldId)

                ' Restore to original settings
                dbDetailField.Name = origDetailField.Name
                dbDetailField.DataType = origDetailField.DataType
                dbDetailField.DataFormat = origDetailField.DataFormat
                dbDetailField.Description = origDetailField.Description
                dbDetailField.Order = origDetailField.Order
                dbDetailField.Enabled = origDetailField.Enabled

                dbDetailField.Save()
            Else
                ' Delete the field that is not in the original list
                AccountDetailField.DeleteAccountDetailField(detailField.DetailFieldId)
                RemoveFromShowDetailField(detailField.DetailFieldId)
            End If
        Next
        For Each detailField As AccountDetailFieldInfo In _oldDetailFieldList
            ' The second pass finds fields deleted during the session and recreates them from the
            ' snapshot.
            If Not newDetailFieldList.Contains(detailField.DetailFieldId) Then
                Dim dbDetailField As AccountDetailField = AccountDetailField.NewAccountDetailField()
                ' Restore the deleted field
                dbDetailField.DetailFieldId = detailField.DetailFieldId
                dbDetailField.Name = detailField.Name
                dbDetailField.DataType = detailField.DataType
                dbDetailField.DataFormat = detailField.DataFormat
                dbDetailField.Description = detailField.Description
                dbDetailField.Order = detailField.Order
                dbDetailField.Enabled = detailField.Enabled

                dbDetailField.Save()
            End If
        Next
    End Sub

    Private Sub AddToShowDetailField(ByVal fieldId As Guid)
        WellaBexApp.ConfigDataSet.AccountDetailsFields.Rows.Add(fieldId, "", "", "", "")
    End Sub

    Private Sub RemoveFromShowDetailField(ByVal fieldId As Guid)
        Dim row As System.Data.DataRow = WellaBexApp.ConfigDataSet.AccountDetailsFields.Rows.Find(fieldId)
        ' Find returns Nothing when no row has this key, so a field that was never in the table is
        ' skipped.
        If Not row Is Nothing Then
            WellaBexApp.ConfigDataSet.AccountDetailsFields.Rows.Remove(row)
        End If
    End Sub
End Class
