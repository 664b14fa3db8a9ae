''' <summary>
''' Ids of the UserDefinedFields rows that name the account and contact type fields.
''' </summary>
Public NotInheritable Class FieldGroups
    Private Sub New()
    End Sub

    Public Const AccountTypes_One As Integer = 21
    Public Const AccountTypes_Two As Integer = 22
    Public Const ContactTypes_One As Integer = 41
    Public Const ContactTypes_Two As Integer = 42
End Class
