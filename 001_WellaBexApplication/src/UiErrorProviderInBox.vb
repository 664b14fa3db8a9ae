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
    End Sub

End Class
