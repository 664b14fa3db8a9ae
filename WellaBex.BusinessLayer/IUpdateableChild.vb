''' <summary>
''' A Friend-only contract to update from a child of reference type C.
''' </summary>
Friend Interface IUpdateableChild(Of C As Class)
	Sub Update(ByVal child As C)
End Interface
