' Sorts objects by a list of reflected properties and builds SQL ORDER BY text for contacts.
' GenericSortOrder holds two parallel arrays, lProps and lSort, that are matched by index. The
' base class's CreateComparer fills those arrays. ContactSortOrder maps each ContactField value to
' a property of the same name for sorting in memory, and to a column for SQL.
Imports System.Reflection
Imports WellaBex.CommonData

Public NotInheritable Class GenericSortOrder
    Implements IComparer
    Public Property lSort() As FieldSortMode()
    Public Property lProps() As PropertyInfo()


    ''' <summary>
    ''' Keys are tried in array order, and the first non-zero result decides. A null value sorts
    ''' before any value, and Descending flips the sign. Example with keys LastName ascending, then
    ''' Age descending: x=("Smith",30) and y=("Smith",40) tie on LastName. Age then gives a negative
    ''' result, which is negated to a positive one, so x sorts after y.
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim objX As Object
        Dim objY As Object
        Dim result As Integer
        For i As Integer = 0 To lProps.Count - 1
            Dim pi As PropertyInfo = lProps(i)
            objX = pi.GetValue(x, Nothing)
            objY = pi.GetValue(y, Nothing)
            If objX Is Nothing Then
                If objY Is Nothing Then
                    result = 0
                Else
                    result = -1
                End If
            Else
                If objY Is Nothing Then
                    result = 1
                Else
                    ' A property value that does not implement IComparable throws
                    ' InvalidCastException here.
                    result = DirectCast(objX, IComparable).CompareTo(objY)
                End If
            End If
            If result <> 0 Then
                If lSort(i) = FieldSortMode.Descending Then
                    Return -result
                Else
                    Return result
                End If
            End If
        Next
        Return 0
    End Function

End Class

<Serializable()>
Public NotInheritable Class ContactSortOrder
    Inherits ObjectSortOrderBase
#Region "base class members"

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return "Contacts"
        End Get
    End Property

    Public Sub Add(ByVal field As ContactField, ByVal sort As FieldSortMode)
        MyBase.Add(field, sort)
    End Sub

    Protected Overrides Function GetProperty(ByVal type As Type, ByVal fieldValue As Integer) As PropertyInfo
        ' The enum value's name is used as the property name, so ContactField.LastName looks up a
        ' property called LastName.
        Return type.GetProperty(CType(fieldValue, ContactField).ToString)
    End Function

    Protected Overrides Sub AppendOrderByField(ByVal sb As Text.StringBuilder, ByVal fieldValue As Integer)
        Dim field As ContactField
        field = CType(fieldValue, ContactField)
        Select Case field
            ' This writes two columns. ToSQL appends ASC/DESC only after LastName, so the
            ' field's direction is written after FirstName here.
            Case ContactField.ContactName
                ' Add skips repeated fields, so IndexOf finds the single position of this field.
                ' With Descending the output is "Contacts.FirstName DESC,Contacts.LastName DESC".
                sb.AppendFormat("{0}.FirstName{1},{0}.LastName", TableName, If(lSort(lFields.IndexOf(fieldValue)) = FieldSortMode.Descending, " DESC", " ASC"))
            Case ContactField.AccountName
                ' Written without the Contacts prefix, so the surrounding query must include the
                ' Accounts table.
                sb.Append("Accounts.Name")
            Case Else
                ' The enum formats as its name, so ContactField.LastName writes Contacts.LastName.
                sb.AppendFormat("{0}.{1}", TableName, field)
        End Select
    End Sub

#End Region

End Class
