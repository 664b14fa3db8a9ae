Imports WellaBex.Services

''' <summary>
''' The program's settings with some values given by the test (as app.config appSettings
''' "chapter.key" would give them); every other setting is read as the program reads it.
''' </summary>
Public NotInheritable Class TestSettings
    Implements ISettingsService

    Private ReadOnly inner As ISettingsService = New DefaultSettingsService()
    Private ReadOnly values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public Sub SetValue(ByVal chapter As String, ByVal key As String, ByVal value As String)
        values(chapter & "." & key) = value
    End Sub

    Public Property FullTrace As Boolean Implements ISettingsService.FullTrace
        Get
            Return inner.FullTrace
        End Get
        Set(value As Boolean)
            inner.FullTrace = value
        End Set
    End Property

    Public Function GetSettingCandidates(chapter As String, key As String) As IEnumerable(Of Object) Implements ISettingsService.GetSettingCandidates
        Dim value As String = Nothing
        If values.TryGetValue(chapter & "." & key, value) Then Return New Object() {value}
        Return inner.GetSettingCandidates(chapter, key)
    End Function

    Public Function GetSettingString(chapter As String, key As String) As String Implements ISettingsService.GetSettingString
        For Each value In GetSettingCandidates(chapter, key)
            Return Convert.ToString(value, Globalization.CultureInfo.InvariantCulture)
        Next
        Return Nothing
    End Function

    Public Function GetSettingBool(chapter As String, key As String) As Boolean? Implements ISettingsService.GetSettingBool
        Dim text As String = GetSettingString(chapter, key)
        Dim b As Boolean
        If text IsNot Nothing AndAlso Boolean.TryParse(text, b) Then Return b
        Return inner.GetSettingBool(chapter, key)
    End Function

    Public Function GetSettingEnum(Of T As Structure)(chapter As String, key As String) As T? Implements ISettingsService.GetSettingEnum
        Return inner.GetSettingEnum(Of T)(chapter, key)
    End Function
End Class
