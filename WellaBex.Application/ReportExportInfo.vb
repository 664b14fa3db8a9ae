''' <summary>
''' Structure used to provide the additional information related for exported fields
''' </summary>
Public Structure ReportExportInfo
    ''' <summary>
    ''' List of advanced fields needed for the report
    ''' </summary>
    Public Property AdvancedFields As String()

    ''' <summary>
    ''' Check if a field is inside the list of advanced fields
    ''' </summary>
    Public Function ContainsField(fieldName As String) As Boolean
        ' A default instance has no AdvancedFields, so it matches no field.
        If AdvancedFields IsNot Nothing Then
            For Each f In AdvancedFields
                ' Names match regardless of case.
                If String.Equals(fieldName, f, StringComparison.OrdinalIgnoreCase) Then
                    Return True
                End If
            Next

        End If
        Return False
    End Function

End Structure
