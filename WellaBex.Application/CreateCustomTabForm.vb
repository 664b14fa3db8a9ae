' Edits a custom tab's name and its ordered list of columns, shown in lbColumns. The Columns
' setter gives an id to any column without one and binds the list. The add, edit, move and delete
' handlers change _columns in place, then call UpdateColumnBinding to refresh the list and restore
' the selection. Adding and editing open a CreateSimpleItemForm whose validator gets the current
' column names and ids. Tab must be set before Add is used, because adding reads and updates its
' Column2 value.
Imports WellaBex.BusinessLayer
Imports System.ComponentModel

Public Class CreateCustomTabForm

    Sub New()
        InitializeComponent()
    End Sub

    Private _columns As New List(Of Col)
    ''' <summary>
    ''' Gets the columns created for this Tab. 
    ''' </summary>
    Public Property Columns() As List(Of Col)
        Get
            Return _columns
        End Get
        Set(ByVal value As List(Of Col))
            _columns = value

            ' Columns with an empty FieldID get a new Guid, so each entry passed to the validator
            ' as NameWithId, and each ValueId used when editing, has a real id.
            For Each col In _columns
                If col.FieldID = Guid.Empty Then
                    col.FieldID = Guid.NewGuid()
                End If
            Next

            UpdateColumnBinding()
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the tab name. 
    ''' </summary>
    Public Property TabName() As String
        Get
            Return txtName.Text
        End Get
        Set(ByVal value As String)
            txtName.Text = value
        End Set
    End Property

    Private _tab As Object
    ''' <summary>
    ''' Gets or sets the custom tab object for this form. 
    ''' </summary>
    Public Property Tab() As Object
        Get
            Return _tab
        End Get
        Set(ByVal value As Object)
            _tab = value
        End Set
    End Property


    Private Sub btnOk_Click( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles btnOk.Click

        ' Setting DialogResult to None keeps the dialog open after the click, so an invalid tab
        ' name can be corrected.
        If NameValidator.Validate() = False Then
            Me.DialogResult = System.Windows.Forms.DialogResult.None
            Exit Sub
        End If

        GlobalCache.ClearCache()

    End Sub


#Region " List Box Utility functions "

    Private Sub UpdateColumnBinding()
        Dim index As Integer = lbColumns.SelectedIndex
        ' Clamps a selection left past the end, for example after a delete. With 3 columns and
        ' index 3, the index becomes 2. On an empty list it becomes -1 and nothing is reselected.
        ' Errors from setting the index on the old binding are ignored.
        If index >= _columns.Count Then
            Try
                lbColumns.SelectedIndex = _columns.Count - 1
            Catch ex As Exception
            End Try
            index = _columns.Count - 1
        End If
        ' Clearing DataSource first makes the list box reread the list, since _columns is often
        ' the same instance it is already bound to.
        lbColumns.DataSource = Nothing
        lbColumns.DataSource = _columns
        lbColumns.DisplayMember = "Name"
        ' Rebinding resets the selection, so the index chosen above is applied again.
        If index >= 0 Then lbColumns.SelectedIndex = index
    End Sub

    Private Function CreateSimpleItemForm() As CreateSimpleItemForm
        Dim newItem As New CreateSimpleItemForm()
        newItem.ItemCaption = "Column Name"
        newItem.NameValidator.Mode = FieldNameValidatorMode.Custom
        ' Each existing column's name and id are passed to the validator, so a new or edited name
        ' is checked against them.
        newItem.NameValidator.CustomNames = ( _
          From col In _columns _
          Select New NameWithId(col.Name, col.FieldID _
            )).ToArray()
        Return newItem
    End Function

    Private _nameValidator As FieldNameValidator

    Public ReadOnly Property NameValidator() As FieldNameValidator
        Get
            ' The validator is created on first access, then bound to txtName and ErrorProvider1;
            ' btnOk_Click relies on this property.
            If _nameValidator Is Nothing Then
                UIUtils.CreateComponent(Of FieldNameValidator)(components, _nameValidator)
                _nameValidator.Init(txtName)
                _nameValidator.ErrorProvider = ErrorProvider1
            End If
            Return _nameValidator
        End Get
    End Property


    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnAdd.Click

        Using newItem As CreateSimpleItemForm = CreateSimpleItemForm()
            newItem.Text = "New Column"
            If newItem.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                ' Column2 stores the last order used, as a string. If it is "4", the new column
                ' gets order 5 and Column2 becomes "5". A non-numeric value makes Parse throw.
                Dim order As Integer = Integer.Parse(_tab.Column2)

                _columns.Add(New Col(Guid.NewGuid(), order + 1, newItem.txtName.Text))

                _tab.Column2 = (order + 1).ToString()
                UpdateColumnBinding()
            End If
        End Using
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnEdit.Click

        If lbColumns.SelectedItem Is Nothing Then Exit Sub

        Dim col As Col = CType(lbColumns.SelectedItem, Col)
        Using newItem As CreateSimpleItemForm = CreateSimpleItemForm()
            ' The edited column's id matches one of the NameWithId entries built for this dialog.
            newItem.NameValidator.ValueId = col.FieldID
            newItem.Text = "Edit Column"
            newItem.txtName.Text = col.Name
            If newItem.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                col.Name = newItem.txtName.Text
                UpdateColumnBinding()
            End If
        End Using

    End Sub


#Region " Move Up/Down buttons "
    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnUp.Click

        If lbColumns.SelectedItem Is Nothing Then Exit Sub

        Dim col As Col = CType(lbColumns.SelectedItem, Col)

        Dim index As Integer = _columns.IndexOf(col)
        ' Moving item 2 up removes it and reinserts it at 1. The new index is selected before
        ' rebinding so UpdateColumnBinding reapplies it.
        If index > 0 Then

            _columns.Remove(col)
            _columns.Insert(index - 1, col)

            lbColumns.SelectedIndex = index - 1

        End If

        UpdateColumnBinding()
    End Sub

    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnDown.Click

        If lbColumns.SelectedItem Is Nothing Then Exit Sub

        Dim col As Col = CType(lbColumns.SelectedItem, Col)

        Dim index As Integer = _columns.IndexOf(col)
        ' The last item cannot move down. Any other item is reinserted one place later and stays
        ' selected.
        If index < _columns.Count - 1 Then

            _columns.Remove(col)
            _columns.Insert(index + 1, col)

            lbColumns.SelectedIndex = index + 1

        End If
        UpdateColumnBinding()
    End Sub
#End Region

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnDelete.Click

        If lbColumns.SelectedItem Is Nothing Then Exit Sub

        Dim col As Col = CType(lbColumns.SelectedItem, Col)
        ' When the last of several items is deleted, the selection first moves up one. For
        ' example, with 4 columns and index 3, it moves to index 2. Otherwise the same index stays
        ' selected, which after removal shows the following column.
        If (lbColumns.SelectedIndex > 0) And _
            (lbColumns.SelectedIndex = _columns.Count - 1) Then
            lbColumns.SelectedIndex -= 1
        End If
        _columns.Remove(col)
        UpdateColumnBinding()
    End Sub

#End Region

End Class
