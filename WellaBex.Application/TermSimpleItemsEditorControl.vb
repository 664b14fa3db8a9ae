Imports WellaBex.CommonData

''' <summary>
''' Dictionary editor page for payment terms: one "Term" column. Add, edit and delete save
''' straight away; Cancel puts the terms back as they were when the page opened.
''' </summary>
Public Class TermSimpleItemsEditorControl
    Inherits SimpleItemsEditorControl

    ''' <summary>Snapshot taken when the page opened; Cancel writes it back.</summary>
    Private _oldTerms As BusinessLayer.Terms

    Private Sub BindTerms()
        dgvItems.DataSource = BusinessLayer.Terms.GetTerms()
    End Sub

    Public Sub New()
        If DesignMode Then
            Exit Sub
        End If
        _oldTerms = BusinessLayer.Terms.GetTerms()
        ColumnHeader = "Term"
        ColumnBoundFiled = "Term"
        BindTerms()
    End Sub

    Public Overrides Sub [Delete](ByVal obj As Object)
        Try
            BusinessLayer.Term.DeleteTerm(CType(obj, BusinessLayer.Term).TermId)
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try
        BindTerms()
    End Sub

    Private Shared Function CreateSimpleItemForm() As CreateSimpleItemForm
        Dim itForm As New CreateSimpleItemForm()
        itForm.ItemCaption = "Term"
        ' Checked for a unique name among the terms.
        itForm.NameValidator.Mode = FieldNameValidatorMode.DropDownValue
        itForm.NameValidator.Init(ObjectTypeID.TermId)
        Return itForm
    End Function

    Public Overrides Sub AddNew()
        Using itForm As CreateSimpleItemForm = CreateSimpleItemForm()
            itForm.Text = "New Term"
            If itForm.ShowDialog() <> DialogResult.OK Then
                Exit Sub
            End If
            Dim newTerm As BusinessLayer.Term = BusinessLayer.Term.NewTerm()
            newTerm.Term = itForm.ItemName
            newTerm.Save()
            BindTerms()
        End Using
    End Sub

    Public Overrides Sub Edit(ByVal obj As Object)
        Using itForm As CreateSimpleItemForm = CreateSimpleItemForm()
            itForm.Text = "Edit Term"
            Dim editTerm As BusinessLayer.Term = BusinessLayer.Term.GetTerm(CType(obj, BusinessLayer.Term).TermId)
            itForm.ItemName = editTerm.Term
            itForm.NameValidator.ValueId = editTerm.Id
            If itForm.ShowDialog() <> DialogResult.OK Then
                Exit Sub
            End If
            editTerm.Term = itForm.ItemName
            editTerm.Save()
            BindTerms()
        End Using
    End Sub

    ''' <summary>
    ''' Terms that still exist get their old text back, terms added since opening are deleted, and
    ''' terms deleted since opening are added again.
    ''' </summary>
    Public Overrides Sub Cancel()
        Dim termsCurrent As BusinessLayer.Terms = BusinessLayer.Terms.GetTerms()
        For Each itemCurrent As BusinessLayer.Term In termsCurrent
            If _oldTerms.Contains(itemCurrent.TermId) Then
                Dim itemToEdit As BusinessLayer.Term = BusinessLayer.Term.GetTerm(itemCurrent.TermId)
                itemToEdit.Term = _oldTerms.GetItem(itemCurrent.TermId).Term
                itemToEdit.Save()
            Else
                BusinessLayer.Term.DeleteTerm(itemCurrent.TermId)
            End If
        Next
        For Each itemOld As BusinessLayer.Term In _oldTerms
            If Not termsCurrent.Contains(itemOld.TermId) Then
                Dim newTerm As BusinessLayer.Term = BusinessLayer.Term.NewTerm()
                newTerm.Term = itemOld.Term
                newTerm.Save()
            End If
        Next
    End Sub

End Class
