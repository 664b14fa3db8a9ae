''' <summary>
''' An attachment of an e-mail: a file on disk (FilePath) or its bytes in memory (FileBytes).
''' </summary>
Public Class EmailAttachment
	Public Property FilePath As String
	Public Property FileBytes As Byte()
End Class
