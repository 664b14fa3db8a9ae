''' <summary>
''' Makes commands on the local database.
''' </summary>
Public Interface IDbCommandFactory
    Inherits IDisposable
    Function CreateCommand(allowWrite As Boolean) As IDbCommandWrapper
    Sub SetTimeout(command As IDbCommandWrapper, timeout As TimeSpan)
End Interface
