Imports WellaBex.BusinessLayer

''' <summary>
''' What the main window offers as notification service: the long-running status that
''' GCF.NotificationService reports to, plus tray messages, full refreshes and status lines.
''' </summary>
Public Interface INotificationService
    Inherits Global.GCF.INotificationService

    Sub ShowNotification(title As String, message As String, icon As MessageBoxIcon)
    Sub FullUpdate(mode As RefreshMode)
    Function CreateStatusNotification(message As String) As IDisposable
End Interface
