''' <summary>
''' Serves as the default IDbCommandFactory by forwarding each command creation and timeout change
''' to the shared DatabaseHelper instance; it holds no state of its own, so every instance behaves
''' the same.
''' </summary>
<DefaultService(GetType(IDbCommandFactory))> _
Public NotInheritable Class DatabaseHelperTracker
  Implements IDbCommandFactory

  Public Function CreateCommand(allowWrite As Boolean) As IDbCommandWrapper Implements IDbCommandFactory.CreateCommand
    Return DatabaseHelper.Instance.CreateCommand(allowWrite)
  End Function

  Public Sub SetTimeout(command As IDbCommandWrapper, timeout As TimeSpan) Implements IDbCommandFactory.SetTimeout
    DatabaseHelper.Instance.SetTimeout(command, timeout)
  End Sub

  ''' <summary>
  ''' Releases nothing and leaves the shared DatabaseHelper instance untouched.
  ''' </summary>
  Public Sub Dispose() Implements IDbCommandFactory.Dispose

  End Sub
End Class
