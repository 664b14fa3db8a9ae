Namespace Global.WellaBex.CommonData.Formatters

    ''' <summary>
    ''' Text helpers for names entered by users.
    ''' </summary>
    Public NotInheritable Class BusinessBase

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Collapses every run of spaces into one space, so "A  B" and "A B" compare equal. Nothing
        ''' stays Nothing.
        ''' </summary>
        Public Shared Function RemoveMultipleSpaces(ByVal text As String) As String
            If text Is Nothing Then Return Nothing
            Return System.Text.RegularExpressions.Regex.Replace(text, " {2,}", " ")
        End Function

    End Class

End Namespace
