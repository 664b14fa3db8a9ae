Imports Janus.Windows.GridEX

''' <summary>
''' "Filter" of a grid view: up to three conditions (column, comparison, value), all of which a row
''' must meet. OK with no condition removes the filter.
''' </summary>
Public Class frmFilter
    Inherits System.Windows.Forms.Form

    Private Const Rows As Integer = 3
    Private Const NoneText As String = "(none)"
    Private ReadOnly cmbColumns(Rows - 1) As ComboBox
    Private ReadOnly cmbOperators(Rows - 1) As ComboBox
    Private ReadOnly txtValues(Rows - 1) As TextBox
    Private _table As GridEXTable

    Private Shared ReadOnly Operators As ConditionOperator() = {
        ConditionOperator.Contains, ConditionOperator.Equal, ConditionOperator.NotEqual, ConditionOperator.BeginsWith,
        ConditionOperator.EndsWith, ConditionOperator.NotContains, ConditionOperator.GreaterThan,
        ConditionOperator.GreaterThanOrEqualTo, ConditionOperator.LessThan, ConditionOperator.LessThanOrEqualTo,
        ConditionOperator.IsEmpty, ConditionOperator.NotIsEmpty}

    Public Sub New()
        Me.Text = "Filter"
        Me.ClientSize = New Size(520, 60 + Rows * 30)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        For i As Integer = 0 To Rows - 1
            Dim top As Integer = 12 + i * 30
            cmbColumns(i) = New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Bounds = New Rectangle(12, top, 180, 21)}
            cmbOperators(i) = New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Bounds = New Rectangle(198, top, 140, 21)}
            For Each op As ConditionOperator In Operators
                cmbOperators(i).Items.Add(op)
            Next
            cmbOperators(i).SelectedIndex = 0
            txtValues(i) = New TextBox With {.Bounds = New Rectangle(344, top, 164, 21)}
            Me.Controls.AddRange(New Control() {cmbColumns(i), cmbOperators(i), txtValues(i)})
        Next
        Dim btnClear As New Button With {.Text = "Clear All", .Bounds = New Rectangle(12, Me.ClientSize.Height - 35, 75, 23)}
        AddHandler btnClear.Click, Sub()
                                       For i As Integer = 0 To Rows - 1
                                           cmbColumns(i).SelectedIndex = 0
                                           txtValues(i).Text = ""
                                       Next
                                   End Sub
        Dim btnOk As New Button With {.Text = "OK", .Bounds = New Rectangle(352, Me.ClientSize.Height - 35, 75, 23), .DialogResult = DialogResult.OK}
        Dim btnCancel As New Button With {.Text = "Cancel", .Bounds = New Rectangle(433, Me.ClientSize.Height - 35, 75, 23), .DialogResult = DialogResult.Cancel}
        AddHandler btnOk.Click, AddressOf ApplyFilter
        Me.Controls.AddRange(New Control() {btnClear, btnOk, btnCancel})
        Me.AcceptButton = btnOk
        Me.CancelButton = btnCancel
    End Sub

    ''' <summary>Shows the dialog for the view's grid; OK replaces the filter of its root table.</summary>
    Public Overloads Function ShowDialog(ByVal view As GridEXView, ByVal parent As Form) As DialogResult
        _table = view.GridEX.RootTable
        Dim columns = (From c As GridEXColumn In _table.Columns Where c.ShowInFieldChooser).ToArray()
        For i As Integer = 0 To Rows - 1
            cmbColumns(i).Items.Add(NoneText)
            cmbColumns(i).Items.AddRange(columns)
            cmbColumns(i).SelectedIndex = 0
        Next
        ' The current simple conditions are shown; a filter built elsewhere that this dialog
        ' cannot show is replaced only when OK is pressed.
        Dim current As GridEXFilterCondition = _table.FilterCondition
        If current IsNot Nothing Then
            Dim parts As List(Of GridEXFilterCondition) = If(current.Column IsNot Nothing,
                New List(Of GridEXFilterCondition) From {current}, current.Conditions.ToList())
            For i As Integer = 0 To Math.Min(Rows, parts.Count) - 1
                If parts(i).Column Is Nothing Then Continue For
                cmbColumns(i).SelectedItem = parts(i).Column
                cmbOperators(i).SelectedItem = parts(i).ConditionOperator
                txtValues(i).Text = If(parts(i).Value1 Is Nothing, "", parts(i).Value1.ToString())
            Next
        End If
        Return MyBase.ShowDialog(parent)
    End Function

    Private Sub ApplyFilter(ByVal sender As Object, ByVal e As EventArgs)
        Dim conditions As New List(Of GridEXFilterCondition)
        For i As Integer = 0 To Rows - 1
            Dim column As GridEXColumn = TryCast(cmbColumns(i).SelectedItem, GridEXColumn)
            If column Is Nothing Then Continue For
            conditions.Add(New GridEXFilterCondition(column, DirectCast(cmbOperators(i).SelectedItem, ConditionOperator), txtValues(i).Text))
        Next
        If conditions.Count = 0 Then
            _table.FilterCondition = Nothing
        ElseIf conditions.Count = 1 Then
            _table.FilterCondition = conditions(0)
        Else
            Dim all As New GridEXFilterCondition()
            For Each c As GridEXFilterCondition In conditions
                all.AddCondition(LogicalOperator.And, c)
            Next
            _table.FilterCondition = all
        End If
    End Sub

End Class
