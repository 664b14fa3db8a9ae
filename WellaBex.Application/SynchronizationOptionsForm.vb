' Dialog for editing synchronization settings. OnLoad copies the stored Settings into the
' checkboxes and the interval spinner. OK writes every control back and saves. The two
' CheckedChanged handlers enable each dependent control only while its parent option is checked.
Imports GCF
Imports GCF.Windows.Forms
Imports GCF.Windows.Application
Imports GCF.Windows.Services
Imports WellaBex.BusinessLayer
Imports Settings = WellaBex.BusinessLayer.Settings
Imports System.ComponentModel
Imports DevExpress.Office.History
Imports GCF.Configuration
Imports System.Configuration

Public Class SynchronizationOptionsForm

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim config As System.Configuration.Configuration = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Configuration.ConfigurationUserLevel.None)

        ' Every value is written back, including those in disabled controls, so the interval and
        ' progress choice persist even when their parent option is off.
        Settings.SyncAuto = chbAuto.Checked
        Settings.SyncAutoInterval = nudInterval.Value
        Settings.SyncBack = chbBack.Checked
        Settings.SyncBackProgress = chbBackProgress.Checked
        Settings.SyncStatistic = chbStatistic.Checked
        Settings.SyncOnClose = chbSyncOnClose.Checked
        Settings.SyncOnOpen = chbSyncOnOpen.Checked
        Settings.Save()
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        ' This runs before the interval is loaded, so a lowered minimum lets a small stored
        ' interval survive the clamp below.
        Dim minAutoSyncInterval As Integer? = GCF.DebugOptions.GetIntDebugOption("MinAutoSyncInterval")
        If minAutoSyncInterval IsNot Nothing AndAlso minAutoSyncInterval > 0 AndAlso minAutoSyncInterval < Me.nudInterval.Minimum Then
            Me.nudInterval.Minimum = 1
        End If

        chbAuto.Checked = Settings.SyncAuto
        ' NumericUpDown throws if Value is outside Minimum..Maximum, so the stored interval is
        ' clamped first. With a range of 5..60, a stored 2 becomes 5 and a stored 90 becomes 60.
        nudInterval.Value = Math.Min(nudInterval.Maximum, Math.Max(nudInterval.Minimum, Settings.SyncAutoInterval))
        chbBack.Checked = Settings.SyncBack
        chbBackProgress.Checked = Settings.SyncBackProgress
        chbStatistic.Checked = Settings.SyncStatistic

        chbSyncOnClose.Checked = Settings.SyncOnClose
        chbSyncOnOpen.Checked = Settings.SyncOnOpen

    End Sub

    Public Sub New()

        ' This call is required by the Windows Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The interval label and spinner are editable only while automatic sync is checked.
    ''' </summary>
    Private Sub chbAuto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbAuto.CheckedChanged
        If chbAuto.Checked = True Then
            lblInterval1.Enabled = True
            lblInterval2.Enabled = True
            nudInterval.Enabled = True
        Else
            lblInterval1.Enabled = False
            lblInterval2.Enabled = False
            nudInterval.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Background progress is editable only while background sync is checked, but its checked state
    ''' is kept.
    ''' </summary>
    Private Sub chbBack_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbBack.CheckedChanged
        If chbBack.Checked Then
            chbBackProgress.Enabled = True
        Else
            chbBackProgress.Enabled = False
        End If
    End Sub
End Class
