' A user control that swallows any exception raised while its binding context changes.
Imports System

Public Class SafeUserControl
    Inherits System.Windows.Forms.UserControl

    Protected Overrides Sub OnBindingContextChanged(ByVal e As EventArgs)
        Try
            MyBase.OnBindingContextChanged(e)
        Catch
        End Try
    End Sub

End Class
