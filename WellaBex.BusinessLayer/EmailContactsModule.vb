Partial Public Class EmailContactsModule

#Region " Enumerators "

  ''' <summary>
  ''' Enumerates the contact pictures file path in the local PC.
  ''' </summary>
  Public Iterator Function EnumPictureFilePath(items As ContactPictureInfo()) As IEnumerable(Of String)
    ' A Nothing array gives an empty sequence instead of throwing.
    If items IsNot Nothing Then
      For Each item In items
        ' Skips pictures already loaded as bytes and those with no path.
        If item.FileBytes Is Nothing AndAlso Not String.IsNullOrEmpty(item.FilePath) Then
          Yield item.FilePath
        End If
      Next
    End If
  End Function

#End Region

End Class
