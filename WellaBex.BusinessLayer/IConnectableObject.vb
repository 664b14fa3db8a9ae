''' <summary>
''' represents an object that can be connected to an object
''' in another application
''' </summary>
Public Interface IConnectableObject

	''' <summary>
	''' retrieves name of an object to shouw it to a user
	''' </summary>
	''' <returns></returns>
	''' <remarks>
	''' in presence when a secondary app has several object types
	''' it is normally used to distinguide the objects with a
	'''human readable names, rather than a singular type name
	''' </remarks>
	Function QueryObjectHumanReadableName() As String

End Interface
