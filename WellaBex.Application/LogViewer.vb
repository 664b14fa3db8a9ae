Public Class LogViewer
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Replaces all text in the box, one array element per line.
    ''' </summary>
    Public Sub Init(ByVal lines() As String)
        TextBox1.Lines = lines
    End Sub
End Class
