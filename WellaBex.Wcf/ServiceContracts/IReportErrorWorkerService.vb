' Plain interface, not a WCF service contract, taking the same error-report parameters as
' ReportError on IClientDataService.
Namespace ServiceContracts

    Public Interface IReportErrorWorkerService

        Sub ReportError(ByVal user As UserInfo, ByVal appInfo As AppInfo, ByVal osInfo As OSInfo, ByVal errorReport As String, ByVal attachment As Byte())

    End Interface
End Namespace
