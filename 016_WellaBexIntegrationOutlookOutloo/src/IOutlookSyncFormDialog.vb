''' <summary>
''' The Outlook sync form as its host sees it (frmOutlookSync.Instance).
''' </summary>
Public Interface IOutlookSyncFormDialog
    ''' <summary>
    ''' Starts a sync; False while one is already running or when it may not start.
    ''' </summary>
    Function DoRun() As Boolean
    ReadOnly Property IsRunning As Boolean
    Sub SetAutoSyncEnabled(ByVal enable As Boolean)
End Interface
