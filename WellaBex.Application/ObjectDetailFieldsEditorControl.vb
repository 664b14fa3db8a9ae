Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

''' <summary>
''' Dictionary editor page for the custom fields of leads, sales, cases or campaigns (the object
''' type given by ObjectTypeID). Add, edit and delete save straight away; Cancel puts the fields
''' back as they were when ObjectTypeID was set.
''' </summary>
Public Class ObjectDetailFieldsEditorControl
    Inherits CustomFieldsEditorControl

    Private _objectTypeID As ObjectTypeID
    Private _oldDetailFieldList As ObjectDetailFieldList

    ''' <summary>The object type whose fields are edited; setting it loads the list.</summary>
    Public Property ObjectTypeID() As ObjectTypeID
        Get
            Return _objectTypeID
        End Get
        Set(ByVal value As ObjectTypeID)
            _objectTypeID = value
            If Not DesignMode AndAlso Not value.IsEmpty Then
                GlobalCache.ClearCache()
                _oldDetailFieldList = ObjectDetailFieldList.GetDetailFieldList(value)
                BindDetailFields()
            End If
        End Set
    End Property

    ''' <summary>The configuration table listing the columns shown for this object type.</summary>
    Private ReadOnly Property ShowFieldsTable() As System.Data.DataTable
        Get
            Dim name As String = Nothing
            If _objectTypeID = ObjectTypeID.SaleID Then
                name = "SaleDetailsFields"
            ElseIf _objectTypeID = ObjectTypeID.LeadID Then
                name = "LeadDetailsFields"
            ElseIf _objectTypeID = ObjectTypeID.CaseID Then
                name = "CaseDetailsFields"
            ElseIf _objectTypeID = ObjectTypeID.CampaignID Then
                name = "CampaignDetailsFields"
            End If
            Return If(name Is Nothing, Nothing, WellaBexApp.ConfigDataSet.Tables(name))
        End Get
    End Property

    Protected Overrides Function GetDataSource() As Object
        GlobalCache.ClearCache()
        Return ObjectDetailFieldList.GetDetailFieldList(_objectTypeID)
    End Function

    ''' <summary>A failed delete is shown, not rethrown; the grid is rebound either way.</summary>
    Public Overrides Sub Delete(ByVal obj As Object)
        Try
            ObjectDetailField.DeleteObjectDetailField(DirectCast(obj, ObjectDetailFieldInfo).DetailFieldId)
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try
        BindDetailFields()
    End Sub

    Private Function CreateFieldForm() As CreateCustomFieldForm
        Dim createForm As New CreateCustomFieldForm()
        createForm.CheckObjectTypeID = _objectTypeID
        Return createForm
    End Function

    Public Overrides Sub AddNew()
        Dim createForm As CreateCustomFieldForm = Me.CreateFieldForm()
        createForm.Text = "New Field"
        If createForm.ShowDialog() = DialogResult.OK Then
            Using ConnectionManager.DatabaseHelperInstance.LockOpenConnection
                Dim detailField As ObjectDetailField = ObjectDetailField.NewObjectDetailField()
                detailField.SourceObjectTypeID = _objectTypeID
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
        Dim detailField As ObjectDetailField = ObjectDetailField.GetObjectDetailField(DirectCast(obj, ObjectDetailFieldInfo).DetailFieldId)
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
        If _oldDetailFieldList Is Nothing Then
            Return
        End If
        Dim newDetailFieldList As ObjectDetailFieldList = ObjectDetailFieldList.GetDetailFieldList(_objectTypeID)
        For Each detailField As ObjectDetailFieldInfo In newDetailFieldList
            If _oldDetailFieldList.Contains(detailField.DetailFieldId) Then
                Dim dbDetailField As ObjectDetailField = ObjectDetailField.GetObjectDetailField(detailField.DetailFieldId)
                Dim origDetailField As ObjectDetailFieldInfo = _oldDetailFieldList.First(Function(x) x.DetailFieldId = detailField.DetailFieldId)
                dbDetailField.Name = origDetailField.Name
                dbDetailField.DataType = origDetailField.DataType
                dbDetailField.DataFormat = origDetailField.DataFormat
                dbDetailField.Description = origDetailField.Description
                dbDetailField.Order = origDetailField.Order
                dbDetailField.Enabled = origDetailField.Enabled
                dbDetailField.Save()
            Else
                ObjectDetailField.DeleteObjectDetailField(detailField.DetailFieldId)
                RemoveFromShowDetailField(detailField.DetailFieldId)
            End If
        Next
        For Each detailField As ObjectDetailFieldInfo In _oldDetailFieldList
            If Not newDetailFieldList.Contains(detailField.DetailFieldId) Then
                Dim dbDetailField As ObjectDetailField = ObjectDetailField.NewObjectDetailField()
                dbDetailField.DetailFieldId = detailField.DetailFieldId
                dbDetailField.SourceObjectTypeID = _objectTypeID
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
        Dim table As System.Data.DataTable = ShowFieldsTable
        If table IsNot Nothing Then
            ' The id followed by four empty strings, in the table's column order.
            table.Rows.Add(fieldId, "", "", "", "")
        End If
    End Sub

    Private Sub RemoveFromShowDetailField(ByVal fieldId As Guid)
        Dim table As System.Data.DataTable = ShowFieldsTable
        If table Is Nothing Then
            Return
        End If
        Dim row As System.Data.DataRow = table.Rows.Find(fieldId)
        If row IsNot Nothing Then
            table.Rows.Remove(row)
        End If
    End Sub

End Class
