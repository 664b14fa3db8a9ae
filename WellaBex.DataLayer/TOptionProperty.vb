''' <summary>
''' Ids of stored options that belong to one table. Each id is derived from the table name, so it
''' is the same on every run and every machine.
''' </summary>
Public NotInheritable Class TOptionProperty

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Id of the option telling whether an import may add new rows to the type table tableName.
    ''' </summary>
    Public Shared Function CanAddActivityTypeId(ByVal tableName As String) As Guid
        If String.IsNullOrEmpty(tableName) Then Throw New ArgumentNullException("tableName")
        Using hash As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
            Return New Guid(hash.ComputeHash(System.Text.Encoding.UTF8.GetBytes("CanAddWhileImport:" & tableName.ToUpperInvariant())))
        End Using
    End Function

End Class
