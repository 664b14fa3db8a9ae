Imports Janus.Windows.GridEX

''' <summary>
''' "Automatic Formatting" of a grid view: rules that color the rows where a column meets a
''' condition (text color, background, bold). Rules are applied in list order.
''' </summary>
Public Class frmFormatConditions
    Inherits System.Windows.Forms.Form

    Private ReadOnly lbRules As New ListBox()
    Private ReadOnly cmbColumn As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly cmbOperator As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly txtValue As New TextBox()
    Private ReadOnly btnForeColor As New Button With {.Text = "Text color..."}
    Private ReadOnly btnBackColor As New Button With {.Text = "Background..."}
    Private ReadOnly chkBold As New CheckBox With {.Text = "Bold", .AutoSize = True}
    Private ReadOnly chkEnabled As New CheckBox With {.Text = "Enabled", .AutoSize = True}
    Private ReadOnly _rules As New List(Of GridEXFormatCondition)
    Private _table As GridEXTable
    Private _grid As GridEX
    Private _loading As Boolean

    Public Sub New()
        Me.Text = "Automatic Formatting"
        Me.ClientSize = New Size(520, 300)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        lbRules.SetBounds(12, 12, 230, 240)
        Dim btnAdd As New Button With {.Text = "Add", .Bounds = New Rectangle(12, 262, 75, 23)}
        Dim btnDelete As New Button With {.Text = "Delete", .Bounds = New Rectangle(93, 262, 75, 23)}
        cmbColumn.SetBounds(254, 12, 254, 21)
        For Each op As ConditionOperator In [Enum].GetValues(GetType(ConditionOperator))
            cmbOperator.Items.Add(op)
        Next
        cmbOperator.SetBounds(254, 42, 254, 21)
        txtValue.SetBounds(254, 72, 254, 21)
        btnForeColor.SetBounds(254, 104, 110, 23)
        btnBackColor.SetBounds(370, 104, 110, 23)
        chkBold.Location = New Point(254, 138)
        chkEnabled.Location = New Point(330, 138)
        Dim btnOk As New Button With {.Text = "OK", .Bounds = New Rectangle(352, 262, 75, 23), .DialogResult = DialogResult.OK}
        Dim btnCancel As New Button With {.Text = "Cancel", .Bounds = New Rectangle(433, 262, 75, 23), .DialogResult = DialogResult.Cancel}
        AddHandler btnAdd.Click, AddressOf AddRule
        AddHandler btnDelete.Click, AddressOf DeleteRule
        AddHandler lbRules.SelectedIndexChanged, AddressOf ShowRule
        AddHandler cmbColumn.SelectedIndexChanged, AddressOf EditRule
        AddHandler cmbOperator.SelectedIndexChanged, AddressOf EditRule
        AddHandler txtValue.TextChanged, AddressOf EditRule
        AddHandler chkBold.CheckedChanged, AddressOf EditRule
        AddHandler chkEnabled.CheckedChanged, AddressOf EditRule
        AddHandler btnForeColor.Click, Sub() PickColor(True)
        AddHandler btnBackColor.Click, Sub() PickColor(False)
        AddHandler btnOk.Click, AddressOf ApplyRules
        Me.Controls.AddRange(New Control() {lbRules, btnAdd, btnDelete, cmbColumn, cmbOperator, txtValue, btnForeColor, btnBackColor, chkBold, chkEnabled, btnOk, btnCancel})
        Me.AcceptButton = btnOk
        Me.CancelButton = btnCancel
        EnableEditors()
    End Sub

    ''' <summary>Shows the dialog for the view's grid; OK replaces the format rules of its root table.</summary>
    Public Overloads Function ShowDialog(ByVal view As GridEXView, ByVal parent As Form) As DialogResult
        _grid = view.GridEX
        _table = _grid.RootTable
        cmbColumn.Items.AddRange((From c As GridEXColumn In _table.Columns Where c.ShowInFieldChooser).ToArray())
        ' The dialog edits copies, so Cancel leaves the grid's rules as they were.
        For Each rule As GridEXFormatCondition In _table.FormatConditions
            Dim copy As New GridEXFormatCondition(rule.Column, rule.ConditionOperator, rule.Value1) With {
                .Key = rule.Key, .Value2 = rule.Value2, .Enabled = rule.Enabled, .TargetColumn = rule.TargetColumn}
            copy.FormatStyle.ForeColor = rule.FormatStyle.ForeColor
            copy.FormatStyle.BackColor = rule.FormatStyle.BackColor
            copy.FormatStyle.FontBold = rule.FormatStyle.FontBold
            _rules.Add(copy)
        Next
        RefreshList()
        Return MyBase.ShowDialog(parent)
    End Function

    Private ReadOnly Property SelectedRule() As GridEXFormatCondition
        Get
            Return If(lbRules.SelectedIndex >= 0, _rules(lbRules.SelectedIndex), Nothing)
        End Get
    End Property

    Private Shared Function Describe(ByVal rule As GridEXFormatCondition) As String
        Return String.Format("{0} {1} {2}", If(rule.Column Is Nothing, "?", rule.Column.ToString()), rule.ConditionOperator, rule.Value1)
    End Function

    Private Sub RefreshList()
        Dim index As Integer = lbRules.SelectedIndex
        lbRules.Items.Clear()
        For Each rule As GridEXFormatCondition In _rules
            lbRules.Items.Add(Describe(rule))
        Next
        If lbRules.Items.Count > 0 Then lbRules.SelectedIndex = Math.Max(0, Math.Min(index, lbRules.Items.Count - 1))
        EnableEditors()
    End Sub

    Private Sub EnableEditors()
        Dim hasRule As Boolean = lbRules.SelectedIndex >= 0
        For Each c As Control In New Control() {cmbColumn, cmbOperator, txtValue, btnForeColor, btnBackColor, chkBold, chkEnabled}
            c.Enabled = hasRule
        Next
    End Sub

    Private Sub AddRule(ByVal sender As Object, ByVal e As EventArgs)
        Dim column As GridEXColumn = If(cmbColumn.Items.Count > 0, DirectCast(cmbColumn.Items(0), GridEXColumn), Nothing)
        Dim rule As New GridEXFormatCondition(column, ConditionOperator.Equal, "")
        rule.FormatStyle.ForeColor = Color.Red
        _rules.Add(rule)
        RefreshList()
        lbRules.SelectedIndex = _rules.Count - 1
    End Sub

    Private Sub DeleteRule(ByVal sender As Object, ByVal e As EventArgs)
        If lbRules.SelectedIndex < 0 Then Return
        _rules.RemoveAt(lbRules.SelectedIndex)
        RefreshList()
    End Sub

    Private Sub ShowRule(ByVal sender As Object, ByVal e As EventArgs)
        Dim rule As GridEXFormatCondition = SelectedRule
        EnableEditors()
        If rule Is Nothing Then Return
        _loading = True
        cmbColumn.SelectedItem = rule.Column
        cmbOperator.SelectedItem = rule.ConditionOperator
        txtValue.Text = If(rule.Value1 Is Nothing, "", rule.Value1.ToString())
        chkBold.Checked = rule.FormatStyle.FontBold = Janus.Windows.GridEX.TriState.True
        chkEnabled.Checked = rule.Enabled
        btnForeColor.ForeColor = rule.FormatStyle.ForeColor
        btnBackColor.BackColor = If(rule.FormatStyle.BackColor.IsEmpty, SystemColors.Control, rule.FormatStyle.BackColor)
        _loading = False
    End Sub

    Private Sub EditRule(ByVal sender As Object, ByVal e As EventArgs)
        Dim rule As GridEXFormatCondition = SelectedRule
        If _loading OrElse rule Is Nothing Then Return
        rule.Column = TryCast(cmbColumn.SelectedItem, GridEXColumn)
        If cmbOperator.SelectedItem IsNot Nothing Then rule.ConditionOperator = DirectCast(cmbOperator.SelectedItem, ConditionOperator)
        rule.Value1 = txtValue.Text
        rule.FormatStyle.FontBold = If(chkBold.Checked, Janus.Windows.GridEX.TriState.True, Janus.Windows.GridEX.TriState.Empty)
        rule.Enabled = chkEnabled.Checked
        lbRules.Items(lbRules.SelectedIndex) = Describe(rule)
    End Sub

    Private Sub PickColor(ByVal foreground As Boolean)
        Dim rule As GridEXFormatCondition = SelectedRule
        If rule Is Nothing Then Return
        Using dialog As New ColorDialog()
            dialog.Color = If(foreground, rule.FormatStyle.ForeColor, rule.FormatStyle.BackColor)
            If dialog.ShowDialog(Me) = DialogResult.OK Then
                If foreground Then
                    rule.FormatStyle.ForeColor = dialog.Color
                    btnForeColor.ForeColor = dialog.Color
                Else
                    rule.FormatStyle.BackColor = dialog.Color
                    btnBackColor.BackColor = dialog.Color
                End If
            End If
        End Using
    End Sub

    Private Sub ApplyRules(ByVal sender As Object, ByVal e As EventArgs)
        _table.FormatConditions.Clear()
        _table.FormatConditions.AddRange(_rules.Where(Function(r) r.Column IsNot Nothing))
        _grid.Refresh()
    End Sub

End Class
