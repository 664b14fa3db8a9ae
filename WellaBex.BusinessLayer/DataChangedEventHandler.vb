''' <summary>
''' Handles a change of a detail field's data.
''' </summary>
Public Delegate Sub DataChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
