Option Explicit On
Option Strict On

Imports Microsoft.Win32

''' <summary>
''' Registry-based Implementation of IUserPreferences.
''' </summary>
''' <remarks>
''' This class is set as the default service for IUserPreferences but applications
''' can override it.
''' </remarks>
<DefaultService(GetType(IUserPreferences))> _
Public Class RegistryUserPreferences : Implements IUserPreferences

    ''' <summary>
    ''' The path is Software\WellaBex\CurrentUser\&lt;user id as 32 hex digits&gt;\&lt;chapter&gt;
    ''' under HKCU. A read-only open of a missing key returns Nothing, and a writable one creates
    ''' it.
    ''' </summary>
    Private Function GetRegistryKey(ByVal userId As Guid, ByVal chapterId As String, ByVal writable As Boolean) As RegistryKey
        Dim s As String = "Software\WellaBex\CurrentUser\" & userId.ToString("n") & "\" & chapterId
        Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(s, writable)
        If regKey Is Nothing Then
            If writable Then regKey = Registry.CurrentUser.CreateSubKey(s)
        End If
        Return regKey
    End Function

    Public Function GetUserPreference(ByVal userId As System.Guid, ByVal chapterId As String, ByVal optionId As String) As String Implements WellaBex.BusinessLayer.IUserPreferences.GetUserPreference
        Using regKey As RegistryKey = GetRegistryKey(userId, chapterId, False)
            If Not regKey Is Nothing Then
                ' A missing value, or one not stored as a string, returns Nothing.
                Return TryCast(regKey.GetValue(optionId), String)
            End If
        End Using
        Return Nothing
    End Function

    Public Sub SetUserPreference(ByVal userId As System.Guid, ByVal chapterId As String, ByVal optionId As String, ByVal value As String) Implements WellaBex.BusinessLayer.IUserPreferences.SetUserPreference
        Using regKey As RegistryKey = GetRegistryKey(userId, chapterId, True)
            ' Nothing removes the value. Deleting a value that does not exist is not an error.
            If value Is Nothing Then
                regKey.DeleteValue(optionId, False)
            Else
                regKey.SetValue(optionId, value)
            End If
        End Using
    End Sub

End Class
