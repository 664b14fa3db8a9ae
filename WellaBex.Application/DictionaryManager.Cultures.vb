' Lists the cultures that have a dictionary archive in the dictionary folder. Builds the chain of
' dictionary names to look up for a culture, from most specific to most general, or the default
' dictionary name when no culture is given.
Imports System.IO
Imports System.Globalization
Imports System.Windows.Forms
Imports WellaBex.BusinessLayer
Imports WellaBex.Windows.Desktop.ObjectFactories

Partial Public Class DictionaryManager


    Public Iterator Function GetEnumerator() As IEnumerable(Of System.Globalization.CultureInfo)
        For Each file As FileInfo In _dirInfo.GetFiles("*.zip")
            Dim cultureName As String = Path.GetFileNameWithoutExtension(file.Name)
            Dim cultureInfo As CultureInfo
            ' The default archive is skipped, and file names that are not valid cultures are
            ' dropped instead of ending the enumeration.
            If Not String.Equals(cultureName, DictionaryManager.DefaultDictionaryName, StringComparison.OrdinalIgnoreCase) Then
                Try
                    cultureInfo = CultureInfo.GetCultureInfo(cultureName)
                Catch ex As Exception
                    cultureInfo = Nothing
                End Try
                If Not cultureInfo Is Nothing Then
                    Yield (cultureInfo)
                End If
            End If
        Next
    End Function


    Private Iterator Function GetDictionaryList(ByVal culture As CultureInfo) As IEnumerable(Of String)
        If Not culture Is Nothing Then
            Dim arr As String() = culture.Name.Split("-"c)
            Dim list As New List(Of String)
            ' For "de-CH" this yields "de-CH" then "de".
            For i As Integer = arr.Length To 1 Step -1
                Yield String.Join("-", arr, 0, i)
            Next
        Else
            Yield DictionaryManager.DefaultDictionaryName
        End If
    End Function

End Class
