''' <summary>
''' Shows the id of a business object (a Guid, or its text) as the object's text, looked up in the
''' list given. Other values, and ids not in the list, are shown as usual.
''' </summary>
Public Class BusinessObjectFormatter
	Inherits CustomFormatterBase

	Private ReadOnly _items As New Dictionary(Of Guid, Object)

	Public Sub New(ByVal items As IEnumerable(Of IHasId))
		If items IsNot Nothing Then
			For Each item In items
				If item IsNot Nothing AndAlso Not _items.ContainsKey(item.Id) Then _items.Add(item.Id, item)
			Next
		End If
	End Sub

	Public Overrides Function Format(ByVal format1 As String, ByVal arg As Object, ByVal formatProvider As IFormatProvider) As String
		If arg Is Nothing Then Return String.Empty
		Dim id As Guid
		If TypeOf arg Is Guid Then
			id = DirectCast(arg, Guid)
		ElseIf Not (TypeOf arg Is String AndAlso Guid.TryParse(DirectCast(arg, String), id)) Then
			id = Guid.Empty
		End If
		Dim item As Object = Nothing
		If id <> Guid.Empty AndAlso _items.TryGetValue(id, item) Then Return Convert.ToString(item, formatProvider)
		Dim formattable = TryCast(arg, IFormattable)
		If formattable IsNot Nothing Then Return formattable.ToString(format1, Globalization.CultureInfo.CurrentCulture)
		Return Convert.ToString(arg, Globalization.CultureInfo.CurrentCulture)
	End Function
End Class
