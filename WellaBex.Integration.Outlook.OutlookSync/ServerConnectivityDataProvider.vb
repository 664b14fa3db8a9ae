Imports Microsoft.Win32

''' <summary>
''' How the sync reaches the WellaBex server: the URL, database and API key come from the sync
''' settings (frmOutlookSyncSettings), the connection mode from HKCU\Software\WellaBex\OutlookSync
''' (value ConnectionMode), where GCF.Settings also reads it.
''' </summary>
<DefaultService(GetType(IServerConnectivityData))>
Public Class ServerConnectivityDataProvider
    Implements IServerConnectivityData

    Private Const RegPath As String = "Software\WellaBex\OutlookSync"
    Private Const RegValue As String = "ConnectionMode"

    ''' <summary>
    ''' Undefined while nothing was stored or the stored text is no mode name.
    ''' </summary>
    Public Shared Property CurrentConnectionMode As ServerConnectionMode
        Get
            Using key = Registry.CurrentUser.OpenSubKey(RegPath, False)
                If key IsNot Nothing Then
                    Dim mode As ServerConnectionMode
                    If [Enum].TryParse(Convert.ToString(key.GetValue(RegValue, "")), True, mode) Then
                        Return mode
                    End If
                End If
            End Using
            Return ServerConnectionMode.Undefined
        End Get
        Set(value As ServerConnectionMode)
            Using key = Registry.CurrentUser.CreateSubKey(RegPath)
                key.SetValue(RegValue, value.ToString())
            End Using
        End Set
    End Property

    ''' <summary>
    ''' Nothing when the URL setting is empty or not an absolute URL.
    ''' </summary>
    Public ReadOnly Property BaseUri As Uri Implements IServerConnectivityData.BaseUri
        Get
            Dim uri As Uri = Nothing
            If Uri.TryCreate(My.Settings.DbServerUrl, UriKind.Absolute, uri) Then
                Return uri
            End If
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property DatabaseName As String Implements IServerConnectivityData.DatabaseName
        Get
            Return My.Settings.DbServerDbName
        End Get
    End Property

    Public ReadOnly Property ApiKey As String Implements IServerConnectivityData.ApiKey
        Get
            Return My.Settings.DbServerApiKey
        End Get
    End Property

    Public ReadOnly Property ConnectionMode As ServerConnectionMode Implements IServerConnectivityData.ConnectionMode
        Get
            Return CurrentConnectionMode
        End Get
    End Property
End Class
