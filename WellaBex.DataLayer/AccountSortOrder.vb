''' <summary>
''' Maps AccountField values to sort columns of the Accounts table. Each field's enum name serves
''' both as the column in an Accounts-qualified ORDER BY entry and as the property name found by
''' reflection, so a field's name must match both.
''' </summary>
Public NotInheritable Class AccountSortOrder
	Inherits ObjectSortOrderBase

	Public Overrides ReadOnly Property TableName() As String
		Get
			Return "Accounts"
		End Get
	End Property

	Protected Overrides Sub AppendOrderByField(ByVal sb As System.Text.StringBuilder, ByVal fieldValue As Integer)
		sb.AppendFormat(String.Format("{0}.{1}", TableName, CType(fieldValue, AccountField).ToString()))
	End Sub

	Protected Overrides Function GetProperty(ByVal [type] As System.Type, ByVal fieldValue As Integer) As System.Reflection.PropertyInfo
		Return [type].GetProperty(CType(fieldValue, AccountField).ToString())
	End Function

	Public Overloads Sub Add(ByVal field As AccountField, ByVal sort As FieldSortMode)
		MyBase.Add(field, sort)
	End Sub
End Class
