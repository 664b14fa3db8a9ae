' Exposes ClickOnce deployment details through IUpdaterService and starts an update check on
' request. Reading the version or the deployed flag swallows any exception from the deployment API
' and falls back to Nothing or False. CheckForUpdates opens the check dialog only when the
' application was network-deployed and a current deployment exists; otherwise it tells the user
' why updates are not available.
Imports System.Deployment.Application
Imports System.Windows.Forms
Imports System.ComponentModel

Public Class ClickOnceUpdaterService
    Implements IUpdaterService

    Public ReadOnly Property CurrentVersion As Version Implements IUpdaterService.CurrentVersion
        Get
            Try
                If ApplicationDeployment.IsNetworkDeployed Then
                    Return ApplicationDeployment.CurrentDeployment.CurrentVersion
                End If
            Catch ex As Exception
            End Try
            ' Reached when the application is not network-deployed or when reading the deployment
            ' throws, so callers must handle a Nothing version.
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property IsDeployed As Boolean Implements IUpdaterService.IsDeployed
        Get
            Try
                Return ApplicationDeployment.IsNetworkDeployed
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property

    Public Sub CheckForUpdates() Implements IUpdaterService.CheckForUpdates
        If ApplicationDeployment.IsNetworkDeployed Then
            If ApplicationDeployment.CurrentDeployment IsNot Nothing Then
                frmCheckForClickOnceUpdate.Run()
            Else
                WellaBexApp.Show("Information about deployment is not available", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Else
            WellaBexApp.Show("Application has not been deployed from the Internet, updates are not available", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

End Class
