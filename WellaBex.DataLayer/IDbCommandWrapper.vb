''' <summary>
''' A database command as seen from outside the data layer: parameters, then one statement.
''' </summary>
Public Interface IDbCommandWrapper
    Sub AddParameter(parameterName As String, parameterValue As Date?)
    Sub AddParameter(parameterName As String, parameterValue As Decimal?)
    Sub AddParameter(parameterName As String, parameterValue As String)
    Sub AddParameter(parameterName As String, parameterValue As Guid?)
    Sub AddParameter(parameterName As String, parameterValue As Integer?)
    ''' <summary>
    ''' Runs the statement and returns the number of rows affected.
    ''' </summary>
    Function ExecuteNonQuery(spName As String) As Integer
End Interface
