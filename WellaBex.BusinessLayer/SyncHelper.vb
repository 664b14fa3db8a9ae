' Connects the client to the sync web service and drives data synchronization and attachment
' upload. The login helpers build ServiceManager instances, retry a login once when it fails
' without an error code, and turn failed results into NotifyUserException or plain exceptions.
' GetSyncAgent builds a SyncAgent whose remote provider is a ServerSyncProviderProxy over the
' nested WcfSyncWrapper. The wrapper logs in lazily, serializes and compresses SyncData, and moves
' large payloads in chunks. After downloading changes it records which accounts, contacts and
' other objects need refreshing in a SyncBackstageInformation, which GetSyncAgent hands back to
' its caller. ProfileHelper times the wrapper operations and logs the slow or unfinished ones.
Imports WellaBex.GCF
Imports System.ComponentModel
Imports System.Text
Imports Microsoft.Synchronization
Imports Microsoft.Synchronization.Data

Public Class SyncHelper

	''' <summary>
	''' A fixed 15-minute clock-skew allowance; each read builds a new TimeSpan.
	''' </summary>
	Public Shared ReadOnly Property DefaultClockSkew As TimeSpan
		Get
			Return TimeSpan.FromMinutes(15)
		End Get
	End Property

	''' <summary>
	''' Marks r as a failed login and derives its error code from ex. The default code
	''' FailedAuthentication is replaced only when ex wraps a FaultException whose top code is
	''' Sender and whose subcode chain yields at least one name. For example, the subcodes Locked,
	''' NotifyUserException, Expired give "Locked.Expired".
	''' </summary>
	Public Shared Sub UpdateLoginResult(ByRef r As Wcf.ServiceContracts.LoginResult, ex As Exception)
		r.Success = False
		r.ErrorDescription = LogService.GetExceptionMessage(ex, ExceptionContext.UserMessage)
		r.ErrorCode = "FailedAuthentication"
		Dim faultException = TryCast(ex.InnerException, ServiceModel.FaultException)
		If faultException IsNot Nothing AndAlso faultException.Code IsNot Nothing AndAlso faultException.Code.Name = "Sender" Then
			Dim sb As New StringBuilder
			CollectErrorCode(sb, faultException.Code.SubCode)
			If sb.Length > 0 Then
				r.ErrorCode = sb.ToString
			End If
		End If
	End Sub

	''' <summary>
	''' Walks the subcode chain depth-first, appending each name with a dot separator and skipping
	''' NotifyUserException entries; a Nothing code ends the recursion.
	''' </summary>
	Private Shared Sub CollectErrorCode(sb As StringBuilder, code As ServiceModel.FaultCode)
		If code IsNot Nothing Then
			If code.Name <> "NotifyUserException" Then
				If sb.Length > 0 Then
					sb.Append(".")
				End If
				sb.Append(code.Name)
			End If
			CollectErrorCode(sb, code.SubCode)
		End If
	End Sub

	''' <summary>
	''' Checks a server chosen for localInfo and returns its login outcome, without comparing it to
	''' Settings.ServerUid. The server URL is first fetched with a plain HTTP GET so that an error
	''' page can be shown as a readable message. A full login then runs, and on success the server
	''' capabilities are copied into localInfo.ServerInfo and returned as Dbuid.
	''' </summary>
	Public Shared Function TryLogin(localInfo As LocalDbInfo, parameters As ServiceManagerInitParameters) As SyncLoginResult
		Try
			Using client As New Net.WebClient
				' Only the success or failure of the request matters; the body is discarded.
				Dim redirect = client.DownloadString(localInfo.ServerInfo.Server)
			End Using
		Catch ex As Net.WebException
			' raiseOriginal stays True when there is no response or reading it fails, so the
			' original WebException is rethrown unchanged.
			Dim raiseOriginal = True
			Dim nu As Exception = Nothing
			Try
				Using response = ex.Response
					If response IsNot Nothing Then
						Using stream = response.GetResponseStream
							Using sr As New IO.StreamReader(stream)
								Dim html = sr.ReadToEnd()
								' The HTML body of the error response becomes the message text.
								' Exit Try leaves through the Using blocks, which close the stream
								' and the response. If CreateFromHtml returns Nothing, neither
								' throw below fires and the login attempt goes ahead.
								nu = NotifyUserException.CreateFromHtml(ex, html)
								raiseOriginal = False
								Exit Try
							End Using
						End Using
					End If
				End Using
			Catch
			End Try
			If raiseOriginal Then Throw
			If nu IsNot Nothing Then Throw nu
		End Try
		Dim lr As Wcf.ServiceContracts.LoginResult
		Using sm As ServiceManager(Of Wcf.ServiceContracts.IClientDataService) = New ServiceManager(Of Wcf.ServiceContracts.IClientDataService)(localInfo, Nothing, parameters)
			lr = sm.FullLogin(True)
		End Using
		' A failure with an empty ErrorCode gets one more attempt with FullLogin(False) on a fresh
		' manager; a failure that carries a code is kept as it is.
		If Not lr.Success AndAlso String.IsNullOrEmpty(lr.ErrorCode) Then
			Using sm2 As ServiceManager(Of Wcf.ServiceContracts.IClientDataService) = New ServiceManager(Of Wcf.ServiceContracts.IClientDataService)(localInfo, Nothing, parameters)
				lr = sm2.FullLogin(False)
			End Using
		End If
		' Any incompatibilities the server reports go to the registered notifier before the result
		' is inspected.
		SyncHelper.NotifyIncompatibilities(lr)
		Dim result = New SyncLoginResult() With {.LoginResult = lr}
		If lr.Success Then
			' An empty UID on a successful login is treated as an unsupported server database and
			' shown to the user.
			If lr.UID = Guid.Empty Then Throw New NotifyUserException("Unsupported version of server database")
			Dim serverInfo = localInfo.ServerInfo
			' The server's version options decide the device-ID tracking mode and the custom-field
			' mode stored in ServerInfo.
			If lr.Version.SupportsOption(Wcf.ServiceContracts.VersionOption.KeepServerDeviceID) Then
				serverInfo.TrackServerMode = TrackServerMode.DeviceIdOnServer
			Else
				serverInfo.TrackServerMode = TrackServerMode.RestrictedServerDeviceid
			End If
			If lr.Version.SupportsOption(Wcf.ServiceContracts.VersionOption.CustomFields) Then
				' Mode 1 for CustomFields, or 2 when CustomFieldsNative is also offered, capped by
				' what the client supports. For example, a server offering native fields with a
				' CustomFieldsModeSupported of 1 yields 1. A server without CustomFields gets 0.
				Dim customFieldsMode = 1
				If lr.Version.SupportsOption(Wcf.ServiceContracts.VersionOption.CustomFieldsNative) Then customFieldsMode = 2
				serverInfo.CustomFieldsMode = Math.Min(customFieldsMode, ConnectionManager.CustomFieldsModeSupported)
			Else
				serverInfo.CustomFieldsMode = 0
			End If
			serverInfo.ServerDbId = lr.UID
			result.Dbuid = serverInfo
			result.Version = lr.Version.Revision
		End If
		Return result
	End Function

	''' <summary>
	''' Asks the server to delete an account through a manager built without local database info and
	''' returns the service's answer; the manager is disposed on return.
	''' </summary>
	Public Shared Function DeleteAccount(accountId As Guid) As Boolean
		Using sm = New ServiceManager(Of Wcf.ServiceContracts.IClientDataService)(Nothing, ServiceManagerInitParameters.Create(True))
			Return sm.Manager.DeleteAccount(accountId)
		End Using
	End Function

	''' <summary>
	''' Logs in through GetServiceManager and returns the data-service proxy. serviceObj receives
	''' the owning manager, which the caller must dispose to release the connection. Login failures
	''' throw from GetServiceManager, so both outputs are set only after a successful, UID-checked
	''' login.
	''' </summary>
	Public Shared Function GetServiceObject(ByRef serviceObj As IComponent, ByRef r As Wcf.ServiceContracts.LoginResult, parameters As ServiceManagerInitParameters) As Wcf.ServiceContracts.IClientDataService
		Trace.TraceInformation("Connecting to the server")
		Dim sm = GetServiceManager(r, parameters)
		' Server details are logged only when r.Success is True; this multi-line statement is a
		' single If.
		If r.Success Then Trace.TraceInformation("Server UID {0}, version {1}-{2}-{3}, chunk size {4}",
			r.UID, r.Version.Revision, String.Join(",", r.Version.OptionsTyped), String.Join(",", r.Version.Capabilities), r.ChunkSize)
		serviceObj = sm
		Return sm.Manager
	End Function

	''' <summary>
	''' Same as GetServiceObject but for any contract T, whose type also picks the transport through
	''' DetermineUseMtom.
	''' </summary>
	Public Shared Function GetService(Of T As Wcf.ServiceContracts.IClientServiceBase)(parameters As ServiceManagerInitParameters, ByRef serviceObj As IComponent, ByRef r As Wcf.ServiceContracts.LoginResult) As T
		Dim sm = GetServiceManager(Of T)(r, parameters)
		serviceObj = sm
		Return sm.Manager
	End Function

	''' <summary>
	''' The login result is discarded; only the connected service and its owning manager reach the
	''' caller.
	''' </summary>
	Public Shared Function CreateClientDataService(ByRef serviceObj As IComponent, parameters As ServiceManagerInitParameters) As Wcf.ServiceContracts.IClientDataService
		Dim r As Wcf.ServiceContracts.LoginResult = Nothing
		Return GetService(Of Wcf.ServiceContracts.IClientDataService)(parameters, serviceObj, r)
	End Function

	Public Shared Function GetServiceManager(ByRef loginResult As Wcf.ServiceContracts.LoginResult, parameters As ServiceManagerInitParameters) As ServiceManager(Of Wcf.ServiceContracts.IClientDataService)
		Return GetServiceManager(Of Wcf.ServiceContracts.IClientDataService)(loginResult, parameters)
	End Function

#Region "ServiceManager creation"

	''' <summary>
	''' Builds a manager bound to a given local database description, with the transport chosen from
	''' T.
	''' </summary>
	Private Shared Function CreateServiceManager(Of T As Wcf.ServiceContracts.IClientServiceBase)(dbInfo As LocalDbInfo, parameters As ServiceManagerInitParameters) As ServiceManager(Of T)
		Return New ServiceManager(Of T)(dbInfo, DetermineUseMtom(Of T), parameters)
	End Function

	''' <summary>
	''' Maps the contract type to a transport flag. IMtomDataService gives True, IXmlDataService
	''' gives False, and any other contract gives Nothing, which leaves the choice to
	''' ServiceManager.
	''' </summary>
	Private Shared Function DetermineUseMtom(Of T)() As Boolean?
		If GetType(T) Is GetType(Wcf.ServiceContracts.IMtomDataService) Then
			Return True
		End If
		If GetType(T) Is GetType(Wcf.ServiceContracts.IXmlDataService) Then
			Return False
		End If
		Return Nothing
	End Function

	''' <summary>
	''' Builds a manager from parameters only; the central login path below uses this overload.
	''' </summary>
	Private Shared Function CreateServiceManager(Of T As Wcf.ServiceContracts.IClientServiceBase)(parameters As ServiceManagerInitParameters) As ServiceManager(Of T)
		Return New ServiceManager(Of T)(DetermineUseMtom(Of T), parameters)
	End Function

	''' <summary>
	''' Passes the login result to an Action(Of LoginResult) registered with GCF when the server
	''' lists any incompatibilities. Errors from the lookup or the handler are swallowed, so a
	''' notifier problem does not stop the login.
	''' </summary>
	Private Shared Sub NotifyIncompatibilities(r As Wcf.ServiceContracts.LoginResult)
		If r.Incompatibilities IsNot Nothing AndAlso
			r.Incompatibilities.Length > 0 Then
			Try
				Dim msg As System.Action(Of Wcf.ServiceContracts.LoginResult) = Nothing
				GCF.GetService(msg)
				If msg IsNot Nothing Then
					msg(r)
				End If
			Catch ex As Exception
			End Try
		End If
	End Sub

	''' <summary>
	''' Central login path for the current local database. It requires a working client database
	''' connection and logs in, retrying once when the failure has no error code. It then checks
	''' that the server is the one stored in Settings.ServerUid. On each failure the manager is
	''' disposed before throwing, so the caller receives a manager only after every check passed,
	''' and then owns it.
	''' </summary>
	Private Shared Function GetServiceManager(Of T As Wcf.ServiceContracts.IClientServiceBase)(ByRef loginResult As Wcf.ServiceContracts.LoginResult, parameters As ServiceManagerInitParameters) As ServiceManager(Of T)
		If Not ConnectionManager.IsConnection(True) Then Throw New Exception("Cannot connect to client database.")
		Dim sm As ServiceManager(Of T) = CreateServiceManager(Of T)(parameters)
		loginResult = sm.FullLogin(True)
		If Not loginResult.Success AndAlso String.IsNullOrEmpty(loginResult.ErrorCode) Then
			sm.Dispose()
			sm = CreateServiceManager(Of T)(parameters)
			loginResult = sm.FullLogin(False)
		End If
		NotifyIncompatibilities(loginResult)
		If Not loginResult.Success Then
			sm.Dispose()
			' The two authentication codes become a generic "Login failed." message with the
			' server description as detail. Any other code with both a code and a description is
			' shown with that description. Everything else falls through to the generic connection
			' message.
			Select Case loginResult.ErrorCode
				Case "FailedAuthentication", "LOGINFAILED"
					Dim u = New NotifyUserException("Login failed.", loginResult.ErrorDescription)
					u.ErrorCode = loginResult.ErrorCode
					Throw u
				Case Else
					If Not String.IsNullOrEmpty(loginResult.ErrorCode) AndAlso
						Not String.IsNullOrEmpty(loginResult.ErrorDescription) Then
						Dim nu = New NotifyUserException(loginResult.ErrorDescription)
						nu.ErrorCode = loginResult.ErrorCode
						Throw nu
					End If
			End Select
			Throw New NotifyUserException("Cannot connect to server database.")
		End If
		Dim uid = loginResult.UID
		' An empty UID cannot be compared with the stored server identity below, so the server
		' database is rejected as too old.
		If uid.Equals(Guid.Empty) Then
			sm.Dispose()
			Throw New Exception("An old version of server database.")
		End If
		' Settings.ServerUid holds the server this local database was first synchronized with; a
		' different UID is refused so that the local data is not synchronized against another
		' server.
		If Not Settings.ServerUid.Equals(uid) Then
			sm.Dispose()
			Throw New Exception("The local database can't be synchronized with current server database." + Environment.NewLine +
								"Please select a server database, which was the first for the current local database.")
		End If
		Return sm
	End Function

#End Region

	''' <summary>
	''' Runs one synchronization pass on the calling thread and returns the backstage information
	''' the wrapper filled in during GetChanges. The Owners table is removed from the agent's table
	''' list before Synchronize, so this pass leaves it out.
	''' </summary>
	Public Shared Function SyncInBackground(Optional uploadOnly As Boolean = False) As SyncBackstageInformation
		Dim bw As SyncBackstageInformation = Nothing
		Dim sserverInfo As New ServerSyncInfo
		Using agent As SyncAgent = GetSyncAgent(uploadOnly, bw, False)
			agent.Configuration.SyncTables.Remove("Owners")
			agent.Synchronize()
		End Using
		Return bw
	End Function

	''' <summary>
	''' Builds a SyncAgent wired to the server through WcfSyncWrapper. The factory's parameters must
	''' be assigned before Create so that the agent is built with this compression mode, upload-only
	''' flag and first-sync flag. syncBackstage receives the wrapper's SyncBackstageInformation,
	''' which fills in as the agent runs.
	''' </summary>
	Public Shared Function GetSyncAgent(serverUploadOnly As Boolean, ByRef syncBackstage As SyncBackstageInformation, firstSync As Boolean) As SyncAgent
		GlobalCache.ClearCache()
		Dim mode As New Wcf.ServiceContracts.CompressionMode() With {.CompressionMode = Wcf.ArchiveCompressionMode.DotNetGZip}
		Dim fact As IClassFactory(Of SyncAgent) = Nothing
		GCF.GetService(Of IClassFactory(Of SyncAgent))(fact)
		Dim syncAgentParameters = New SyncAgentParameters With {
			.CompressionMode = mode,
			.ServerUploadOnly = serverUploadOnly,
			.FirstSync = firstSync}
		' The factory obtained from GCF must also implement IInitializer(Of SyncAgentParameters);
		' otherwise this cast throws.
		CType(fact, IInitializer(Of SyncAgentParameters)).Parameters = syncAgentParameters
		Dim sa = fact.Create
		Try
			' When the current user's sync registry key names an existing folder under
			' CopyDbOnSyncFolder, a backup of the local database is written there before syncing.
			' Any error here is ignored, so a failed backup does not stop the sync.
			Using regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\WellaBex\TE_Sync1.0", False)
				If regKey IsNot Nothing Then
					Dim dest As String = CType(regKey.GetValue("CopyDbOnSyncFolder"), String)
					If Not String.IsNullOrEmpty(dest) AndAlso IO.Directory.Exists(dest) Then
						DataLayer.DatabaseHelper.DbFactory.MakeBackupOnSync(Settings.GetLocalDatabase.DbName, dest)
					End If
				End If
			End Using
		Catch
		End Try

		' The agent is passed twice through TryCast: once to receive the login result and once as
		' the apply-completion callback. Either may be Nothing if the agent does not implement
		' that interface.
		Dim wrapper As New WcfSyncWrapper(mode, TryCast(sa, IInitializer(Of Wcf.ServiceContracts.LoginResult)), TryCast(sa, ISyncAgentProxy), syncAgentParameters)
		syncBackstage = wrapper.SyncBackstage
		sa.RemoteProvider = New ServerSyncProviderProxy(wrapper)
		Return sa
	End Function

	''' <summary>
	''' Uploads every .csat file in the attachments temp folder, smallest first, sharing one 1 MiB
	''' buffer. Returns the number uploaded and reports failures through failedAttachments. A
	''' Nothing service or an empty folder returns 0 with no failures, and files that fail stay in
	''' the folder.
	''' </summary>
	Public Shared Function UploadAttachments(clientService As Wcf.ServiceContracts.IClientDataService, allowChunks As Boolean, ByRef failedAttachments As Integer) As Integer
		Dim attachmentsDir = New IO.DirectoryInfo(AttachmentsHelper.GetTempFolder)
		Dim fs = attachmentsDir.GetFiles("*.csat")
		failedAttachments = 0
		Dim result As Integer = 0
		If clientService Is Nothing OrElse
			fs.Length = 0 Then Return result
		Dim maxChunk = 1024 * 1024
		Dim buffer = New Byte(maxChunk - 1) {}
		For Each fi In fs.OrderBy(Function(x) x.Length)
			If UploadAttachmentInternal(clientService, allowChunks, fi, buffer, maxChunk) Then
				result += 1
			Else
				failedAttachments += 1
			End If
		Next
		Return result
	End Function

	''' <summary>
	''' Uploads one file, sizing the buffer to the file or to maxChunk, whichever is smaller, and
	''' halving it while allocation runs out of memory. For example, a 6 MiB file with a larger
	''' maxChunk tries 6,291,456 bytes, then 3,145,728, then 1,572,864. A failure at 1,572,864 is
	''' rethrown because that size is not above 2 MiB. The allocated length then serves as the chunk
	''' size.
	''' </summary>
	Public Shared Function UploadAttachment(clientService As Wcf.ServiceContracts.IClientDataService, allowChunks As Boolean, fi As IO.FileInfo, maxChunk As Integer) As Boolean
		Dim fullLen = maxChunk - 1
		If fi.Length < fullLen Then
			fullLen = CInt(fi.Length)
		End If
		Dim buffer As Byte() = Nothing
		Do
			Try
				buffer = New Byte(fullLen) {}
			Catch ex As OutOfMemoryException
				If fullLen > 2 * 1024 * 1024 Then ' allows to fallback to no less then 1 MiB
					fullLen /= 2
					Continue Do
				End If
				Throw
			End Try
			Exit Do
		Loop
		Return UploadAttachmentInternal(clientService, allowChunks, fi, buffer, buffer.Length)
	End Function

	''' <summary>
	''' Sends fi under its file name unless the server already has an attachment with that name. A
	''' file that fits in maxChunk, or any file when chunks are not allowed, goes in one
	''' SetAttachmentFile call. Larger files are sent as UploadAttachmentFile pieces with their byte
	''' offsets and then finished by a call with Nothing data. Returns True when the server has the
	''' file; errors are logged and give False.
	''' </summary>
	Private Shared Function UploadAttachmentInternal(clientService As Wcf.ServiceContracts.IClientDataService, allowChunks As Boolean, fi As IO.FileInfo, buffer As Byte(), maxChunk As Integer) As Boolean
		Dim uploaded = False
		Dim pos As Long
		Dim chunkLen As Integer = 0
		Try
			Trace.TraceInformation("Attempting to upload file {0}, length {1:#,##0}", fi.Name, fi.Length)
			If Not clientService.IsAttachmentExist(fi.Name) Then
				Using fs = fi.OpenRead
					If fs.Length <= maxChunk OrElse Not allowChunks Then
						' pos and chunkLen only feed the error log: -1 marks the single-call
						' upload, -2 marks the finishing call, and otherwise pos is the offset of
						' the chunk in flight.
						pos = -1
						chunkLen = CInt(fs.Length)
						Dim data = New Byte(chunkLen - 1) {}
						fs.Read(data, 0, chunkLen)
						uploaded = clientService.SetAttachmentFile(fi.Name, data)
					Else
						Dim myPos As Long = 0
						While myPos < fs.Length
							pos = fs.Position
							chunkLen = CInt(Math.Min(fs.Length - myPos, maxChunk))
							Dim total = fs.Read(buffer, 0, chunkLen)
							Dim b As Byte()
							' A read shorter than the buffer, such as the final piece, is copied
							' into an exact-size array so the server gets only the bytes read. For
							' example, a 2.5 MiB file with a 1 MiB buffer sends 1,048,576 bytes at
							' offset 0, 1,048,576 bytes at 1,048,576 and 524,288 bytes at
							' 2,097,152.
							If total <> buffer.Length Then
								b = New Byte(total - 1) {}
								Array.Copy(buffer, b, total)
							Else
								b = buffer
							End If
							clientService.UploadAttachmentFile(fi.Name, b, myPos)
							myPos += total
						End While
						pos = -2
						chunkLen = 0
						' A call with Nothing data at offset 0 ends the chunked upload for this
						' name.
						clientService.UploadAttachmentFile(fi.Name, Nothing, 0)
						uploaded = True
					End If
				End Using
			Else
				' An attachment already on the server counts as uploaded, so the local copy is
				' removed below.
				uploaded = True
			End If
		Catch ex As Exception
			LogService.Log(ex, String.Format("An exception occurred while uploading {0} at position {1:#,##0}, chunk length {2:#,##0}", fi.FullName, pos, chunkLen))
			uploaded = False
		End Try
		' After a successful upload the local .csat file and its companion .source file are
		' deleted. Delete errors are ignored, so a leftover file is offered again on a later run,
		' where the existence check above accepts it.
		If uploaded Then
			Try
				fi.Delete()
			Catch
				'ignore it 
			End Try
			Try
				Dim si = New IO.FileInfo(IO.Path.ChangeExtension(fi.FullName, "source"))
				If si.Exists Then si.Delete()
			Catch
				'ignore it 
			End Try
		End If
		Return uploaded
	End Function

	''' <summary>
	''' Times an operation from construction to Dispose and logs it when it took over one second or
	''' MarkSuccess was never called, so fast successful calls stay out of the log. For example, a
	''' 400 ms call without MarkSuccess logs "FAILED", while a 1.5 s successful call logs "completed
	''' successfully".
	''' </summary>
	Private Class ProfileHelper
		Implements IDisposable

		Private _check As String
		Private _success As Boolean
		''' <summary>
		''' The start time is captured when the instance is created, which is the start of the Using
		''' block.
		''' </summary>
		Private dt As DateTime = DateTime.Now
		Public Sub New(check As String)
			_check = check
		End Sub

		Public Sub MarkSuccess()
			_success = True
		End Sub

		' IDisposable
		Protected Overridable Sub Dispose(disposing As Boolean)
			If Not Me.disposedValue Then
				If disposing Then
					Dim diff = Date.Now.Subtract(dt)
					If diff > TimeSpan.FromSeconds(1) OrElse Not _success Then
						Dim sucess As String
						If _success Then
							sucess = "completed successfully"
						Else
							sucess = "FAILED"
						End If
						' The arguments are ordered name, elapsed ms, outcome, to match the {0}
						' {2} in {1} placeholders.
						LogService.LogInformation("{0} {2} in {1:#,##0} ms", _check, diff.TotalMilliseconds, sucess)

					End If
				End If
			End If
			' Set outside the checks so that any later Dispose call logs nothing.
			Me.disposedValue = True
		End Sub

		' This code added by Visual Basic to correctly implement the disposable pattern.
		Public Sub Dispose() Implements IDisposable.Dispose
			' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
			Dispose(True)
			GC.SuppressFinalize(Me)
		End Sub

