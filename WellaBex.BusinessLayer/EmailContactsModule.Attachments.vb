Imports System.IO

Partial Public Class EmailContactsModule

#Region "Commend Attachments"

    ''' <summary>
    ''' Retrieves the list of attachments that reside on the disk as file
    ''' </summary>
    Iterator Function GetFilesInAttachments(ByVal lst As EmailAttachment()) As IEnumerable(Of String)
        ' A null list yields nothing.
        If Not lst Is Nothing Then
            For Each item In lst
                ' Attachments held in memory are skipped. Only attachments stored as a non-empty
                ' file path are listed.
                If Not item.FileBytes Is Nothing Then Continue For
                If Not String.IsNullOrEmpty(item.FilePath) Then Yield item.FilePath
            Next
        End If
    End Function

#End Region
End Class
