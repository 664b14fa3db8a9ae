''' <summary>
''' The application server as the client fetches files from it.
''' </summary>
Public Interface IAppServerProxy
    ''' <summary>
    ''' The content of the file described by descriptor, under key; Nothing or empty when the server has none.
    ''' </summary>
    Function GetFileContent(ByVal key As String, ByVal descriptor As FileDescriptor) As Byte()
End Interface
