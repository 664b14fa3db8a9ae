Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports System.ServiceModel.Channels
Imports System.ServiceModel.Security
Imports System.ServiceModel.Security.Tokens
Imports System.ServiceModel.Configuration
Imports System.ComponentModel
Imports WellaBex.Wcf.ServiceContracts
Imports System.Text.RegularExpressions
Imports Microsoft.Win32

''' <summary>
''' Pairs the server's revision number with the optional features it reported, so callers can check
''' for a feature by its VersionOption value.
''' </summary>
<Serializable()> _
Public Structure ServerSyncInfo
    Public Version As Integer
    Public Options() As VersionOption
    Public Function SupportsOption(ByVal id As VersionOption) As Boolean
        ' A missing Options array counts as "not supported", so the result is True only when
        ' Options is set and contains id.
        Return Not (Options Is Nothing OrElse Not Options.Contains(id))
    End Function
    Public ReadOnly Property SupportsUploadsInChunks As Boolean
        Get
            Return SupportsOption(VersionOption.UploadChunks)
        End Get
    End Property
    ''' <summary>
    ''' Copies Revision into Version and OptionsTyped into Options; Options stays Nothing if the
    ''' VersionInfo gives none, and every SupportsOption call then returns False.
    ''' </summary>
    Public Sub New(version As VersionInfo)
        Me.Version = version.Revision
        Me.Options = version.OptionsTyped
    End Sub
End Structure

