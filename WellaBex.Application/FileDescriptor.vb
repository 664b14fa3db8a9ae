''' <summary>
''' A file the application server offers: its name and the folder (relative to the target folder) it goes into.
''' </summary>
Public Class FileDescriptor
    Public Property FileName As String
    Public Property FolderName As String
End Class
