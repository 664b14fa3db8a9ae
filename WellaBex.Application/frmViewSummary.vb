Imports Janus.Windows.GridEX

''' <summary>
''' "Customize Current View" of a grid view: what the view shows, groups by, sorts by and filters
''' on, with a button opening the dialog for each part. Changes apply as each dialog closes.
''' </summary>
Public Class frmViewSummary
    Inherits System.Windows.Forms.Form

    Private ReadOnly lblFields As New Label()
    Private ReadOnly lblGroupBy As New Label()
    Private ReadOnly lblSort As New Label()
    Private ReadOnly lblFilter As New Label()
    Private ReadOnly lblFormat As New Label()
    Private ReadOnly lblConditions As New Label()
    Private _view As GridEXView

    Public Sub New()
        Me.Text = "Customize Current View"
        Me.ClientSize = New Size(480, 250)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        AddRow(0, "Fields...", lblFields, Sub() _view.ShowFieldsDialog())
        AddRow(1, "Group By...", lblGroupBy, Sub() _view.ShowGroupByDialog())
        AddRow(2, "Sort...", lblSort, Sub() _view.ShowSortDialog())
        AddRow(3, "Filter...", lblFilter, Sub() _view.ShowFilterDialog())
        AddRow(4, "Other Settings...", lblFormat, Sub() _view.ShowFormatViewDialog())
        AddRow(5, "Automatic Formatting...", lblConditions, Sub() _view.ShowFormatConditionsDialog())
        Dim btnClose As New Button With {.Text = "Close", .Bounds = New Rectangle(393, 215, 75, 23), .DialogResult = DialogResult.OK}
        Me.Controls.Add(btnClose)
        Me.AcceptButton = btnClose
        Me.CancelButton = btnClose
    End Sub

    Private Sub AddRow(ByVal row As Integer, ByVal caption As String, ByVal description As Label, ByVal action As System.Action)
        Dim top As Integer = 12 + row * 33
        Dim button As New Button With {.Text = caption, .Bounds = New Rectangle(12, top, 140, 25)}
        AddHandler button.Click, Sub()
                                     action()
                                     Describe()
                                 End Sub
        description.AutoEllipsis = True
        description.Bounds = New Rectangle(160, top + 5, 308, 18)
        Me.Controls.Add(button)
        Me.Controls.Add(description)
    End Sub

    ''' <summary>Shows the summary of the view's grid owned by the view's form.</summary>
    Public Sub ShowGridDialog(ByVal view As GridEXView)
        _view = view
        Describe()
        MyBase.ShowDialog(view.ParentForm)
    End Sub

    Private Sub Describe()
        Dim table As GridEXTable = _view.GridEX.RootTable
        Dim columns = table.Columns.Cast(Of GridEXColumn)()
        lblFields.Text = JoinOrNone(From c In columns Where c.Visible Order By If(c.Position < 0, c.Index, c.Position) Select Caption = c.ToString())
        lblGroupBy.Text = JoinOrNone(From g In table.Groups Where g.Column IsNot Nothing Select Caption = g.Column.ToString())
        lblSort.Text = JoinOrNone(From k In table.SortKeys Where k.Column IsNot Nothing
                                  Select k.Column.ToString() & If(k.SortOrder = Janus.Windows.GridEX.SortOrder.Descending, " (descending)", " (ascending)"))
        lblFilter.Text = If(table.FilterCondition Is Nothing, "Off", "On")
        lblFormat.Text = String.Format("Grid lines {0}, alternating colors {1}", _view.GridEX.GridLines, If(_view.GridEX.AlternatingColors, "on", "off"))
        lblConditions.Text = String.Format("{0} rule(s)", table.FormatConditions.Count)
    End Sub

    Private Shared Function JoinOrNone(ByVal items As IEnumerable(Of String)) As String
        Dim text As String = String.Join(", ", items)
        Return If(text.Length = 0, "None", text)
    End Function

End Class
