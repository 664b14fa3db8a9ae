''' <summary>
''' A contact's picture: a file on disk (FilePath) or its bytes in memory (FileBytes).
''' </summary>
Public Class ContactPictureInfo
	Public Property FilePath As String
	Public Property FileBytes As Byte()
End Class