#Region "IDisposable Support"
		Private disposedValue As Boolean ' To detect redundant calls
#End Region

	End Class

	''' <summary>
	''' Adapts the sync agent's remote-provider calls (GetSchema, GetServerInfo, GetChanges and
	''' ApplyChanges) to the client data service. It logs in lazily on first use and keeps one
	''' manager for reads and chunk transfers and a separate one for ApplyChanges. Managers are
	''' dropped between steps so that later calls log in again.
	''' </summary>
	Private Class WcfSyncWrapper
		Implements IDisposable

		''' <summary>
		''' Filled in during GetChanges and returned to GetSyncAgent's caller through SyncBackstage.
		''' </summary>
		Dim _syncBackstage As New SyncBackstageInformation
		Dim _syncServerInfo As ServerSyncInfo
		''' <summary>
		''' Read-side connection created by EnsureLogin and used through SyncService; Nothing means
		''' the next use logs in again.
		''' </summary>
		Dim _serviceManagerGet As ServiceManager(Of Wcf.ServiceContracts.IClientDataService)
		''' <summary>
		''' Connection used only by ApplyChanges, created with a minimum timeout sized to the
		''' upload.
		''' </summary>
		Dim _serviceManagerApply As ServiceManager(Of Wcf.ServiceContracts.IClientDataService)
		Dim _mode As Wcf.ServiceContracts.CompressionMode
		Private ReadOnly _syncAgent As IInitializer(Of Wcf.ServiceContracts.LoginResult)
		Private ReadOnly _syncCallback As ISyncAgentProxy
		Private ReadOnly _syncAgentParameters As SyncAgentParameters
		''' <summary>
		''' Reading this property logs in if needed, because the server version and options come
		''' from the login result.
		''' </summary>
		Public ReadOnly Property SyncServerInfo As ServerSyncInfo
			Get
				EnsureLogin()
				Return _syncServerInfo
			End Get
		End Property
		Public ReadOnly Property SyncBackstage As SyncBackstageInformation
			Get
				Return _syncBackstage
			End Get
		End Property
		''' <summary>
		''' minTimeout applies only when the manager is created; a later call reuses the existing
		''' manager and ignores the new value.
		''' </summary>
		Private Function GetServiceManagerApply(minTimeout As TimeSpan) As ServiceManager(Of Wcf.ServiceContracts.IClientDataService)
			If _serviceManagerApply Is Nothing Then
				Dim p = ServiceManagerInitParameters.Create(False)
				p.MinTimeout = minTimeout
				EnsureLogin(_serviceManagerApply, p)
			End If
			Return _serviceManagerApply
		End Function
		''' <summary>
		''' Creates the read-side connection if it is missing and refreshes what derives from its
		''' login: the server version and options, the schema warning, the account-name index, and
		''' the login result handed to the agent. Nothing happens while a connection exists.
		''' </summary>
		Private Sub EnsureLogin()
			If _serviceManagerGet IsNot Nothing Then Return
			Dim p = ServiceManagerInitParameters.Create(False)
			p.FirstSync = _syncAgentParameters.FirstSync
			Dim r = EnsureLogin(_serviceManagerGet, p)
			_syncServerInfo = New ServerSyncInfo With {
				.Version = r.Version.Revision,
				.Options = r.Version.OptionsTyped}
			Dim utility As ISyncUtility = Nothing
			GCF.GetService(Of ISyncUtility)(utility)
			' Warns when the server reports a schema version lower than the client's. For example,
			' server 40 with client 42 warns, while a server version of 0 skips the check.
			If _syncServerInfo.Version > 0 AndAlso _syncServerInfo.Version < utility.ClientApplicationSchemaVersion Then
				LogService.Notify(New NotifyUserException(String.Format("Schema mismatch {0}/{1}!. You are running application with higher schema version {0} than your server supports ({1}). Please contact your administrator to ensure that no data is lost during synchronization", utility.ClientApplicationSchemaVersion, _syncServerInfo.Version)), "Potential sync problem")
			End If
			Try
				' Index errors are logged but do not stop the sync.
				DataLayer.TAccounts.UpdateIndexOnAccountName(_syncServerInfo.SupportsOption(Wcf.ServiceContracts.VersionOption.AccountNameSearch))
			Catch ex As Exception
				LogService.Log(ex, "UpdateIndexOnAccountName")
			End Try

			If _syncAgent IsNot Nothing Then
				_syncAgent.Parameters = r
			End If
		End Sub

		''' <summary>
		''' Logs into the given slot only when the slot is empty and returns that login result; a
		''' filled slot returns Nothing. Login failures throw from SyncHelper.GetServiceManager and
		''' leave the slot Nothing.
		''' </summary>
		Private Function EnsureLogin(ByRef _serviceManager As ServiceManager(Of Wcf.ServiceContracts.IClientDataService), syncPars As ServiceManagerInitParameters) As Wcf.ServiceContracts.LoginResult
			If _serviceManager Is Nothing Then
				Dim r As Wcf.ServiceContracts.LoginResult = Nothing
				_serviceManager = SyncHelper.GetServiceManager(r, syncPars)
				Return r
			End If
			Return Nothing
		End Function

		Private ReadOnly Property SyncService As Wcf.ServiceContracts.IClientDataService
			Get
				EnsureLogin()
				Return _serviceManagerGet.Manager
			End Get
		End Property
		Public Sub New(mode As Wcf.ServiceContracts.CompressionMode, agent As IInitializer(Of Wcf.ServiceContracts.LoginResult), syncCallback As ISyncAgentProxy, syncAgentParameters As SyncAgentParameters)
			_syncAgent = agent
			_mode = mode
			_syncAgentParameters = syncAgentParameters
			_syncCallback = syncCallback
			' An UploadChunkSizeKb value in the machine registry overrides the 5 MiB default chunk
			' size. The value is read in kilobytes and accepted from 1 KB up, so 512 gives 524,288
			' bytes. Unreadable values are ignored. The field initializer runs before this body,
			' so the registry value takes precedence.
			Using mtomReg = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\WellaBex\ClarityWcfServer")
				If mtomReg IsNot Nothing Then
					Try
						Dim newValue = Convert.ToInt32(mtomReg.GetValue("UploadChunkSizeKb")) * 1024
						If newValue >= 1024 Then
							MaxChunkLen = newValue
						End If
					Catch ex As Exception

					End Try
				End If
			End Using
		End Sub

		Private ReadOnly MaxChunkLen As Integer = 5 * 1024 * 1024
		''' <summary>
		''' Returns the payload as a byte array, or pre-uploads it through PreUploadChunk and
		''' returns Nothing in its place. The chunked path needs the server to support chunked
		''' uploads and the stream to be over MaxChunkLen or already backed by a temp file. Checking
		''' SyncServerInfo may log in. The stream is disposed on both paths, so callers must not
		''' reuse b.
		''' </summary>
		Private Function ConvertToChunks(b As Wcf.HybridStream) As Byte()
			If SyncServerInfo.SupportsUploadsInChunks Then
				If b.Length > MaxChunkLen OrElse b.HasTempFileAlready Then
					Dim cks = b.CreateChunks()
					cks.Initialize(MaxChunkLen)
					Dim mb As Byte()
					Do
						mb = cks.GetNextChunk()
						If mb Is Nothing Then
							Exit Do
						End If
						SyncService.PreUploadChunk(mb)
					Loop
					b.Dispose()
					Return Nothing
				End If
			End If
			Dim res = b.ToArray
			b.Dispose()
			Return res
		End Function

		''' <summary>
		''' Looked up from GCF on each read rather than cached.
		''' </summary>
		Private ReadOnly Property SyncUtility As ISyncUtility
			Get
				Dim utility As ISyncUtility = Nothing
				GCF.GetService(Of ISyncUtility)(utility)
				Return utility
			End Get
		End Property

		''' <summary>
		''' Tries each serializer registered for SyncData in turn. A failure with a non-default
		''' serializer moves on to the next one, a failure with the default one propagates, and
		''' running out of serializers raises InvalidOperationException.
		''' </summary>
		Private Function GetHybridStream(SyncData As Wcf.ServiceContracts.SyncData) As Wcf.HybridStream
			For Each sr In GCF.Serializers.GetSerializers(GetType(Wcf.ServiceContracts.SyncData))
				Try
					Return Wcf.GZipHelper.CompressHybrid(SyncData, sr.XmlSerializer, Compression, 0)
				Catch
					If sr.IsDefault Then Throw
				End Try
			Next
			Throw New InvalidOperationException("Unable to serialize to stream")
		End Function

		''' <summary>
		''' Sends local changes to the server and returns the server's SyncContext. The read-side
		''' connection is used first to learn the server clock skew and is then released. The upload
		''' goes through the separate apply connection with a timeout scaled to the payload. The
		''' response is decoded and its dates restored before the agent callback runs.
		''' </summary>
		Public Function ApplyChanges(groupMetadata As SyncGroupMetadata, dataSet As DataSet, syncSession As SyncSession) As SyncContext
			Using profile As New ProfileHelper("Sync::ApplyChanges")
				Dim chunks As Byte()
				Dim dumpDownloadFolder As String = Nothing
				Dim dumpUploadFolder As String = Nothing
				Try
					' Optional dump folders in the current user's sync registry key turn on XML
					' DiffGram copies of the outgoing dataset and the server's result; registry
					' errors leave them off.
					Using regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\WellaBex\TE_Sync1.0", False)
						If regKey IsNot Nothing Then
							dumpDownloadFolder = CType(regKey.GetValue("DumpDownloadFolder"), String)
							dumpUploadFolder = CType(regKey.GetValue("DumpUploadFolder"), String)
						End If
					End Using
				Catch
				End Try

				SyncUtility.PrepareSendDataset(dataSet, Nothing)
				If dataSet IsNot Nothing AndAlso
					Not String.IsNullOrEmpty(dumpUploadFolder) AndAlso
					IO.Directory.Exists(dumpUploadFolder) Then
					Dim n = DateTime.Now
					dataSet.WriteXml(IO.Path.Combine(dumpUploadFolder, String.Format("applysrc_{0:0000}-{1:00}-{2:00}_{3:00}-{4:00}-{5:00}.xml", n.Year, n.Month, n.Day, n.Hour, n.Minute, n.Second)), XmlWriteMode.DiffGram)
				End If
				Dim SyncData = New Wcf.ServiceContracts.SyncData With {.GroupMetadata = groupMetadata, .DataSet = dataSet, .SyncSession = syncSession}
				EnsureLogin()
				' Parameters are added only when absent, so the first skew and start time recorded
				' in this session are kept.
				If Not syncSession.SyncParameters.Contains("ServerSkewMs") Then syncSession.SyncParameters.Add("ServerSkewMs", _serviceManagerGet.ServerTimeSkew.TotalMilliseconds)
				If Not syncSession.SyncParameters.Contains("ClientTimeStartUtc") Then syncSession.SyncParameters.Add("ClientTimeStartUtc", DateTime.UtcNow)
				chunks = Nothing
				' The read-side connection is dropped before the upload. ConvertToChunks may log
				' in again through SyncServerInfo to check chunk support and to pre-upload pieces.
				DisposeOfServiceManager()
				Dim b As Wcf.HybridStream = GetHybridStream(SyncData)
				Dim result As SyncContext
				Try
					' Allows one minute per 100,000 bytes of compressed payload; for example,
					' 6,000,000 bytes give a 60-minute minimum.
					Dim minTimeout As TimeSpan = TimeSpan.FromMinutes(b.Length / 100.0 / 1000.0)
					LogService.LogInformation("Uploading {0:#,##0} kb: estimated minimum timeout is {1}:{2:00}:{3:00}", b.Length / 1024.0, minTimeout.Hours, minTimeout.Minutes, minTimeout.Seconds)
					Dim serviceManagerApply = GetServiceManagerApply(minTimeout)
					' A Nothing argument from ConvertToChunks means the payload was already
					' pre-uploaded in pieces.
					chunks = serviceManagerApply.Manager.ApplyChanges(ConvertToChunks(b))
				Finally
					If b IsNot Nothing Then b.Dispose()
				End Try
				' Releases any read-side connection reopened during chunking. Decoding may reopen
				' it through ProcessChunksToStream when the response comes back in pieces.
				DisposeOfServiceManager()
				result = DeserializeFromBytes(Of SyncContext)(chunks)
				If result.DataSet IsNot Nothing Then
					SyncUtility.RestoreDateInfo(result.DataSet, 0)
					If Not String.IsNullOrEmpty(dumpDownloadFolder) AndAlso
						IO.Directory.Exists(dumpDownloadFolder) Then
						Dim n = DateTime.Now
						result.DataSet.WriteXml(IO.Path.Combine(dumpDownloadFolder, String.Format("applyres_{0:0000}-{1:00}-{2:00}_{3:00}-{4:00}-{5:00}-{6:000}.xml", n.Year, n.Month, n.Day, n.Hour, n.Minute, n.Second, n.Millisecond)), XmlWriteMode.DiffGram)
					End If
				End If
				profile.MarkSuccess()
				_syncCallback.OnApplyChangesComplete()
				Return result
			End Using
		End Function

		''' <summary>
		''' Returns a view of only the added, deleted and modified rows of the table, or Nothing
		''' when the dataset has no such table.
		''' </summary>
		Private Shared Function GetView(ds As DataSet, tableName As String) As DataView
			If Not ds.Tables.Contains(tableName) Then Return Nothing
			Return New DataView(ds.Tables(tableName), "", "",
								DataViewRowState.Added Or DataViewRowState.Deleted _
								Or DataViewRowState.ModifiedCurrent)
		End Function

		Private Shared Function anyInView(ds As DataSet, tableName As String) As Boolean
			Return anyInView(ds, tableName, Nothing, Nothing)
		End Function

		''' <summary>
		''' Reports whether the table has changed rows, optionally narrowed by filter. A missing
		''' check column or any exception returns True, while a missing table returns False. For
		''' example, a Tasks table without an IsCalendar column counts as changed.
		''' </summary>
		Private Shared Function anyInView(ds As DataSet, tableName As String, filter As String, ParamArray checkCols As String()) As Boolean
			Try
				Using dv = GetView(ds, tableName)
					If dv Is Nothing Then Return False
					If checkCols IsNot Nothing Then
						For Each c In checkCols
							If Not dv.Table.Columns.Contains(c) Then
								Return True
							End If
						Next
					End If
					If Not String.IsNullOrEmpty(filter) Then dv.RowFilter = filter
					Return dv.Count > 0
				End Using
			Catch
				Return True
			End Try
		End Function

		''' <summary>
		''' Wraps the single set in an array for the general overload.
		''' </summary>
		Private Shared Sub CollectFromView(hs As HashSet(Of Guid), ds As DataSet, tableName As String, fieldName As String)
			CollectFromView({hs}, ds, tableName, fieldName)
		End Sub

		''' <summary>
		''' Adds the fieldName values of the table's changed rows to every set in hsx. Rows whose
		''' value is not a Guid, and all rows of a table lacking the column, fall back to their
		''' first-column value. Those IDs are looked up in the local database in batches of 999, so
		''' 2,500 IDs take three queries of 999, 999 and 502. Returns at once when hsx is Nothing or
		''' holds only Nothing sets.
		''' </summary>
		Private Shared Sub CollectFromView(hsx As HashSet(Of Guid)(), ds As DataSet, tableName As String, fieldName As String)
			If hsx Is Nothing OrElse hsx.All(Function(h) h Is Nothing) Then Return
			Using dv = GetView(ds, tableName)
				If dv Is Nothing Then Return
				Dim pk0 As New HashSet(Of Guid)
				If dv.Table.Columns.Contains(fieldName) Then
					For i = 0 To dv.Count - 1
						Dim drv = dv.Item(i)
						Dim o = drv(fieldName)
						If TypeOf o Is Guid Then
							For Each hs In hsx
								hs.Add(CType(o, Guid))
							Next
						Else
							o = drv(0)
							If TypeOf o Is Guid Then
								pk0.Add(CType(o, Guid))
							End If
						End If
					Next
				Else
					For i = 0 To dv.Count - 1
						Dim o = dv.Item(i)(0)
						If TypeOf o Is Guid Then
							pk0.Add(CType(o, Guid))
						End If
					Next
				End If
				' Each batch removes its IDs from pk0, so the loop ends once every ID has been
				' queried; null results are skipped.
				Do While pk0.Count > 0
					Using cmd = DataLayer.DatabaseHelper.Instance.CreateCommand(False)
						Dim suffix = ""
						Dim ids = pk0.Take(999).ToArray()
						For Each id In ids
							pk0.Remove(id)
						Next
						DataLayer.DatabaseHelper.AppendWhereIDs(suffix, dv.Table.Columns(0).ColumnName, ids)
						Using r = cmd.ExecuteReader("Select " + fieldName + " From " + tableName + " Where " + suffix)
							While r.Reader.Read
								If Not r.Reader.IsDBNull(0) Then
									For Each hs In hsx
										hs.Add(r.Reader.GetGuid(0))
									Next
								End If
							End While
						End Using
					End Using
				Loop
			End Using
		End Sub

		''' <summary>
		''' Rebuilds a response stream. A Nothing array means the server holds the response in
		''' pieces, which are pulled through GetChunkFromBuffer until Nothing and then rewound to
		''' the start. Otherwise the array is wrapped directly.
		''' </summary>
		Private Function ProcessChunksToStream(b As Byte()) As Wcf.HybridStream
			If b Is Nothing Then
				Dim result = New Wcf.HybridStream
				Do
					Dim chunk = SyncService.GetChunkFromBuffer()
					If chunk Is Nothing Then Exit Do
					result.Write(chunk)
				Loop
				result.Position = 0
				Return result
			Else
				Return New Wcf.HybridStream(b)
			End If
		End Function

		Private ReadOnly Property Compression As Wcf.ArchiveCompressionMode
			Get
				Return _mode.CompressionMode
			End Get
		End Property

		''' <summary>
		''' Calls the service's GetChanges with the encoded request, making at most four attempts on
		''' timeouts and communication errors. The connection is dropped after each failure, so the
		''' next attempt logs in afresh. FaultException is caught first and rethrown at once because
		''' it derives from CommunicationException and carries a server-side fault.
		''' </summary>
		Private Function GetChangesFromServer(data As Wcf.ServiceContracts.SyncData) As SyncContext
			Dim chunks As Byte() = Nothing
			Dim count As Integer = 0
			Do
				count += 1
				Try
					Using LogService.GetInstrumentation("WcfSyncWrapper::GetChangesFromServer")
						Using b = GetHybridStream(data)
							chunks = SyncService.GetChanges(ConvertToChunks(b))
							Exit Do
						End Using
					End Using
				Catch ex As ServiceModel.FaultException
					Throw
				Catch ex As TimeoutException
					LogService.Log(ex.ToString)
					If count > 3 Then Throw
				Catch ex As ServiceModel.CommunicationException
					LogService.Log(ex.ToString)
					If count > 3 Then Throw
				End Try
				DisposeOfServiceManager()
			Loop
			Return DeserializeFromBytes(Of SyncContext)(chunks)
		End Function

		''' <summary>
		''' Decodes a response with each serializer registered for T in turn. A non-default
		''' serializer that fails rewinds the stream for the next one, the default serializer's
		''' failure propagates, and exhausting the list raises InvalidOperationException.
		''' </summary>
		Private Function DeserializeFromBytes(Of T)(b As Byte()) As T
			Using d As Wcf.HybridStream = ProcessChunksToStream(b)
				For Each sr In GCF.Serializers.GetSerializers(GetType(T))
					Try
						Return CType(Wcf.GZipHelper.Decompress(d, sr.XmlSerializer, Compression), T)
					Catch
						If sr.IsDefault Then Throw
						d.Rewind()
					End Try
				Next
			End Using
			Throw New InvalidOperationException("Unable to deserialize")
		End Function

		''' <summary>
		''' Wraps GetChangesFromServer in a time-boxed retry loop. The wrapper's first GetChanges
		''' call allows 30 seconds and later calls allow 5 minutes, with a 500 ms pause between
		''' tries. It gives up once at least three tries have failed and either the deadline has
		''' passed or the try count has reached the window divided by twice the interval. That is
		''' 30,000/500/2 = 30 tries for the first call and 300 for later ones.
		''' </summary>
		Private Function GetChangesFromServerWithRetries(data As Wcf.ServiceContracts.SyncData) As SyncContext
			Dim attemps = 0
			Dim mt As TimeSpan
			If getChangesCount = 0 Then
				mt = TimeSpan.FromSeconds(30)
			Else
				mt = TimeSpan.FromMinutes(5)
			End If
			Dim maxTime = Date.Now.Add(mt)
			Dim interval = 500
			Dim maxAttemps = CInt(mt.TotalMilliseconds / interval / 2)
			Do
				Try
					Return GetChangesFromServer(data)
				Catch ex As ServiceModel.CommunicationException
					' When the login itself failed, _serviceManagerGet is Nothing and the error is
					' rethrown without retrying.
					If _serviceManagerGet Is Nothing Then Throw
					attemps += 1
					If attemps >= 3 AndAlso
						(Date.Now > maxTime OrElse attemps >= maxAttemps) Then Throw
					If _serviceManagerGet IsNot Nothing Then
						' The manager object is kept; only its factory is disposed before the next
						' try.
						_serviceManagerGet.DisposeFactory()
					End If
					LogService.Log(ex, "")
					Threading.Thread.Sleep(interval)
				End Try
			Loop
		End Function

		''' <summary>
		''' Number of completed GetChanges calls; the first call gets the shorter retry window.
		''' </summary>
		Private getChangesCount As Integer
		''' <summary>
		''' Downloads server changes for one sync group and records in the backstage information
		''' which cached objects they affect. Changes to type, product or detail-field definition
		''' tables set the matching refresh set to Nothing instead of collecting IDs; any error
		''' while collecting does the same. Otherwise the IDs of changed link and detail rows are
		''' gathered. Which tables are examined depends on ConnectionManager.CustomFieldsNative.
		''' </summary>
		Public Function GetChanges(groupMetadata As SyncGroupMetadata, syncSession As SyncSession) As SyncContext
			Dim SyncData = New Wcf.ServiceContracts.SyncData With {.GroupMetadata = groupMetadata, .SyncSession = syncSession}

			Using p As New ProfileHelper("Sync::GetChanges")
				Dim er As SyncContext
				Using ph As New ProfileHelper("Sync::GetChangesFromServerWithRetries:" + getChangesCount.ToString)
					er = GetChangesFromServerWithRetries(SyncData)
					ph.MarkSuccess()
				End Using
				getChangesCount += 1
				Dim ds = er.DataSet
				' Changed account rows re-run the account-name index update, which reads
				' SyncServerInfo and so may log in again.
				If anyInView(ds, "Accounts") Then
					Dim si = SyncServerInfo
					DataLayer.TAccounts.UpdateIndexOnAccountName(si.SupportsOption(Wcf.ServiceContracts.VersionOption.AccountNameSearch))
				End If
				SyncUtility.RestoreDateInfo(ds, 0)
				' Only calendar tasks (IsCalendar=1) set RefreshMeetings; a Tasks table without
				' that column also counts as changed.
				If anyInView(ds, "Tasks", "IsCalendar=1", "IsCalendar") Then
					_syncBackstage.RefreshMeetings = True
				End If

				CollectFromView(_syncBackstage.RefreshHFields, ds, "ObjectFeatures", "ObjectID")
				Try
					If ConnectionManager.CustomFieldsNative Then
						If anyInView(ds, "AccountTypes") OrElse
							anyInView(ds, "AccountProducts") OrElse
							anyInView(ds, "AccountDetailFields") Then
							_syncBackstage.RefreshAccounts = Nothing
						Else
							CollectFromView(_syncBackstage.RefreshAccounts, ds, "AccountAccountTypes", "AccountId")
							CollectFromView(_syncBackstage.RefreshAccounts, ds, "AccountAccountProducts", "AccountId")
						End If
					Else
						If anyInView(ds, "AccountTypes") OrElse
							anyInView(ds, "AccountProducts") OrElse
							anyInView(ds, "AccountDetailFields") Then
							_syncBackstage.RefreshAccounts = Nothing
						Else
							CollectFromView(_syncBackstage.RefreshAccounts, ds, "AccountAccountTypes", "AccountId")
							CollectFromView(_syncBackstage.RefreshAccounts, ds, "AccountAccountProducts", "AccountId")
							CollectFromView(_syncBackstage.RefreshAccounts, ds, "AccountDetailData", "AccountId")
						End If
					End If
				Catch ex As Exception
					LogService.Log(ex, "")
					_syncBackstage.RefreshAccounts = Nothing
				End Try
				Try
					If ConnectionManager.CustomFieldsNative Then
						If anyInView(ds, "ContactTypes") OrElse
							anyInView(ds, "ContactProducts") Then
							_syncBackstage.RefreshContacts = Nothing
						Else
							CollectFromView(_syncBackstage.RefreshContacts, ds, "ContactContactTypes", "ContactId")
							CollectFromView(_syncBackstage.RefreshContacts, ds, "ContactContactProducts", "ContactId")
						End If
					Else
						If anyInView(ds, "ContactTypes") OrElse
							anyInView(ds, "ContactProducts") OrElse
							anyInView(ds, "ContactDetailFields") Then
							_syncBackstage.RefreshContacts = Nothing
						Else
							CollectFromView(_syncBackstage.RefreshContacts, ds, "ContactContactTypes", "ContactId")
							CollectFromView(_syncBackstage.RefreshContacts, ds, "ContactContactProducts", "ContactId")
							CollectFromView(_syncBackstage.RefreshContacts, ds, "ContactDetailData", "ContactId")
						End If
					End If
				Catch ex As Exception
					LogService.Log(ex, "")
					_syncBackstage.RefreshContacts = Nothing
				End Try
				' Opportunity, quotation and generic object detail data are examined only in
				' non-native custom-field mode.
				If Not ConnectionManager.CustomFieldsNative Then
					Try
						If anyInView(ds, "OpportunityDetailFields") Then
							_syncBackstage.RefreshOpps = Nothing
						Else
							CollectFromView(_syncBackstage.RefreshOpps, ds, "OpportunityDetailData", "OpportunityId")
						End If
					Catch ex As Exception
						LogService.Log(ex, "")
						_syncBackstage.RefreshOpps = Nothing
					End Try
					Try
						If anyInView(ds, "QuotationDetailFields") Then
							_syncBackstage.RefreshQuotations = Nothing
						Else
							CollectFromView(_syncBackstage.RefreshQuotations, ds, "QuotationDetailData", "QuotationId")
						End If
					Catch ex As Exception
						LogService.Log(ex, "")
						_syncBackstage.RefreshQuotations = Nothing
					End Try
					Try
						If anyInView(ds, "ObjectDetailFields") Then
							_syncBackstage.RefreshSales = Nothing
							_syncBackstage.RefreshLeads = Nothing
							_syncBackstage.RefreshCampaigns = Nothing
							_syncBackstage.RefreshCases = Nothing
						Else
							' One pass over ObjectDetailData adds each ParentId to all four sets
							' at once.
							CollectFromView({_syncBackstage.RefreshSales, _syncBackstage.RefreshLeads, _syncBackstage.RefreshCampaigns, _syncBackstage.RefreshCases}, ds, "ObjectDetailData", "ParentId")
						End If
					Catch ex As Exception
						LogService.Log(ex, "")
						_syncBackstage.RefreshSales = Nothing
						_syncBackstage.RefreshLeads = Nothing
						_syncBackstage.RefreshCampaigns = Nothing
						_syncBackstage.RefreshCases = Nothing
					End Try
				End If

				' The downloaded dataset goes through the same PrepareSendDataset step used for
				' outgoing data before it is dumped and returned.
				SyncUtility.PrepareSendDataset(ds, Nothing)
				Dim DumpDownloadFolder As String = Nothing
				Try
					Using regKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\WellaBex\TE_Sync1.0", False)
						If regKey IsNot Nothing Then
							DumpDownloadFolder = CType(regKey.GetValue("DumpDownloadFolder"), String)
						End If
					End Using
				Catch
				End Try
				' When a dump folder is configured, the dataset is written as a DiffGram, with a
				' matching .txt file listing the request and response anchors.
				If Not String.IsNullOrEmpty(DumpDownloadFolder) AndAlso
					ds IsNot Nothing AndAlso
					IO.Directory.Exists(DumpDownloadFolder) Then
					Dim n = DateTime.Now
					Dim fileName = IO.Path.Combine(DumpDownloadFolder, String.Format("getchanges_{0:0000}-{1:00}-{2:00}_{3:00}-{4:00}-{5:00}-{6:000}.xml", n.Year, n.Month, n.Day, n.Hour, n.Minute, n.Second, n.Millisecond))
					ds.WriteXml(fileName, XmlWriteMode.DiffGram)
					IO.File.WriteAllText(IO.Path.ChangeExtension(fileName, "txt"), String.Join(Environment.NewLine, {
						String.Format("Anchors {0} to {1}", GetAnchorInfo(groupMetadata.NewAnchor), GetAnchorInfo(groupMetadata.MaxAnchor)),
						String.Format("Response Anchors {0} to {1}", GetAnchorInfo(er.NewAnchor), GetAnchorInfo(er.MaxAnchor))
						}))
				End If
				p.MarkSuccess()
				Return er
			End Using
		End Function


		''' <summary>
		''' Renders an anchor for the dump file: "(null)" when empty, otherwise its integer value,
		''' then its date, and finally the raw bytes in Base64.
		''' </summary>
		Private Shared Function GetAnchorInfo(anchor As SyncAnchor) As String
			If anchor Is Nothing OrElse anchor.IsNull OrElse anchor.Anchor Is Nothing Then Return "(null)"
			Dim i = GetIntFromAnchor(anchor)
			If i IsNot Nothing Then Return i.ToString
			Dim dt = GetDateFromAnchor(anchor)
			If dt IsNot Nothing Then Return dt.ToString
			Return Convert.ToBase64String(anchor.Anchor)
		End Function

		''' <summary>
		''' Returns the anchor as a DateTime when its bytes hold a binary-serialized DateTime, or
		''' Nothing on any failure; AnchorBinder limits deserialization to DateTime and Int32.
		''' </summary>
		Public Shared Function GetDateFromAnchor(a As SyncAnchor) As DateTime?
			If Not a.IsNull Then
				Try
					Using s = New IO.MemoryStream(a.Anchor)
						Dim b As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
						b.Binder = New AnchorBinder
						Return CDate(b.Deserialize(s))
					End Using
				Catch
				End Try
			End If
			Return Nothing
		End Function

		''' <summary>
		''' Same as GetDateFromAnchor for an Int32 anchor; a DateTime payload fails the CInt
		''' conversion and yields Nothing.
		''' </summary>
		Public Shared Function GetIntFromAnchor(a As SyncAnchor) As Integer?
			If Not a.IsNull Then
				Try
					Using s = New IO.MemoryStream(a.Anchor)
						Dim b As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
						b.Binder = New AnchorBinder
						Return CInt(b.Deserialize(s))
					End Using
				Catch
				End Try
			End If
			Return Nothing
		End Function

		''' <summary>
		''' Rejects every serialized type except DateTime and Int32, matched by full type name, so
		''' the formatter fails instead of creating other types.
		''' </summary>
		Private Class AnchorBinder
			Inherits Runtime.Serialization.SerializationBinder

			Public Overrides Function BindToType(assemblyName As String, typeName As String) As Type
				If typeName = GetType(DateTime).FullName OrElse typeName = GetType(Integer).FullName Then
					Return Type.GetType(typeName)
				End If
				Throw New Runtime.Serialization.SerializationException("Unexpected anchor type " + typeName)
			End Function
		End Class

		''' <summary>
		''' Requests the schemas of the named tables. Serializers are tried in order, but once one
		''' has encoded the request, any later error, including one from the service call, is
		''' rethrown rather than retried with another serializer. Date columns in the returned
		''' schema are adjusted by ChangeDatetimeColumnMode.
		''' </summary>
		Public Function GetSchema(tableNames() As String, syncSession As SyncSession) As SyncSchema
			Using p As New ProfileHelper("Sync::GetSchema")
				Dim SyncData = New Wcf.ServiceContracts.SyncData With {.SyncSession = syncSession}
				Dim tables As New List(Of String)
				For Each ts In tableNames
					tables.Add(ts)
				Next
				Dim tabledef As Byte() = Nothing
				For Each serializer In GCF.Serializers.GetSerializers(GetType(Wcf.ServiceContracts.SyncData))
					Dim enc = False
					Try
						Using mx = Wcf.GZipHelper.CompressHybrid(SyncData, serializer.XmlSerializer, Compression, 0)
							enc = True
							tabledef = SyncService.GetSchema(tables, ConvertToChunks(mx))
							Exit For
						End Using
					Catch
						If enc OrElse serializer.IsDefault Then Throw
					End Try
				Next

				Dim res = DeserializeFromBytes(Of SyncSchema)(tabledef)
				If res.SchemaDataSet IsNot Nothing Then SyncUtility.ChangeDatetimeColumnMode(res.SchemaDataSet)
				p.MarkSuccess()
				Return res
			End Using
		End Function

		''' <summary>
		''' Uses the same request pattern as GetSchema to fetch the server's SyncServerInfo.
		''' </summary>
		Public Function GetServerInfo(syncSession As SyncSession) As Microsoft.Synchronization.Data.SyncServerInfo
			Using profile As New ProfileHelper("Sync::ApplyChanges")
				Dim syncData As New Wcf.ServiceContracts.SyncData With {.SyncSession = syncSession}
				Dim chunks As Byte() = Nothing
				For Each serializerInfo In GCF.Serializers _
					.GetSerializers(GetType(Wcf.ServiceContracts.SyncData))
					Dim enc = False
					Try
						Using b = Wcf.GZipHelper.CompressHybrid(syncData, serializerInfo.XmlSerializer, Compression, 0)
							enc = True
							chunks = SyncService.GetServerInfo(ConvertToChunks(b))
							Exit For
						End Using
					Catch
						If enc OrElse serializerInfo.IsDefault Then Throw
					End Try
				Next
				Dim serverInfo = DeserializeFromBytes(Of Microsoft.Synchronization.Data.SyncServerInfo)(chunks)
				profile.MarkSuccess()
				Return serverInfo
			End Using
		End Function

		' IDisposable
		Protected Sub Dispose(disposing As Boolean)
			' Releases both connections on the first Dispose(True); later calls only set the flag
			' again.
			If Not Me.disposedValue Then
				If disposing Then
					DisposeOfServiceManager()
					DisposeOfServiceManagerApply()
				End If
			End If
			Me.disposedValue = True
		End Sub

		''' <summary>
		''' Disposes the read-side connection and clears the field, so the next SyncService or
		''' SyncServerInfo access logs in again.
		''' </summary>
		Private Sub DisposeOfServiceManager()
			If _serviceManagerGet IsNot Nothing Then
				_serviceManagerGet.Dispose()
				_serviceManagerGet = Nothing
			End If
		End Sub

		''' <summary>
		''' Clears the apply connection so that the next ApplyChanges creates one with its own
		''' timeout.
		''' </summary>
		Private Sub DisposeOfServiceManagerApply()
			If _serviceManagerApply IsNot Nothing Then
				_serviceManagerApply.Dispose()
				_serviceManagerApply = Nothing
			End If
		End Sub

#Region "IDisposable Support"
		Private disposedValue As Boolean ' To detect redundant calls

		Public Sub Dispose() Implements IDisposable.Dispose
			' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
			Dispose(True)
			GC.SuppressFinalize(Me)
		End Sub

#End Region

	End Class

End Class
