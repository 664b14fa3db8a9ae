''' <summary>
''' A file another one depends on, described by its manifest (the name it is saved under).
''' </summary>
Public Class DependencyFile
    Public Property Manifest As FileDescriptor
End Class
