' Implements IUpdaterService on top of an AutomaticUpdater control. The updater counts as deployed
' only when the control's update executable path exists on disk. A check then makes the control
' visible and forces an immediate check. No current version is ever reported.
Imports System.IO

Public Class WyUpdater
    Implements IUpdaterService

    Private _control As wyDay.Controls.AutomaticUpdater

    Public Sub New(ByVal control As wyDay.Controls.AutomaticUpdater)
        _control = control
        ' An interval of 1000 days between checks effectively leaves update checks to explicit
        ' CheckForUpdates calls.
        _control.DaysBetweenChecks = 1000
    End Sub

    Public ReadOnly Property CurrentVersion As Version Implements IUpdaterService.CurrentVersion
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property IsDeployed As Boolean Implements IUpdaterService.IsDeployed
        Get
            If _control IsNot Nothing Then
                Try
                    Return File.Exists(_control.wyUpdateLocation)
                Catch ex As Exception
                End Try
            End If
            Return False
        End Get
    End Property

    Public Sub CheckForUpdates() Implements IUpdaterService.CheckForUpdates
        If IsDeployed Then
            _control.Visible = True
            _control.ForceCheckForUpdate()
        End If
    End Sub
End Class
