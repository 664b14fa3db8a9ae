Imports System.IO

Partial Public Class WellaBexApp

    ''' <summary>
    ''' Brings the user's report templates up to date (Refresh reports, and after a database was
    ''' recreated): every file of the Reports folder shipped beside the program is copied into the
    ''' user's Reports folder, replacing an older copy there; the user's own reports stay. Without a
    ''' shipped Reports folder nothing changes.
    ''' </summary>
    Public Shared Sub RunActualizeReports()
        Dim shipped As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Reports")
        If Not Directory.Exists(shipped) Then
            GCF.LogService.LogInformation("No reports shipped in {0}", shipped)
            Return
        End If
        Dim target As String = GetTemplatesFolder("Reports", False)
        Dim count As Integer = 0
        For Each file As String In Directory.GetFiles(shipped, "*", SearchOption.AllDirectories)
            Dim targetFile As String = Path.Combine(target, file.Substring(shipped.Length).TrimStart(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar))
            Try
                Directory.CreateDirectory(Path.GetDirectoryName(targetFile))
                IO.File.Copy(file, targetFile, True)
                count += 1
            Catch ex As Exception
                GCF.LogService.Log(ex, "Unable to refresh report {0}", targetFile)
            End Try
        Next
        GCF.LogService.LogInformation("{0} reports refreshed in {1}", count, target)
    End Sub

End Class
