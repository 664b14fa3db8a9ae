' Holds a Data sequence for one tab and object, which is read and written through GetData and
' SetData.
Imports WellaBex

Public Interface ITabData
	Inherits ICslaTransition
	Shadows Function GetData() As IEnumerable(Of Data)
	Property TabId As Guid
	Property ObjectID As Guid
	Shadows Sub SetData(d As IEnumerable(Of Data))
End Interface