<Serializable()> _
Public Class SyncBackstageInformation
    Public RefreshMeetings As Boolean

    ''' <summary>
    ''' Each set starts out empty, which Refresh treats as "nothing to do", so a snapshot is only
    ''' touched after ids are added to its set or the set is replaced with Nothing.
    ''' </summary>
    Public RefreshAccounts As New HashSet(Of Guid)
    Public RefreshContacts As New HashSet(Of Guid)
    Public RefreshQuotations As New HashSet(Of Guid)
    Public RefreshOpps As New HashSet(Of Guid)
    Public RefreshSales As New HashSet(Of Guid)
    Public RefreshLeads As New HashSet(Of Guid)
    Public RefreshCampaigns As New HashSet(Of Guid)
    Public RefreshCases As New HashSet(Of Guid)
    Public RefreshHFields As New HashSet(Of Guid)

    ''' <summary>
    ''' Brings the local snapshots up to date with what the sync downloaded: a set left Nothing rebuilds its
    ''' snapshot whole, a set of ids refreshes those records, and an empty set leaves the snapshot alone.
    ''' </summary>
    Public Sub Recreate()
        ' The snapshots are refreshed one after another in this fixed order, and each helper is
        ' created and disposed before the next one starts.
        Refresh(Of AccountsSnapshotHelper)(RefreshAccounts)
        Refresh(Of ContactsSnapshotHelper)(RefreshContacts)
        Refresh(Of QuotationsSnapshotHelper)(RefreshQuotations)
        Refresh(Of OpportunitiesSnapshotHelper)(RefreshOpps)
        Refresh(Of SalesSnapshotHelper)(RefreshSales)
        Refresh(Of LeadSnapshotHelper)(RefreshLeads)
        Refresh(Of CampaignSnapshotHelper)(RefreshCampaigns)
        Refresh(Of CaseSnapshotHelper)(RefreshCases)
    End Sub

    ''' <summary>
    ''' The constraint lets the method build the helper itself and hand the id set straight to
    ''' DoWork. For example, an empty set returns before any helper is created, a set of two ids
    ''' passes those two ids on, and Nothing is passed through unchanged.
    ''' </summary>
    Private Shared Sub Refresh(Of T As {SnapshotHelperBase(Of T), New})(ByVal ids As HashSet(Of Guid))
        If ids IsNot Nothing AndAlso ids.Count = 0 Then Return
        ' Using disposes the helper even if DoWork throws, but the exception still propagates, so
        ' Recreate skips every snapshot after the one that failed.
        Using helper As New T
            helper.DoWork(ids)
        End Using
    End Sub
End Class


<Serializable()> _
Public Structure ServiceManagerInitParameters
    ''' <summary>
    ''' ShortTimeout selects the 10-second open and 90-second send/receive timeouts in
    ''' CreateFactoryAndChannel, MinTimeout sets a lower limit on the chosen timeout, AllowUseRouter
    ''' enables the router address for general contracts, and FirstSync forces short timeouts on
    ''' local hosts.
    ''' </summary>
    Public Property ShortTimeout As Boolean
    Public Property MinTimeout As TimeSpan
    Public Property AllowUseRouter As Boolean
    Public Property FirstSync As Boolean
    ''' <summary>
    ''' When a Factory is registered, its result is used. If the factory throws, the exception is
    ''' swallowed and the plain defaults below are returned instead.
    ''' </summary>
    Public Shared Function Create(shortTimeout As Boolean) As ServiceManagerInitParameters
        If Factory IsNot Nothing Then
            Try
                Dim res = Factory(shortTimeout)
                ' A requested short timeout always wins, but a True returned by the factory is
                ' kept even when the caller asked for False.
                If shortTimeout Then res.ShortTimeout = shortTimeout
                Return res
            Catch ex As Exception

            End Try
        End If
        ' Fallback value: only ShortTimeout is set, so MinTimeout is zero and AllowUseRouter and
        ' FirstSync are False.
        Dim p As New ServiceManagerInitParameters
        p.ShortTimeout = shortTimeout
        Return p
    End Function
    ''' <summary>
    ''' A shared hook used by Create for every caller; while it is Nothing, Create always returns
    ''' the plain defaults.
    ''' </summary>
    Public Shared Factory As Func(Of Boolean, ServiceManagerInitParameters)
End Structure

''' <summary>
''' Manages WCF service channels. Handles channel disposal in a safe way and can check if server supports MTOM
''' </summary>
''' <typeparam name="T">Service to manage.</typeparam>
''' <remarks>Intended for one time usage, do not try to reuse the instance</remarks>
Public Class ServiceManager(Of T As IClientServiceBase)
    Implements IComponent
    Private discInfo As ServerInfo
    ''' <summary>
    ''' UTC time taken just after the discovery call returns or fails, so the call's own duration is
    ''' part of the skew worked out in FullLogin.
    ''' </summary>
    Private discTime As DateTime
    Private _loginResult As LoginResult
    ''' <summary>
    ''' Holds the default skew until FullLogin works out a value from a successful discovery.
    ''' </summary>
    Private _serverTimeSkew As TimeSpan = SyncHelper.DefaultClockSkew
    Public ReadOnly Property ServerTimeSkew As TimeSpan
        Get
            Return _serverTimeSkew
        End Get
    End Property
    Public ReadOnly Property LoginResult As LoginResult
        Get
            Return _loginResult
        End Get
    End Property
    ''' <summary>
    ''' From revision 50 on, the V2 login is used whatever the caller asks. It records
    ''' local-minus-server clock skew, warns foreground users about large skew, then calls
    ''' ServiceLogin2 and turns its exceptions into error codes. Every failure aborts the factory so
    ''' that the next Manager access builds a new one.
    ''' </summary>
    Public Function FullLogin(tryV2 As Boolean) As LoginResult
        Dim res As New LoginResult
        ' Example: a discovered revision of 49 with tryV2 False takes the legacy Login path, while
        ' a revision of 50 always takes the V2 path.
        If discInfo.ServerVersion.Revision >= 50 Then tryV2 = True
        If tryV2 Then
            'successful discovery => checking time diff
            If discInfo.Success Then
                ' A positive value means the local clock is ahead. Example: a discTime of 10:07
                ' UTC against a ServerTime of 10:00 gives +7 minutes, reported as "AHEAD" and
                ' above the 5-minute limit.
                Dim ts = discTime.Subtract(discInfo.ServerTime)
                _serverTimeSkew = ts
                If Not Threading.Thread.CurrentThread.IsBackground Then
                    'Checking time differences only if we are in foreground
                    Try
                        With discInfo
                            ' A server time before 1900, such as DateTime's default of year 1,
                            ' produces no warning. Any exception while building the warning is
                            ' swallowed so the login still goes ahead.
                            If (.ServerTime.Year >= 1900) Then
                                Dim ah As String
                                If ts < TimeSpan.Zero Then
                                    ts = -ts
                                    ah = "BEHIND"
                                Else
                                    ah = "AHEAD"
                                End If
                                ' Hours are floored and not wrapped at 24, so a skew of 26 h 3 min
                                ' shows as "26:03:00". The earlier negation makes a "BEHIND" skew
                                ' show as a positive value, and placeholder {4} is always the
                                ' literal 5.
                                If ts > TimeSpan.FromMinutes(5) Then
                                    GCF.LogService.ShowWarning(String.Format("You are {0} {1} server time ({2})." & Environment.NewLine & _
                                        "At the time of request: Current server time was {3} UTC, and current time at your computer was {5} UTC (timezone: {6}, offset in hours: {7}). We strongly recommend that local time should be within {4} minutes difference of the server time.", _
                                        String.Format("{0:00}:{1:00}:{2:00}", Math.Floor(ts.TotalHours), ts.Minutes, ts.Seconds), _
                                        ah, dbInfo.ServerInfo.Server, .ServerTime, 5, discTime, TimeZone.CurrentTimeZone.StandardName, TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).TotalHours), _
                                        "SERVERTIME_OFF", True)
                                End If
                            End If
                        End With
                    Catch ex As Exception
                    End Try
                End If
            End If
            'We should always try to login even if discovery was failed, because connection problem for discovery service may exist 
            'If CSLA will be able to open channel, login will return correct answer, if will not be able, it will return SERVERDOWN
            Try
                res = Manager.ServiceLogin2
            Catch ex As System.ServiceModel.Security.MessageSecurityException
                ' Abort moves the factory to the Closed state, which makes the Manager getter
                ' dispose it and build a fresh channel on its next use.
                _factory.Abort()
                SyncHelper.UpdateLoginResult(res, ex)
            Catch ex As System.ServiceModel.EndpointNotFoundException
                _factory.Abort()
                res.Success = False
                res.ErrorDescription = GCF.LogService.GetExceptionMessage(ex, WellaBex.ExceptionContext.Login)
                res.ErrorCode = "SERVERDOWN"
            Catch ex As Exception
                _factory.Abort()
                res.Success = False
                res.ErrorDescription = GCF.LogService.GetExceptionMessage(ex, WellaBex.ExceptionContext.Login)
                res.ErrorCode = "CONNECTIONFAILED"
            End Try
        Else
            ' On the legacy path the result stays unsuccessful unless the channel implements
            ' IClientDataService and its Login returns True, in which case UID comes from
            ' GetDbuid.
            res.Success = False
            If TypeOf Manager Is IClientDataService Then
                Dim ds = DirectCast(Manager, IClientDataService)
                Try
                    If ds.Login Then
                        res.Success = True
                        res.UID = ds.GetDbuid
                    End If
                Catch ex As Exception
                    _factory.Abort()
                    SyncHelper.UpdateLoginResult(res, ex)
                End Try
            End If
        End If
        ' Kept so the LoginResult property reports the latest attempt, whether it succeeded or
        ' failed.
        _loginResult = res
        Return res
    End Function
    Public Sub New(useMtom As Boolean?, parameters As ServiceManagerInitParameters)
        _parameters = parameters
        Dim info = ConnectionManager.GetLocalDatabaseSettings(True)
        ' No server info: the session's password is not the local user's (changed since the log-on), unless the server
        ' took these credentials in AskSyncCredentialsForm.
        If info Is Nothing AndAlso ConnectionManager.AcceptedServerInfo IsNot Nothing AndAlso ConnectionManager.AcceptedServerInfo Is ConnectionManager.Instance.LocalDbInfo.ServerInfo Then info = ConnectionManager.Instance.LocalDbInfo
        ' With no usable settings, construction stops with ErrorCode "FailedAuthentication", and
        ' no channel or discovery call is attempted.
        If info Is Nothing Then Throw New NotifyUserException("Login failed.", "The local database holds another password for this user.") With {.ErrorCode = "FailedAuthentication"}
        Initialize(info, useMtom)
    End Sub
    ''' <summary>
    ''' Uses the given database info directly and skips the local-settings lookup and the
    ''' accepted-credentials fallback.
    ''' </summary>
    Public Sub New(dbInfo As LocalDbInfo, useMtom As Boolean?, parameters As ServiceManagerInitParameters)
        _parameters = parameters
        Initialize(dbInfo, useMtom)
    End Sub
    Public ReadOnly Property Server() As String
        Get
            ' Returns Nothing when the stored info has no ServerInfo. Initialize refuses that
            ' case, so it is only reachable if dbInfo was never set.
            Return If(dbInfo.ServerInfo Is Nothing, Nothing, dbInfo.ServerInfo.Server)
        End Get
    End Property
    ''' <summary>
    ''' Reads the registry on every access. A missing key or value converts to 0, and a value that
    ''' cannot be converted is ignored, so MTOM is allowed unless DontUseMtom holds a nonzero
    ''' number.
    ''' </summary>
    Public Shared ReadOnly Property AllowMtom As Boolean
        Get

            Using kc = Registry.LocalMachine.OpenSubKey("Software\WellaBex\ClarityWcfServer", False)
                If kc IsNot Nothing Then
                    Try
                        If Convert.ToInt32(kc.GetValue("DontUseMtom")) <> 0 Then
                            Return False
                        End If
                    Catch ex As Exception

                    End Try
                End If
            End Using
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Follows the same registry rules as AllowMtom, but a nonzero DontEstablishSecurityContext
    ''' turns this flag on; otherwise it is False.
    ''' </summary>
    Public Shared ReadOnly Property NoSecurityContext As Boolean
        Get

            Using kc = Registry.LocalMachine.OpenSubKey("Software\WellaBex\ClarityWcfServer", False)
                If kc IsNot Nothing Then
                    Try
                        If Convert.ToInt32(kc.GetValue("DontEstablishSecurityContext")) <> 0 Then
                            Return True
                        End If
                    Catch ex As Exception

                    End Try
                End If
            End Using
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Before building the real channel, probes the server's discovery service over an unsecured
    ''' binding. The reply supplies the skew data for FullLogin and the default MTOM choice passed
    ''' to Init.
    ''' </summary>
    Private Sub Initialize(dbInfo As LocalDbInfo, useMtom As Boolean?)
        If dbInfo Is Nothing OrElse dbInfo.ServerInfo Is Nothing Then Throw New ArgumentNullException("dbInfo")
        Me.dbInfo = dbInfo
        Dim discBind As New WSHttpBinding
        discBind.Security.Mode = SecurityMode.None
        discBind.Security.Message.ClientCredentialType = MessageCredentialType.None
        discBind.Security.Message.EstablishSecurityContext = False
        discBind.Security.Message.NegotiateServiceCredential = False
        Dim disEndPoint As New ServiceModel.Description.ServiceEndpoint(System.ServiceModel.Description.ContractDescription.GetContract(GetType(IDiscoveryService)), discBind, New EndpointAddress(New Uri(dbInfo.ServerInfo.Server & "_discover/DiscoveryService")))
        Dim ambient As System.Transactions.Transaction = System.Transactions.Transaction.Current
        Using disFactory = New System.ServiceModel.ChannelFactory(Of IDiscoveryService)(disEndPoint).Wrap
            Try
                Dim disChannel As IDiscoveryService = disFactory.Source.CreateChannel
                ' Mono's channel factory leaves its own transaction ambient on the thread that creates a channel.
                If System.Transactions.Transaction.Current IsNot ambient Then System.Transactions.Transaction.Current = ambient
                discInfo = disChannel.DiscoverServerInfo
                ' Success is set on the client side only once the call has returned; any exception
                ' resets discInfo instead.
                discInfo.Success = True
            Catch
                discInfo = Nothing
            End Try
            discTime = DateTime.UtcNow
        End Using
        ' A caller's True or False overrides what discovery reported, while Nothing takes the
        ' discovery flag. Init may still turn MTOM off through the registry.
        Init(useMtom.GetValueOrDefault(discInfo.MtomSupported))
    End Sub
    Private _mtomSupported As Boolean
    Public ReadOnly Property MtomSupported As Boolean
        Get
            Return _mtomSupported
        End Get
    End Property
    Private Sub Init(ByVal useMtom As Boolean)
        ' The registry setting can only switch MTOM off, never on. The resulting flag decides the
        ' address suffix and the message encoding in CreateFactoryAndChannel.
        If Not AllowMtom Then useMtom = False
        _mtomSupported = useMtom
        CreateFactoryAndChannel()
    End Sub
    ''' <summary>
    ''' A shared field in a generic class exists once per closed type, so each service contract
    ''' keeps its own last URL. An endpoint is logged only when its URL differs from the previous
    ''' one, so alternating between two URLs logs both each time.
    ''' </summary>
    Private Shared _lastEndpointUrl As String = Nothing
    Private Shared Sub LogEndpoint(endpoint As ServiceEndpoint, binding As WSHttpBinding)
        Dim s = endpoint.Address.Uri.ToString
        If _lastEndpointUrl = s Then Exit Sub
        _lastEndpointUrl = s
        GCF.LogService.LogInformation("Using WCF service endpoint: {0} @ {1}. Binding timeouts: open {2:c}, send {3:c}, receive {4:c}", endpoint.Binding.GetType.FullName, s, binding.OpenTimeout, binding.SendTimeout, binding.ReceiveTimeout)
    End Sub
    Private _factory As ChannelFactory(Of T) = Nothing
    Private ReadOnly _parameters As ServiceManagerInitParameters
    Private dbInfo As LocalDbInfo
    ''' <summary>
    ''' Shared per contract type, so the no-security message box appears at most once per process
    ''' for each T.
    ''' </summary>
    Private Shared NoSecurityNotified As Boolean
    ''' <summary>
    ''' Builds the binding, the target address, the timeouts and the credentials, then creates the
    ''' factory and the channel. It is called from Init and again by the Manager getter whenever the
    ''' channel has been discarded.
    ''' </summary>
    Private Sub CreateFactoryAndChannel()
        Dim binding As New WSHttpBinding
        binding.MaxBufferPoolSize = Long.MaxValue
        binding.MaxReceivedMessageSize = Integer.MaxValue
        ' In no-security mode this is overwritten with None a few lines below.
        binding.Security.Message.ClientCredentialType = MessageCredentialType.UserName

        If NoSecurityContext Then
            binding.Security.Mode = SecurityMode.None
            binding.Security.Message.ClientCredentialType = MessageCredentialType.None
            binding.Security.Message.EstablishSecurityContext = False
            binding.Security.Message.NegotiateServiceCredential = False
        Else
            binding.Security.Mode = SecurityMode.Message
        End If

        binding.Security.Transport.ClientCredentialType = HttpClientCredentialType.None
        ' All reader quotas are set to their maximum so that large sync payloads are not rejected
        ' while they are being read.
        binding.ReaderQuotas.MaxArrayLength = Integer.MaxValue
        binding.ReaderQuotas.MaxStringContentLength = Integer.MaxValue
        binding.ReaderQuotas.MaxDepth = Integer.MaxValue
        binding.ReaderQuotas.MaxBytesPerRead = Integer.MaxValue

        binding.ReaderQuotas.MaxNameTableCharCount = Integer.MaxValue

        Dim address As String = dbInfo.ServerInfo.Server
        Try
            Dim forceServer As String = ""
            Dim whiteList As String() = Nothing
            Using kc = Registry.CurrentUser.OpenSubKey("Software\WellaBex\Wcf", False)
                If kc IsNot Nothing Then
                    whiteList = TryCast(kc.GetValue("AllowedServers"), String())
                    forceServer = TryCast(kc.GetValue("ForceServer"), String)
                End If
            End Using
            ' One particular server address is redirected to a fixed replacement when ForceServer
            ' is empty. The whitelist check below still applies to that redirect.
            If String.IsNullOrEmpty(forceServer) AndAlso address.Equals("http://crm-host.example/crm", StringComparison.OrdinalIgnoreCase) Then
                forceServer = "http://crm-host.example/crm10"
            End If
            ' Example: with ForceServer set and the current address listed in AllowedServers
            ' (case-insensitive), the address is kept; with no AllowedServers value, it is always
            ' redirected. A registry error leaves the address as read from dbInfo, because it is
            ' only replaced as the last step.
            If Not String.IsNullOrEmpty(forceServer) Then
                If whiteList Is Nothing OrElse Not whiteList.Contains(address, StringComparer.InvariantCultureIgnoreCase) Then
                    address = forceServer
                End If
            End If
        Catch ex As Exception
        End Try
        Dim timeout As TimeSpan
        Dim shortTimeout = _parameters.ShortTimeout
        Dim _local As Boolean = False
        ' Local hosts are matched by substring, and on a first sync they always get the short
        ' timeouts.
        If address.IndexOf("://crm-host.example/", StringComparison.OrdinalIgnoreCase) >= 0 OrElse address.IndexOf("://localhost:", StringComparison.OrdinalIgnoreCase) >= 0 Then
            _local = True
            If _parameters.FirstSync Then
                shortTimeout = True
            End If
        End If
        ' Short mode gives a 10-second open and 90-second send/receive timeout. Local hosts use
        ' WcfSyncTimeoutHours, else WcfSyncTimeoutMinutes, else 5 minutes. Remote hosts get at
        ' least 8 hours, so an option of 3 still gives 8 h and 12 gives 12 h.
        If shortTimeout Then
            binding.OpenTimeout = TimeSpan.FromSeconds(10)
            timeout = TimeSpan.FromSeconds(90)
        Else
            If _local Then
                binding.OpenTimeout = TimeSpan.FromSeconds(10)
                Dim t = Math.Max(0, If(GCF.DebugOptions.GetIntDebugOption("WcfSyncTimeoutHours"), 0))
                timeout = TimeSpan.FromHours(t)
                If timeout.TotalHours <= 0 Then
                    Dim mins = Math.Max(0, If(GCF.DebugOptions.GetIntDebugOption("WcfSyncTimeoutMinutes"), 0))
                    If mins = 0 Then mins = 5
                    timeout = TimeSpan.FromMinutes(mins)
                End If
            Else
                binding.OpenTimeout = TimeSpan.FromMinutes(1)
                timeout = TimeSpan.FromHours(Math.Max(8, If(GCF.DebugOptions.GetIntDebugOption("WcfSyncTimeoutHours"), 0)))
            End If
        End If
        ' Applied after every branch. For example, a short 90-second timeout with a MinTimeout of
        ' 10 minutes becomes 10 minutes.
        If _parameters.MinTimeout > timeout Then timeout = _parameters.MinTimeout
        binding.SendTimeout = timeout
        binding.ReceiveTimeout = timeout
        binding.CloseTimeout = TimeSpan.FromSeconds(5)
        Dim identity As EndpointIdentity = EndpointIdentity.CreateDnsIdentity("WellaBex")
        ' The XML and MTOM contracts get fixed path suffixes. Other contracts go through the
        ' router when it is allowed and the address does not already contain "router"
        ' (case-sensitive), otherwise to ClientDataService, with "Mtom" added when MTOM is on.
        If GetType(T) Is GetType(IXmlDataService) Then
            address &= "/ClientDataService2Xml"
        ElseIf GetType(T) Is GetType(IMtomDataService) Then
            address &= "/ClientDataService2Mtom"
        Else
            If Not address.Contains("router") AndAlso _parameters.AllowUseRouter Then
                ' Trailing digits are stripped, and no slash is added before the router path. For
                ' example, a base ending "app12" becomes "app" followed by
                ' "router/mtom/ClientDataService", and MTOM is forced on.
                address = Regex.Replace(address, "\d+$", "")
                _mtomSupported = True
                address &= "router/mtom/ClientDataService"
            Else
                address &= "/ClientDataService"
                If _mtomSupported Then address &= "Mtom"
            End If
        End If
        ' The encoding follows the final flag, including the router's forced MTOM.
        If _mtomSupported Then
            binding.MessageEncoding = WSMessageEncoding.Mtom
        End If
        Dim endpointAddress As New EndpointAddress(New Uri(address), identity)
        Dim contract = System.ServiceModel.Description.ContractDescription.GetContract(GetType(T))
        ' A missing value converts to 0 and a non-numeric value throws and is ignored, so only a
        ' positive number of minutes wraps the binding in CustomWsBinding.
        Dim skewMinutes As Integer = 0
        Try
            Using kc = Registry.CurrentUser.OpenSubKey("Software\WellaBex\TE_Sync1.0", False)
                If kc IsNot Nothing Then
                    skewMinutes = CInt(kc.GetValue("MaxClockSkewMinutes"))
                End If
            End Using
        Catch
        End Try
        Dim customBinding As Binding
        If skewMinutes <= 0 Then
            customBinding = binding
        Else
            customBinding = New CustomWsBinding(binding, TimeSpan.FromMinutes(skewMinutes))
        End If
        Dim serviceEndPoint As New ServiceModel.Description.ServiceEndpoint(contract, customBinding, endpointAddress)
        ' Logs the WSHttpBinding's timeouts even when the custom wrapper is in use, since the
        ' wrapper keeps those values.
        LogEndpoint(serviceEndPoint, binding)
        If serviceEndPoint.Behaviors.Find(Of ClientCredentials)() Is Nothing Then serviceEndPoint.Behaviors.Add(New ClientCredentials)
        _factory = New System.ServiceModel.ChannelFactory(Of T)(serviceEndPoint)
        _factory.Credentials.ServiceCertificate.Authentication.CertificateValidationMode = X509CertificateValidationMode.None
        ' 59 is the revision advertised to the server unless the AssumeRemoteServerRevision debug
        ' option gives a positive number.
        Dim localServerVersion = 59
        Dim rv = If(GCF.DebugOptions.GetIntDebugOption("AssumeRemoteServerRevision"), 0)
        If rv > 0 Then
            localServerVersion = rv
            GCF.LogService.Log("Sync: local version overriden by AssumeRemoteServerRevision, new version: {0}", localServerVersion)
        End If
        ' The user name carries the database, user, advertised revision and local id, separated by
        ' underscores, followed by capability flags. LocalId fills both {3} and {5}, the second
        ' time with the "n" format.
        Dim userName = String.Format("{0}_{1}_{2}_{3}_;TrackServerModeSupported=2;CustomFieldsSupported=1;CustomFields={6};TrackServerMode={4};ClientId={5:n};", dbInfo.ServerInfo.Database, dbInfo.ServerInfo.User, localServerVersion, dbInfo.LocalId, dbInfo.ServerInfo.TrackServerMode, dbInfo.LocalId, dbInfo.ServerInfo.CustomFieldsMode)
        _factory.Credentials.UserName.UserName = userName
        Dim password As String = dbInfo.ServerInfo.Password.Encoded
        _factory.Credentials.UserName.Password = password
        Dim ambient As System.Transactions.Transaction = System.Transactions.Transaction.Current
        ' The Manager getter returns this channel, and ClientChannel casts it. The ambient
        ' transaction is captured just before so it can be restored after creation.
        _manager = _factory.CreateChannel
        ' Mono's channel factory leaves its own transaction ambient on the thread that creates a channel.
        If System.Transactions.Transaction.Current IsNot ambient Then System.Transactions.Transaction.Current = ambient
        If NoSecurityContext Then
            If Not NoSecurityNotified Then
                NoSecurityNotified = True
                MsgBox("WellaBex: No security context", MsgBoxStyle.SystemModal)
            End If
            ' Without message security, the credentials travel as custom headers. The scope makes
            ' these headers part of every call made on this thread until DisposeFactory disposes
            ' it.
            _opContextScope = New OperationContextScope(ClientChannel)
            Dim myHeader = MessageHeader.CreateHeader("userName", "http://www.crm-host.example/headers", userName)
            OperationContext.Current().OutgoingMessageHeaders.Add(myHeader)
            Dim myHeader2 = MessageHeader.CreateHeader("password", "http://www.crm-host.example/headers", password)
            OperationContext.Current().OutgoingMessageHeaders.Add(myHeader2)
        End If
        Try
            ' The channel's operation timeout can only be lowered here, never raised, and any
            ' failure while doing so is ignored.
            If ClientChannel.OperationTimeout > timeout Then
                ClientChannel.OperationTimeout = timeout
            End If
        Catch ex As Exception

        End Try
    End Sub
    Public ReadOnly Property Manager() As T
        Get
            ' Callers should always go through this property rather than keep a channel, because a
            ' faulted or closed factory is thrown away here and a new channel is built.
            If _factory IsNot Nothing AndAlso (_factory.State = CommunicationState.Faulted OrElse _factory.State = CommunicationState.Closed) Then 'After abort or close channel starts to use new channel
                DisposeFactory()
            End If
            If _manager Is Nothing Then
                CreateFactoryAndChannel()
            End If
            Return _manager
        End Get
    End Property
    Public ReadOnly Property ClientChannel As IClientChannel
        Get
            ' Returns the current channel without rebuilding it, so it is Nothing after
            ' DisposeFactory until Manager is read again.
            Return DirectCast(_manager, IClientChannel)
        End Get
    End Property
    Private _manager As T
    Private Shared _syncFlag As New Object
    Private _opContextScope As OperationContextScope
    ''' <summary>
    ''' After calling Manager returns new channel
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DisposeFactory()
        ' After a successful Close the factory stays referenced in the Closed state, which the
        ' Manager getter detects; if Close fails, the factory is aborted and dropped.
        Try
            _manager = Nothing
            If _factory IsNot Nothing Then _factory.Close()
        Catch
            If _factory IsNot Nothing Then _factory.Abort()
            _factory = Nothing
        End Try
        If _opContextScope IsNot Nothing Then
            Try
                ' Errors while disposing the scope are ignored, so the scope reference is always
                ' cleared.
                _opContextScope.Dispose()
            Catch

            End Try
            _opContextScope = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Releases the channel and scope, then raises Disposed so that IComponent containers are
    ''' notified.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        DisposeFactory()
        RaiseEvent Disposed(Me, EventArgs.Empty)
    End Sub

    Public Event Disposed As EventHandler Implements System.ComponentModel.IComponent.Disposed

    Public Property Site As System.ComponentModel.ISite Implements System.ComponentModel.IComponent.Site

    ''' <summary>
    ''' Copies the binding's elements and sets MaxClockSkew on both the client and service settings,
    ''' including the bootstrap element of a secure conversation. A non-positive skew falls back to
    ''' the default, and any failure is only logged, so the copied binding is used with whatever was
    ''' already set.
    ''' </summary>
    Private Class CustomWsBinding
        Inherits CustomBinding
        Public Sub New(b As Binding, clockSkew As TimeSpan)
            MyBase.New(b)
            Try
                Dim security As SecurityBindingElement = Me.Elements.Find(Of SecurityBindingElement)()
                If clockSkew <= TimeSpan.Zero Then clockSkew = SyncHelper.DefaultClockSkew
                security.LocalClientSettings.MaxClockSkew = clockSkew
                security.LocalServiceSettings.MaxClockSkew = clockSkew
                ' The cast needs a symmetric security element. If it is not symmetric, the cast
                ' throws after the outer skew values are already set, and only the bootstrap
                ' settings are left unchanged.
                Dim tokenParameters As SecurityTokenParameters = DirectCast(security, SymmetricSecurityBindingElement).ProtectionTokenParameters
                If TypeOf tokenParameters Is SecureConversationSecurityTokenParameters Then
                    Dim protectionToken As SecureConversationSecurityTokenParameters = DirectCast(tokenParameters, SecureConversationSecurityTokenParameters)
                    protectionToken.BootstrapSecurityBindingElement.LocalClientSettings.MaxClockSkew = clockSkew
                    protectionToken.BootstrapSecurityBindingElement.LocalServiceSettings.MaxClockSkew = clockSkew
                End If

            Catch ex As Exception
                GCF.LogService.Log(ex, "Unable to apply custom clock skew")
            End Try

        End Sub
    End Class


End Class
