''' <summary>
''' Dialog that loads the Outlook calendar sync range and interval from application settings into
''' numeric inputs, then writes them back and saves them on OK. It also shows the last sync anchor,
''' treating a year of 1900 or earlier as never synced, and can reset that anchor after
''' confirmation.
''' </summary>
Public Class frmOutlookSyncSettings
    Private Sub cmdOk_Click(sender As System.Object, e As System.EventArgs) Handles cmdOk.Click
        ' NumericUpDown values are Decimal, so CInt rounds any fraction, with halves going to the
        ' even integer.
        My.Settings.OutlookSyncCalendarBack = CInt(numSyncBack.Value)
        My.Settings.OutlookSyncCalendarForward = CInt(numSyncForward.Value)
        My.Settings.OutlookSyncIntervalMin = CInt(numSyncInterval.Value)
        DialogResult = System.Windows.Forms.DialogResult.OK
        My.Settings.Save()
        Close()
    End Sub

    Private Sub frmOutlookSyncSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' A stored value outside the control's Minimum/Maximum makes this assignment throw.
        numSyncBack.Value = My.Settings.OutlookSyncCalendarBack
        numSyncForward.Value = My.Settings.OutlookSyncCalendarForward
        numSyncInterval.Value = My.Settings.OutlookSyncIntervalMin
        ShowLastAnchor()
    End Sub

    Private Sub chkUseIncrementalSync_CheckedChanged(sender As Object, e As EventArgs) Handles chkUseIncrementalSync.CheckedChanged
    End Sub

    Private Sub ShowLastAnchor()
        If My.Settings.OutlookSyncAnchorValue.Year <= 1900 Then
            lblLastAnchor.Text = "(never)"
        Else
            lblLastAnchor.Text = My.Settings.OutlookSyncAnchorValue.ToLocalTime().ToString("g")
        End If
    End Sub

    Private Sub lblResetLastAnchor_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblResetLastAnchor.LinkClicked
        If WellaBexApp.Show("Reset last sync anchor?", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.OK Then
            ' The 1900 sentinel meets the year check in ShowLastAnchor, so the label then reads
            ' "(never)".
            My.Settings.OutlookSyncAnchorValue = New Date(1900, 1, 1)
            My.Settings.Save()
            ShowLastAnchor()
        End If

    End Sub
End Class
