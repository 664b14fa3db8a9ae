' Turns an optional date range into an SQL filter fragment for activities and adds its parameters
' to the given command helper; the caller adds the WHERE keyword.
Imports System.Data.Common
Imports System.Text

Public Structure ActivitiesCriteria
    Public Property DateFrom As Date?
    Public Property DateToExclusive As Date?

    Public Function Execute(oDatabaseHelper As CommandHelper) As String
        Dim where As New StringBuilder()

        ' CompletedDate counts only when it is after the 1970-01-01 sentinel; a null or sentinel
        ' value falls back to StartDate. With neither bound set, an empty string is returned and
        ' no parameters are added.
        If DateFrom IsNot Nothing Then
            oDatabaseHelper.AddParameter("@dfrom", DateFrom.Value)
            where.Append("(CompletedDate>=@dfrom or  ((CompletedDate is null  OR CompletedDate<=@DATE_NULL) and StartDate>=@dfrom))")
        End If
        If Not DateToExclusive Is Nothing Then
            oDatabaseHelper.AddParameter("@dto", DateToExclusive.Value)
            If where.Length > 0 Then where.Append(" AND ")
            where.Append("((CompletedDate>@DATE_NULL And CompletedDate<@dto) or  ((CompletedDate is null OR CompletedDate<=@DATE_NULL)  and StartDate<@dto))")
        End If
        If DateFrom IsNot Nothing OrElse DateToExclusive IsNot Nothing Then
            oDatabaseHelper.AddParameter("@DATE_NULL", New Date(1970, 1, 1))
        End If

        Return where.ToString()
    End Function

End Structure
