Imports WellaBex.BusinessLayer
Imports ServiceContracts = WellaBex.Wcf.ServiceContracts

''' <summary>
''' Shows an error with its technical details and lets the user send a report of it to the
''' WellaBex server of the current local database.
''' </summary>
Public Class ErrorForm
    Inherits System.Windows.Forms.Form

    Private ReadOnly lblMessage As New Label()
    Private ReadOnly txtDetails As New TextBox()
    Private ReadOnly btnSend As New Button()
    Private ReadOnly btnClose As New Button()
    Private _message As String
    Private _exception As Exception

    Public Sub New()
        Text = WellaBexApp.MessageCaption
        FormBorderStyle = FormBorderStyle.Sizable
        StartPosition = FormStartPosition.CenterScreen
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        ClientSize = New Size(560, 340)

        lblMessage.SetBounds(12, 12, 536, 60)
        lblMessage.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right

        txtDetails.SetBounds(12, 78, 536, 214)
        txtDetails.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        txtDetails.Multiline = True
        txtDetails.ReadOnly = True
        txtDetails.ScrollBars = ScrollBars.Both
        txtDetails.WordWrap = False

        btnSend.Text = "Send Report"
        btnSend.SetBounds(356, 302, 100, 26)
        btnSend.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        AddHandler btnSend.Click, AddressOf btnSend_Click

        btnClose.Text = "Close"
        btnClose.SetBounds(462, 302, 86, 26)
        btnClose.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        btnClose.DialogResult = DialogResult.Cancel

        Controls.AddRange(New Control() {lblMessage, txtDetails, btnSend, btnClose})
        CancelButton = btnClose
        AcceptButton = btnClose
    End Sub

    ''' <summary>
    ''' message is the text for the user (the exception's message when Nothing); the details show
    ''' the whole exception.
    ''' </summary>
    Public Sub ShowInfo(ByVal message As String, ByVal ex As Exception)
        _exception = ex
        If String.IsNullOrEmpty(message) AndAlso ex IsNot Nothing Then
            message = WellaBexApp.GetExceptionMessage(ex, False)
        End If
        _message = If(message, "")
        lblMessage.Text = _message
        txtDetails.Text = If(ex Is Nothing, "", ex.ToString())
        btnSend.Enabled = True
    End Sub

    Private Function BuildReport() As String
        Return String.Format("{0}{1}{1}{2}", _message, Environment.NewLine, txtDetails.Text)
    End Function

    Private Sub btnSend_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim localDb As Global.WellaBex.LocalDbInfo = Nothing
        Try
            If ConnectionManager.IsConnection() Then localDb = ConnectionManager.GetLocalDatabaseSettings()
        Catch ex As Exception
            GCF.LogService.Log(ex, "Error report: local database")
        End Try
        If localDb Is Nothing OrElse localDb.ServerInfo Is Nothing Then
            WellaBexApp.Show(Me, "The report cannot be sent: no WellaBex server is set up for a local database yet." & Environment.NewLine &
                             "The error is kept in the log files in " & WellaBexApp.LogPath, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        Dim report As String = BuildReport()
        Dim user As New ServiceContracts.UserInfo With {.UserName = WellaBexApp.ServerUserName, .ContactInfo = ""}
        Dim app As New ServiceContracts.AppInfo With {.AppName = WellaBexApp.ApplicationTitle,
                                                      .Version = WellaBexApp.CurrentVersionText,
                                                      .VersionLong = WellaBexApp.CurrentVersion.ToString(4),
                                                      .UpdateUrl = ""}
        Dim sent As Boolean = ActionHelper.ShowWaitAndRun(Of Boolean)("Sending report", Me,
            Function()
                Using service As New ServiceManager(Of ServiceContracts.IClientDataService)(localDb, Nothing, WellaBexApp.CreateServerManagerInitParameters(True))
                    service.Manager.ReportError(user, app, ServiceContracts.OSInfo.Create(), report, Nothing)
                End Using
                Return True
            End Function)
        If sent Then
            btnSend.Enabled = False
            WellaBexApp.ShowInfo(Me, "The report has been sent. Thank you.")
        End If
    End Sub

End Class
