' Edits the custom detail fields of quotations and can roll every change back. The constructor
' snapshots the field list, and Cancel compares the current database list against that snapshot.
' Fields in both lists get their old values back, new-only fields are deleted, and old-only fields
' are recreated. AddNew and Edit go through a CreateCustomFieldForm, save inside a locked open
' connection and rebind. New fields also get a row in ConfigDataSet.QuotationDetailsFields, which
' Cancel removes again when it deletes them.
Imports WellaBex.BusinessLayer

Public Class QuotationDetailFieldsEditorControl : Inherits CustomFieldsEditorControl

    ''' <summary>
    ''' Snapshot taken in the constructor; Cancel can restore only what was captured here, so it
    ''' reflects the state when the editor opened.
    ''' </summary>
    Private _oldDetailFieldList As QuotationDetailFieldList

    Protected Overrides Function GetDataSource() As Object
        GlobalCache.ClearCache()
        Return WellaBex.BusinessLayer.QuotationDetailFieldList.GetDetailFieldList
    End Function

    Public Sub New()
        ' Database reads and binding run only outside the designer.
        If Not DesignMode Then
            GlobalCache.ClearCache()
            _oldDetailFieldList = QuotationDetailFieldList.GetDetailFieldList
            BindDetailFields()
        End If
    End Sub

    Public Overrides Sub Delete(ByVal obj As Object)
        Try
            ' Failures are shown rather than rethrown, and the list is rebound either way, so the
            ' grid shows what actually remains.
            QuotationDetailField.DeleteQuotationDetailField(CType(obj, QuotationDetailFieldInfo).DetailFieldId)
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try
        BindDetailFields()
    End Sub

    Public Overrides Sub AddNew()
        Dim form = CreateFieldForm()
        form.Text = "New Field"
        If form.ShowDialog = DialogResult.OK Then
            ' The save and the config-row insert run while this lock is held, and it is released
            ' at End Using.
            Using ConnectionManager.DatabaseHelperInstance.LockOpenConnection
                Dim field = QuotationDetailField.NewQuotationDetailField
                form.UpdateObject(field)
                field.Save()

                ' The new id gets a row with four empty strings in the quotation details config
                ' table; Cancel removes that row if it drops the field.
                AddToShowDetailField(field.DetailFieldId)

                BindDetailFields()
            End Using
        End If
    End Sub

    Private Function CreateFieldForm() As CreateCustomFieldForm
        Dim form = New CreateCustomFieldForm
        form.CheckObjectTypeID = WellaBex.CommonData.ObjectTypeID.QuotationID
        Return form
    End Function

    Public Overrides Sub Edit(ByVal obj As Object)
        Dim form = CreateFieldForm()
        form.Text = "Edit Field"
        ' The field is reloaded by id as a savable business object instead of using the grid's
        ' info object.
        Dim field = QuotationDetailField.GetQuotationDetailField(CType(obj, QuotationDetailFieldInfo).DetailFieldId)
        form.InitFromObject(field)
        If form.ShowDialog = DialogResult.OK Then
            Using ConnectionManager.DatabaseHelperInstance.LockOpenConnection
                form.UpdateObject(field)
                field.Save()
                BindDetailFields()
            End Using
        End If
    End Sub

    Public Overrides Sub Cancel()

        ' Lists are matched by DetailFieldId: with old {A,B} and new {B,C}, B is reset to its old
        ' values, C is deleted and its config row removed, and A is recreated.
        Dim newDetailFieldList = QuotationDetailFieldList.GetDetailFieldList

        ' update/remove
        For Each d In newDetailFieldList
            If _oldDetailFieldList.Contains(d.DetailFieldId) Then
                ' its an updating
                Dim field = QuotationDetailField.GetQuotationDetailField(d.DetailFieldId)
                ' First cannot fail here because Contains has just found this id.
                Dim oldField = _oldDetailFieldList.First(Function(x) x.DetailFieldId = d.DetailFieldId)
                field.Name = oldField.Name
                field.DataType = oldField.DataType
                field.DataFormat = oldField.DataFormat
                field.Description = oldField.Description
                field.Order = oldField.Order
                field.Enabled = oldField.Enabled
                field.Save()
            Else
                ' inserting
                QuotationDetailField.DeleteQuotationDetailField(d.DetailFieldId)
                RemoveFromShowDetailField(d.DetailFieldId)
            End If
        Next

        ' add
        For Each d In _oldDetailFieldList
            If Not newDetailFieldList.Contains(d.DetailFieldId) Then
                ' removing
                Dim field = QuotationDetailField.NewQuotationDetailField()
                ' The original id is kept so the recreated field matches its snapshot entry.
                field.DetailFieldId = d.DetailFieldId
                field.Name = d.Name
                field.DataType = d.DataType
                field.DataFormat = d.DataFormat
                field.Description = d.Description
                field.Order = d.Order
                field.Enabled = d.Enabled
                field.Save()
            End If
        Next
    End Sub

    Private Sub AddToShowDetailField(ByVal fieldId As Guid)
        WellaBexApp.ConfigDataSet.QuotationDetailsFields.Rows.Add(New Object() {fieldId, "", "", "", ""})
    End Sub

    Private Sub RemoveFromShowDetailField(ByVal fieldId As Guid)
        ' Rows.Find searches by primary key; if no row has this id, nothing is removed.
        Dim row = WellaBexApp.ConfigDataSet.QuotationDetailsFields.Rows.Find(fieldId)
        If row IsNot Nothing Then
            WellaBexApp.ConfigDataSet.QuotationDetailsFields.Rows.Remove(row)
        End If
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'QuotationDetailFieldsEditorControl
        '
        Me.Name = "QuotationDetailFieldsEditorControl"
        Me.ResumeLayout(False)

    End Sub
End Class
