Imports System.ComponentModel

''' <summary>
''' The display name of a property as grids and property lists show it. The name is looked up in
''' the project's resources by its text; a text without resource entry is shown as it is.
''' </summary>
<AttributeUsage(AttributeTargets.Property Or AttributeTargets.Field Or AttributeTargets.Method)> _
Public Class LocalizedDisplayNameAttribute
	Inherits DisplayNameAttribute

	Public Sub New(ByVal displayName As String)
		MyBase.New(displayName)
	End Sub

	Public Overrides ReadOnly Property DisplayName As String
		Get
			Dim text = MyBase.DisplayName
			If String.IsNullOrEmpty(text) Then Return text
			Dim localized As String = Nothing
			Try
				localized = My.Resources.ResourceManager.GetString(text.Replace(" ", "_"))
			Catch ex As Resources.MissingManifestResourceException
			End Try
			Return If(String.IsNullOrEmpty(localized), text, localized)
		End Get
	End Property
End Class
