''' <summary>
''' A callback invoked when the applying of sync changes completes.
''' </summary>
Public Interface ISyncAgentProxy
	Sub OnApplyChangesComplete()
End Interface
