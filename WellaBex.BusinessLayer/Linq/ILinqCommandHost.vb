' Hosts LINQ database commands: it cancels them, replaces views, returns an IDisposable for each
' operation, and reconnects.
Imports System.Data

Namespace Linq
Public Interface ILinqCommandHost
	Sub CancelCurrentCommand()
	Sub ReplaceCommandViews(ByVal cmd As IDbCommand)
	Function StartDbOperation(ByVal cmd As IDbCommand) As IDisposable
	Sub ReinitConnection()
End Interface
End Namespace
