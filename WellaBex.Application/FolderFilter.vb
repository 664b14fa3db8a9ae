''' <summary>
''' Tests an object against an optional text filter, then against include and exclude lists of
''' folder IDs taken from its tracking object.
''' </summary>
<Serializable>
Public Class FolderFilter
    Public ExcludeFolders As Guid()
    Public IncludeFolders As Guid()
    Public TextFilter As String

    Public Function Evaluate(obj As Object) As Boolean
        ' Objects that aren't text-filterable skip the text check.
        If Not String.IsNullOrEmpty(TextFilter) AndAlso TypeOf obj Is ITextFilterable AndAlso
            Not DirectCast(obj, ITextFilterable).ContainsText(TextFilter) Then
            Return False
        End If
        ' With no folder lists, non-trackable objects still pass.
        If IncludeFolders Is Nothing And ExcludeFolders Is Nothing Then
            Return True
        End If
        Dim FolderID As Guid
        If TypeOf obj Is ITrackable Then
            FolderID = DirectCast(obj, ITrackable).LoadTrackingObject().FolderId
        Else
            Return False
        End If
        If IncludeFolders IsNot Nothing AndAlso Not IncludeFolders.Contains(FolderID) Then
            Return False
        End If
        If ExcludeFolders Is Nothing Then
            Return True
        End If
        ' A folder in both lists is rejected.
        Return Not ExcludeFolders.Contains(FolderID)
    End Function
End Class
