Imports Janus.Windows.GridEX

''' <summary>
''' "Show Fields" of a grid view: which columns the view shows and in what order. The left list
''' holds the hidden columns, the right one the shown columns in display order.
''' </summary>
Public Class frmShowFields
    Inherits System.Windows.Forms.Form

    Private ReadOnly lbAvailable As New System.Windows.Forms.ListBox()
    Private ReadOnly lbShown As New System.Windows.Forms.ListBox()
    Private _table As GridEXTable

    Public Sub New()
        Me.Text = "Show Fields"
        Me.ClientSize = New Size(520, 330)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Dim lblAvailable As New Label With {.Text = "Available fields:", .Location = New Point(12, 9), .AutoSize = True}
        Dim lblShown As New Label With {.Text = "Show these fields in this order:", .Location = New Point(280, 9), .AutoSize = True}
        lbAvailable.SetBounds(12, 27, 170, 250)
        lbShown.SetBounds(280, 27, 170, 250)
        lbAvailable.Sorted = True
        Dim btnAdd As New Button With {.Text = "Add ->", .Bounds = New Rectangle(190, 80, 82, 23)}
        Dim btnRemove As New Button With {.Text = "<- Remove", .Bounds = New Rectangle(190, 110, 82, 23)}
        Dim btnUp As New Button With {.Text = "Move Up", .Bounds = New Rectangle(456, 80, 56, 23)}
        Dim btnDown As New Button With {.Text = "Down", .Bounds = New Rectangle(456, 110, 56, 23)}
        Dim btnOk As New Button With {.Text = "OK", .Bounds = New Rectangle(352, 295, 75, 23), .DialogResult = DialogResult.OK}
        Dim btnCancel As New Button With {.Text = "Cancel", .Bounds = New Rectangle(433, 295, 75, 23), .DialogResult = DialogResult.Cancel}
        AddHandler btnAdd.Click, Sub() MoveItem(lbAvailable, lbShown)
        AddHandler lbAvailable.DoubleClick, Sub() MoveItem(lbAvailable, lbShown)
        AddHandler btnRemove.Click, Sub() MoveItem(lbShown, lbAvailable)
        AddHandler lbShown.DoubleClick, Sub() MoveItem(lbShown, lbAvailable)
        AddHandler btnUp.Click, Sub() Shift(-1)
        AddHandler btnDown.Click, Sub() Shift(1)
        AddHandler btnOk.Click, AddressOf ApplyFields
        Me.Controls.AddRange(New Control() {lblAvailable, lblShown, lbAvailable, lbShown, btnAdd, btnRemove, btnUp, btnDown, btnOk, btnCancel})
        Me.AcceptButton = btnOk
        Me.CancelButton = btnCancel
    End Sub

    ''' <summary>Shows the dialog for the view's grid; OK applies the choice to its root table.</summary>
    Public Overloads Function ShowDialog(ByVal view As GridEXView, ByVal parent As Form) As DialogResult
        _table = view.GridEX.RootTable
        Dim columns = (From c As GridEXColumn In _table.Columns Where c.ShowInFieldChooser).ToList()
        For Each c As GridEXColumn In columns.Where(Function(x) x.Visible).OrderBy(Function(x) If(x.Position < 0, x.Index, x.Position))
            lbShown.Items.Add(c)
        Next
        For Each c As GridEXColumn In columns.Where(Function(x) Not x.Visible)
            lbAvailable.Items.Add(c)
        Next
        Return MyBase.ShowDialog(parent)
    End Function

    Private Shared Sub MoveItem(ByVal source As ListBox, ByVal target As ListBox)
        Dim item As Object = source.SelectedItem
        If item Is Nothing Then Return
        source.Items.Remove(item)
        target.SelectedIndex = target.Items.Add(item)
    End Sub

    Private Sub Shift(ByVal delta As Integer)
        Dim i As Integer = lbShown.SelectedIndex
        Dim j As Integer = i + delta
        If i < 0 OrElse j < 0 OrElse j >= lbShown.Items.Count Then Return
        Dim item As Object = lbShown.Items(i)
        lbShown.Items.RemoveAt(i)
        lbShown.Items.Insert(j, item)
        lbShown.SelectedIndex = j
    End Sub

    Private Sub ApplyFields(ByVal sender As Object, ByVal e As EventArgs)
        For i As Integer = 0 To lbShown.Items.Count - 1
            Dim c As GridEXColumn = DirectCast(lbShown.Items(i), GridEXColumn)
            c.Visible = True
            c.Position = i
        Next
        For Each c As GridEXColumn In lbAvailable.Items
            c.Visible = False
        Next
    End Sub

End Class
