Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

''' <summary>
''' Editor for the contact custom fields (dictionary editor). Add, edit and delete save straight
''' away; Cancel puts the fields back as they were when the control was built.
''' </summary>
Public Class ContactDetailFieldsEditorControl
    Inherits CustomFieldsEditorControl

    ''' <summary>
    ''' Snapshot taken when the control is built. Cancel puts the store back to this list.
    ''' </summary>
    Private _oldDetailFieldList As ContactDetailFieldList

    Protected Overrides Function GetDataSource() As Object
        GlobalCache.ClearCache()
        Return ContactDetailFieldList.GetDetailFieldList()
    End Function

    Public Sub New()
        If Not Me.DesignMode Then
            GlobalCache.ClearCache()
            _oldDetailFieldList = ContactDetailFieldList.GetDetailFieldList()
            BindDetailFields()
        End If
    End Sub

    ''' <summary>
    ''' A failed delete is shown, not rethrown; the grid is rebound either way.
    ''' </summary>
    Public Overrides Sub Delete(ByVal obj As Object)
        Try
            ContactDetailField.DeleteContactDetailField(DirectCast(obj, ContactDetailFieldInfo).Id)
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try
        BindDetailFields()
    End Sub

    Private Function CreateFieldForm() As CreateCustomFieldForm
        Dim createForm As New CreateCustomFieldForm()
        createForm.CheckObjectTypeID = ObjectTypeID.ContactID
        Return createForm
    End Function

    Public Overrides Sub AddNew()
        Dim createForm As CreateCustomFieldForm = Me.CreateFieldForm()
        createForm.Text = "New Field"
        If createForm.ShowDialog() = DialogResult.OK Then
            Using ConnectionManager.DatabaseHelperInstance.LockOpenConnection
                Dim detailField As ContactDetailField = ContactDetailField.NewContactDetailField()
                createForm.UpdateObject(detailField)
                detailField.Save()
                ' New fields also get a row in the show list; Cancel removes it with the field.
                AddToShowDetailField(detailField.DetailFieldId)
                BindDetailFields()
            End Using
        End If
    End Sub

    Public Overrides Sub Edit(ByVal obj As Object)
        Dim createForm As CreateCustomFieldForm = Me.CreateFieldForm()
        createForm.Text = "Edit Field"
        Dim detailField As ContactDetailField = ContactDetailField.GetContactDetailField(DirectCast(obj, ContactDetailFieldInfo).Id)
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
    ''' Fields in both lists get their snapshot values back; fields added since are deleted and
    ''' dropped from the show list; fields deleted since are recreated under their old id.
    ''' </summary>
    Public Overrides Sub Cancel()
        Dim newDetailFieldList As ContactDetailFieldList = ContactDetailFieldList.GetDetailFieldList()
        For Each detailField As ContactDetailFieldInfo In newDetailFieldList
            If _oldDetailFieldList.Contains(detailField.Id) Then
                Dim dbDetailField As ContactDetailField = ContactDetailField.GetContactDetailField(detailField.Id)
                Dim origDetailField As ContactDetailFieldInfo = _oldDetailFieldList.First(Function(x) x.Id = detailField.Id)
                dbDetailField.Name = origDetailField.Name
                dbDetailField.DataType = origDetailField.DataType
                dbDetailField.DataFormat = origDetailField.DataFormat
                dbDetailField.Description = origDetailField.Description
                dbDetailField.Order = origDetailField.Order
                dbDetailField.Enabled = origDetailField.Enabled
                dbDetailField.Save()
            Else
                ContactDetailField.DeleteContactDetailField(detailField.Id)
                RemoveFromShowDetailField(detailField.Id)
            End If
        Next
        For Each detailField As ContactDetailFieldInfo In _oldDetailFieldList
            If Not newDetailFieldList.Contains(detailField.Id) Then
                Dim dbDetailField As ContactDetailField = ContactDetailField.NewContactDetailField()
                dbDetailField.DetailFieldId = detailField.Id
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
        ' The id followed by four empty strings, in the table's column order.
        WellaBexApp.ConfigDataSet.ContactDetailsFields.Rows.Add(fieldId, "", "", "", "")
    End Sub

    Private Sub RemoveFromShowDetailField(ByVal fieldId As Guid)
        Dim row As System.Data.DataRow = WellaBexApp.ConfigDataSet.ContactDetailsFields.Rows.Find(fieldId)
        If row IsNot Nothing Then
            WellaBexApp.ConfigDataSet.ContactDetailsFields.Rows.Remove(row)
        End If
    End Sub

End Class
