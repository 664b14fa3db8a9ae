' A user control for note data whose Load handler does nothing.
Imports WellaBex.WinControls.JanusControls
Public Class NoteDataControl
    Inherits SafeUserControl

    Private Sub DataControl_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

End Class
