Public NotInheritable Class SplashScreen

    Private Sub SplashScreen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Version.Text is used as a format string, and its {0} receives the current version text.
        Version.Text = System.String.Format(Version.Text, WellaBexApp.CurrentVersionText)
        Copyright.Text = My.Application.Info.Copyright
        Dim d As DateTime?
        If WellaBexApp.IsTrial = True Then
            Dim nrOfDays = WellaBexApp.DaysLeft(d)
            lblTrial.Text = String.Format("Trial version: {0} days left", nrOfDays)
            ' The tooltip is added only if d holds a date once DaysLeft returns.
            If d.HasValue Then ToolTip1.SetToolTip(lblTrial, String.Format("Started using on {0:D}", d.Value))
            lblTrial.Visible = True
        End If
    End Sub

End Class
