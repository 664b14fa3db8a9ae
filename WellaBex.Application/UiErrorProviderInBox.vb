Friend Class UiErrorProviderInBox
    Implements WellaBex.Application.IUiErrorProvider

    Public Property ErrorProvider() As ErrorProvider

    Public Sub New(ByVal provider As ErrorProvider)
        ErrorProvider = provider
    End Sub

    Public Sub Clear() Implements IUiErrorProvider.Clear
        Me.ErrorProvider.Clear()
    End Sub

    Public Sub SetError(ByVal control As System.Windows.Forms.Control, ByVal value As String) Implements IUiErrorProvider.SetError
        ' Negative padding of 16 pixels draws the error icon inside the control's right edge, not
        ' beside it. It is set again on every call.
        Me.ErrorProvider.SetIconPadding(control, -16)
        Me.ErrorProvider.SetError(control, value)
        ' Mono keeps the icon as a sibling control just behind the one it marks (.NET puts it on top), so the
        ' icon drawn inside the edge would stay hidden: bring Mono's icon controls forward. A table would lay
        ' the control's own icon (Mono adds it right after the control) out in a row of its own: it goes over
        ' the table, at the control's edge.
        If control.Parent Is Nothing Then Return
        Dim table As TableLayoutPanel = TryCast(control.Parent, TableLayoutPanel)
        For Each icon As Control In control.Parent.Controls.Cast(Of Control)().Where(Function(c) c.GetType().DeclaringType Is GetType(ErrorProvider)).ToList()
            If table IsNot Nothing AndAlso table.Parent IsNot Nothing AndAlso table.Controls.GetChildIndex(icon) = table.Controls.GetChildIndex(control) + 1 Then
                icon.Parent = table.Parent
                Dim place As EventHandler = Sub() icon.Location = New Point(table.Left + control.Right + Me.ErrorProvider.GetIconPadding(control), table.Top + control.Top + (control.Height - icon.Height) \ 2)
                place(Nothing, EventArgs.Empty)
                AddHandler control.SizeChanged, place
                AddHandler control.LocationChanged, place
            End If
            icon.BringToFront()
        Next
    End Sub

End Class
