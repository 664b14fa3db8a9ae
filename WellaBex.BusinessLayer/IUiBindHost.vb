' Registers bindable UI objects and reports whether a solid object is being edited; it is
' disposable.
Imports System

Public Interface IUiBindHost
	Inherits IDisposable
	Sub Register(ByVal obj As IUiBindObject)
	ReadOnly Property IsSolidObjectEdited As Boolean
End Interface
