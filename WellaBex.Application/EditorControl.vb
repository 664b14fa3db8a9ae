''' <summary>
''' Default editor whose Save always succeeds and whose hooks do nothing.
''' </summary>
Public Class EditorControl
    Public Overridable Function Save() As Boolean
        Return True
    End Function

    Public Overridable Sub Cancel()

    End Sub

    Public Overridable Sub OnSelectedPage()

    End Sub
End Class
