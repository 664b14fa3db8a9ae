' Holds report folder settings read from an XML file with XmlSerializer. Read returns the
' deserialized value, or a default with NoCopyDefault False when the file is missing or cannot be
' read, logging the error with the path.
Imports System.IO
Imports System.Xml.Serialization
Imports GCF

Public Structure ReportFolderInfo

    Public Property NoCopyDefault As Boolean

    Public Shared Function Read(ByVal filePath As String) As ReportFolderInfo
        Dim result As ReportFolderInfo = Nothing
        If File.Exists(filePath) Then
            Dim serializer As New XmlSerializer(GetType(ReportFolderInfo))
            Try
                Using stream As FileStream = File.Open(filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                    Return CType(serializer.Deserialize(stream), ReportFolderInfo)
                End Using
            Catch ex As Exception
                LogService.Log(ex, filePath)
            End Try
        End If
        Return result
    End Function
End Structure
