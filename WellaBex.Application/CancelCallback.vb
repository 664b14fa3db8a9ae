''' <summary>
''' Asked by long-running work (set as a GCF.ServiceMap context parameter for the length of the
''' work) whether to stop; True means stop.
''' </summary>
Public Delegate Function CancelCallback() As Boolean
