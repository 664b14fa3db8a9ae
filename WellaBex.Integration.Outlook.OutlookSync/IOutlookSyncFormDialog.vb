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
    ''' <summary>
    ''' Shows the form over host (autoRun: starts the sync, the form staying hidden unless needed); the main
    ''' window's Outlook sync command and its timer call it.
    ''' </summary>
    Sub DoShow(ByVal host As IWin32Window, ByVal autoRun As Boolean)
    ReadOnly Property IsSuspended As Boolean
End Interface
