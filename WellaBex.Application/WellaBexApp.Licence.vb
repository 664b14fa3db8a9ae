Imports System.Globalization
Imports Microsoft.Win32

''' <summary>
''' Trial and activation state. The trial runs TrialDays days from the first run, whose time is
''' kept in the user's registry beside the program's other settings
''' (HKCU\Software\WellaBex\Registration, value FirstRun, UTC, round-trip format). No licence
''' verifier ships with this code base, so an activation is never found valid and the program
''' always runs as a trial.
''' </summary>
Partial Public Class WellaBexApp

    Friend Const TrialDays As Integer = 30
    Private Const RegistrationKeyPath As String = "Software\WellaBex\Registration"
    Private Const FirstRunValueName As String = "FirstRun"

    ''' <summary>
    ''' True unless the program holds a valid activation.
    ''' </summary>
    Public Shared ReadOnly Property IsTrial As Boolean
        Get
            Return Not IsActivated()
        End Get
    End Property

    ''' <summary>
    ''' Days left of the trial, 0 when it is over; firstRun gets the start of the trial when known.
    ''' The first call ever starts the trial. A stored start that cannot be read, or that lies in
    ''' the future (clock set back), counts as an expired trial.
    ''' </summary>
    Public Shared Function DaysLeft(Optional ByRef firstRun As DateTime? = Nothing) As Integer
        Dim startUtc As DateTime? = ReadOrStartTrial()
        If Not startUtc.HasValue Then
            firstRun = Nothing
            Return 0
        End If
        firstRun = startUtc.Value.ToLocalTime()
        Return TrialDaysLeft(startUtc.Value, DateTime.UtcNow)
    End Function

    ''' <summary>
    ''' Whole days left at nowUtc of a trial started at startUtc: TrialDays on the first day, 0
    ''' once TrialDays days have passed; 0 also for a start more than a day after nowUtc.
    ''' </summary>
    Friend Shared Function TrialDaysLeft(ByVal startUtc As DateTime, ByVal nowUtc As DateTime) As Integer
        Dim elapsed As TimeSpan = nowUtc - startUtc
        If elapsed < TimeSpan.FromDays(-1) Then Return 0
        Dim daysUsed As Integer = CInt(Math.Floor(Math.Max(0, elapsed.TotalDays)))
        Return Math.Max(0, TrialDays - daysUsed)
    End Function

    ''' <summary>
    ''' The stored start of the trial (UTC); stores now on the first run. Nothing when a value is
    ''' stored but cannot be read.
    ''' </summary>
    Private Shared Function ReadOrStartTrial() As DateTime?
        Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(RegistrationKeyPath)
            Dim stored As Object = key.GetValue(FirstRunValueName)
            If stored Is Nothing Then
                Dim nowUtc As DateTime = DateTime.UtcNow
                key.SetValue(FirstRunValueName, nowUtc.ToString("o", CultureInfo.InvariantCulture), RegistryValueKind.String)
                GCF.LogService.LogInformation("Trial started {0:o}", nowUtc)
                Return nowUtc
            End If
            Dim startUtc As DateTime
            If DateTime.TryParseExact(CStr(stored), "o", CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind, startUtc) Then
                Return startUtc.ToUniversalTime()
            End If
            GCF.LogService.Log("Unreadable trial start '{0}'", stored)
            Return Nothing
        End Using
    End Function

    ''' <summary>
    ''' Licence user and key information sent to the server on each sync; without a valid
    ''' activation the user is empty and the key says so.
    ''' </summary>
    Public Shared Sub GetActivationInfo(ByRef licenseUser As String, ByRef licenseInfo As String)
        licenseUser = ""
        licenseInfo = If(IsActivated(), "", "Not activated")
    End Sub

    ''' <summary>
    ''' There is no licence verifier in this code base: no activation is ever valid.
    ''' </summary>
    Private Shared Function IsActivated() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Checks a name and key entered in the registration box. No key is accepted (see
    ''' IsActivated); the attempt is logged.
    ''' </summary>
    Friend Shared Function Activate(ByVal userName As String, ByVal activationKey As String) As Boolean
        GCF.LogService.LogInformation("Activation refused for '{0}': no licence verifier available", userName)
        Return False
    End Function

End Class
