Imports Janus.Windows.GridEX

''' <summary>
''' "Format View" (other settings) of a grid view: font, grid lines, alternating row colors, the
''' group-by box and the totals row.
''' </summary>
Public Class frmFormatView
    Inherits System.Windows.Forms.Form

    Private ReadOnly cmbGridLines As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly chkAlternating As New CheckBox With {.Text = "Alternating row colors", .AutoSize = True}
    Private ReadOnly chkGroupByBox As New CheckBox With {.Text = "Show group by box", .AutoSize = True}
    Private ReadOnly chkTotalRow As New CheckBox With {.Text = "Show totals row", .AutoSize = True}
    Private ReadOnly lblFont As New Label With {.AutoSize = True}
    Private _grid As GridEX
    Private _font As Font

    Public Sub New()
        Me.Text = "Format View"
        Me.ClientSize = New Size(340, 200)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Dim btnFont As New Button With {.Text = "Font...", .Bounds = New Rectangle(12, 12, 75, 23)}
        lblFont.Location = New Point(95, 17)
        Dim lblGridLines As New Label With {.Text = "Grid lines:", .Location = New Point(12, 50), .AutoSize = True}
        cmbGridLines.Bounds = New Rectangle(95, 46, 120, 21)
        For Each value As GridLines In [Enum].GetValues(GetType(GridLines))
            cmbGridLines.Items.Add(value)
        Next
        chkAlternating.Location = New Point(12, 80)
        chkGroupByBox.Location = New Point(12, 104)
        chkTotalRow.Location = New Point(12, 128)
        AddHandler btnFont.Click, AddressOf ChooseFont
        Dim btnOk As New Button With {.Text = "OK", .Bounds = New Rectangle(172, 165, 75, 23), .DialogResult = DialogResult.OK}
        Dim btnCancel As New Button With {.Text = "Cancel", .Bounds = New Rectangle(253, 165, 75, 23), .DialogResult = DialogResult.Cancel}
        AddHandler btnOk.Click, AddressOf ApplyFormat
        Me.Controls.AddRange(New Control() {btnFont, lblFont, lblGridLines, cmbGridLines, chkAlternating, chkGroupByBox, chkTotalRow, btnOk, btnCancel})
        Me.AcceptButton = btnOk
        Me.CancelButton = btnCancel
    End Sub

    ''' <summary>Shows the dialog for the view's grid; OK applies the settings to it.</summary>
    Public Overloads Function ShowDialog(ByVal view As GridEXView, ByVal parent As Form) As DialogResult
        _grid = view.GridEX
        _font = _grid.Font
        ShowFontName()
        cmbGridLines.SelectedItem = _grid.GridLines
        chkAlternating.Checked = _grid.AlternatingColors
        chkGroupByBox.Checked = _grid.GroupByBoxVisible
        chkTotalRow.Checked = _grid.TotalRow = Janus.Windows.GridEX.InheritableBoolean.True
        Return MyBase.ShowDialog(parent)
    End Function

    Private Sub ShowFontName()
        lblFont.Text = If(_font Is Nothing, "", String.Format("{0}, {1:0.#} pt", _font.Name, _font.SizeInPoints))
    End Sub

    Private Sub ChooseFont(ByVal sender As Object, ByVal e As EventArgs)
        Using dialog As New FontDialog()
            dialog.Font = _font
            If dialog.ShowDialog(Me) = DialogResult.OK Then
                _font = dialog.Font
                ShowFontName()
            End If
        End Using
    End Sub

    Private Sub ApplyFormat(ByVal sender As Object, ByVal e As EventArgs)
        If _font IsNot Nothing Then _grid.Font = _font
        If cmbGridLines.SelectedItem IsNot Nothing Then _grid.GridLines = DirectCast(cmbGridLines.SelectedItem, GridLines)
        _grid.AlternatingColors = chkAlternating.Checked
        _grid.GroupByBoxVisible = chkGroupByBox.Checked
        _grid.TotalRow = If(chkTotalRow.Checked, Janus.Windows.GridEX.InheritableBoolean.True, Janus.Windows.GridEX.InheritableBoolean.False)
    End Sub

End Class
