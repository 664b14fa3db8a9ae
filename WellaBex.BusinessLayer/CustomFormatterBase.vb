''' <summary>
''' A format provider that formats values itself: String.Format and ToString calls given this
''' provider go to Format.
''' </summary>
Public MustInherit Class CustomFormatterBase
	Implements IFormatProvider, ICustomFormatter

	Public MustOverride Function Format(ByVal format1 As String, ByVal arg As Object, ByVal formatProvider As IFormatProvider) As String Implements ICustomFormatter.Format

	Public Function GetFormat(ByVal formatType As Type) As Object Implements IFormatProvider.GetFormat
		If formatType Is GetType(ICustomFormatter) Then Return Me
		Return Nothing
	End Function
End Class
