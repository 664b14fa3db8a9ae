''' <summary>
''' Opens the given URL string through Launch.
''' </summary>
Public Interface IShellExecute
	Sub Launch(ByVal url As String)
End Interface
