Imports System.IO

Namespace Global.WellaBex.FileSystem

    ''' <summary>
    ''' Scratch folders for files the program hands to other programs (e.g. an e-mail saved for
    ''' Outlook): each call gives a new, empty folder under %TEMP%\WellaBex.
    ''' </summary>
    Public NotInheritable Class TempFolderHelper

        Private Sub New()
        End Sub

        ''' <summary>Creates a new empty folder and returns its full path.</summary>
        Public Shared Function CreatePath() As String
            Dim root As String = Path.Combine(Path.GetTempPath(), "WellaBex")
            Dim folder As String
            Do
                folder = Path.Combine(root, Guid.NewGuid().ToString("N"))
            Loop While Directory.Exists(folder)
            Directory.CreateDirectory(folder)
            Return folder
        End Function

    End Class

End Namespace
