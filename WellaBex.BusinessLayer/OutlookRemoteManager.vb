' Connects the application to a separate Outlook helper process over WCF, and also formats tasks
' as iCalendar events. Constructing an instance probes the helper through the send-item client. If
' nothing answers, it closes same-named helper windows in the current session, launches the
' matching 32- or 64-bit executable, and polls until a probe succeeds or 30 seconds pass. The
' send-item, sync and Outlook worker clients are built lazily, cached in fields and rebuilt after
' a fault. Each one takes its endpoint from the shared sendItemWorkerIndex, which advances when a
' connection or probe fails, so later clients move to the next address. Callbacks from the helper
' are raised as events, and Dispose ends the helper sessions before closing the channels.
Imports WellaBex.GCF
Imports WellaBex.Integration.Outlook.OutlookSync
Imports WellaBex.Integration.Outlook.OutlookSync.DataContracts
Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports Microsoft.Win32
Imports WellaBex.WCF
Imports WellaBex.Integration.Outlook.OutlookSync.ServiceContracts
Imports System.IO

<CallbackBehavior(UseSynchronizationContext:=False)> _
Partial Public Class OutlookRemoteManager
    Inherits ContactManagerSyncLogic
    Implements IOutlookWorkerCallback, ISendItemWorkerCallback,
                WellaBex.Integration.Outlook.OutlookSync.IOutlookWorkerFactory

#Region " Protected "

    ''' <summary>
    ''' Writes one VCALENDAR with one VEVENT for the task. When the task has associated emails, the
    ''' event is a meeting request (version 2.0, METHOD:REQUEST) with one attendee per email and an
    ''' organizer. Otherwise it is a published event (version 1.0, METHOD:PUBLISH) with neither. The
    ''' organizer is the assigned user's email and name, falling back to the first associated email,
    ''' which then also serves as the display name. Example: an assigned user with no email and
    ''' emails {a, b} gives organizer a with CN a, plus attendees a and b.
    ''' </summary>
    Public Shared Sub WriteToIcs(task As Task, writer As StreamWriter)
        Dim goesToManager As Boolean = False
        Dim overridenOrgEmail As String = String.Empty
        Dim overridenOrgFullName As String = String.Empty

        ' Pick the user which will be used as ICS organizer.
        If task.AssociatedEmails IsNot Nothing AndAlso task.AssociatedEmails.Length > 0 Then
            goesToManager = True

            If task.AssignedToUser IsNot Nothing Then
                overridenOrgEmail = task.AssignedToUser.Email
                overridenOrgFullName = task.AssignedToUser.FullName
            End If

            ' When the assigned user has no usable email, the name is cleared as well, so the
            ' first email is never paired with the assigned user's name.
            If String.IsNullOrWhiteSpace(overridenOrgEmail) Then
                overridenOrgEmail = task.AssociatedEmails(0)
                overridenOrgFullName = ""
            End If

            ' Covers both the fallback above and an assigned user who has an email but a blank
            ' name.
            If String.IsNullOrWhiteSpace(overridenOrgFullName) Then
                overridenOrgFullName = overridenOrgEmail
            End If
        End If

        writer.WriteLine("BEGIN:VCALENDAR")
        writer.WriteLine("PRODID:WELLABEX")

        If goesToManager Then
            writer.WriteLine("VERSION:2.0") 'Version 2.0 for Outlook ICS request
            writer.WriteLine("X-MS-OLK-FORCEINSPECTOROPEN:TRUE")
            writer.WriteLine("METHOD:REQUEST") 'Request will be sent to managers.
        Else
            writer.WriteLine("VERSION:1.0") 'Version 1.0 for Outlook ICS publish
            writer.WriteLine("METHOD:PUBLISH")
        End If

        writer.WriteLine("BEGIN:VEVENT")

        If goesToManager Then
            For Each cliEmail In task.AssociatedEmails
                ' Only the address is known, so it fills both parts of the display name, giving "x
                ' (x)".
                writer.WriteLine("ATTENDEE;CN=""{0} ({0})"";RSVP=TRUE:mailto:{0}", cliEmail)
            Next
        End If

        writer.WriteLine("CLASS:PUBLIC")
        ' The appended newline goes through the same escaping, where CR becomes a literal \n and
        ' LF is dropped.
        AppendIcsText(writer, "DESCRIPTION", task.Notes + Environment.NewLine)
        ' Both times pass through ToIcsDate, so they are written in UTC with the Z suffix.
        writer.WriteLine("DTEND:{0}", ToIcsDate(task.EndDate))
        writer.WriteLine("DTSTART:{0}", ToIcsDate(task.StartDate))
        AppendIcsText(writer, "LOCATION", task.Location)

        If goesToManager Then
            writer.WriteLine("ORGANIZER;CN=""{1}"":mailto:{0}", overridenOrgEmail, overridenOrgFullName)
        End If

        ' Priority gets the same escaping and line folding as the text properties.
        AppendIcsText(writer, "PRIORITY", task.Priority)
        ' Every export is written as the first revision of the event.
        writer.WriteLine("SEQUENCE:0")
        AppendIcsText(writer, "SUMMARY", task.Subject)

        If task.RemEnabled Then
            writer.WriteLine("BEGIN:VALARM")
            ' The alarm fires RemInterval before the start. Minutes are rounded by CInt, which
            ' rounds halves to even: 15 minutes gives TRIGGER:-PT15M, and 90 seconds (1.5) gives
            ' -PT2M.
            writer.WriteLine(String.Format("TRIGGER:-PT{0}M", CInt(task.RemInterval.TotalMinutes)))
            writer.WriteLine("ACTION:DISPLAY")
            writer.WriteLine("DESCRIPTION:Reminder")
            writer.WriteLine("END:VALARM")
        End If

        writer.WriteLine("END:VEVENT")
        writer.WriteLine("END:VCALENDAR")
    End Sub

    ''' <summary>
    ''' Writes "HEADER:" followed by the value as folded lines. A null or empty value leaves the
    ''' header with nothing after the colon. Otherwise the raw value is cut into 80-character
    ''' pieces, each piece is escaped, and every piece after the first starts with one space so that
    ''' readers rejoin them. Example: 170 characters give pieces of 80, 80 and 10, with the second
    ''' and third lines prefixed by a space.
    ''' </summary>
    Private Shared Sub AppendIcsText(writer As StreamWriter, header As String, value As String)
        writer.Write(header)
        writer.Write(":"c)
        Dim remText = value

        If String.IsNullOrEmpty(remText) Then
            writer.WriteLine()
        Else
            While remText.Length > 0
                ' No more than 80 chars per line.
                Dim line As String

                If remText.Length > 80 Then
                    line = remText.Substring(0, 80)
                    remText = remText.Substring(80)
                Else
                    line = remText
                    remText = ""
                End If

                ' Backslashes are escaped first so that the backslashes added before commas are
                ' not doubled. A CR LF pair ends up as a single literal \n.
                line = (((line.Replace("\", "\\").Replace(",", "\,").Replace(vbCr, "\n").Replace(vbLf, ""))))
                writer.WriteLine(line)

                ' The space is the continuation marker that starts the next folded line.
                If remText.Length > 0 Then
                    writer.Write(" "c)
                End If
            End While
        End If
    End Sub

    ''' <summary>
    ''' Unspecified-kind values are treated as local time by ToUniversalTime. The result is the
    ''' basic UTC form: a four-digit year, two-digit month, day, hour, minute and second, a T
    ''' between date and time, and a closing Z.
    ''' </summary>
    Private Shared Function ToIcsDate(dt As DateTime) As String
        Dim dtU As DateTime = dt.ToUniversalTime()
        Return String.Format("{0:0000}{1:00}{2:00}T{3:00}{4:00}{5:00}Z", dtU.Year, dtU.Month, dtU.Day, dtU.Hour, dtU.Minute, dtU.Second)
    End Function

#End Region

    ''' <summary>
    ''' The short-lived manager launches or reconnects to the helper in its constructor. The Using
    ''' block disposes it afterwards, which closes the helper sessions again.
    ''' </summary>
    Public Shared Function GetOutlookSignatureHtml() As String
        Using mng = New OutlookRemoteManager
            Return mng.SendItemWorker().GetEmptyEmailHtml()
        End Using
    End Function

    ''' <summary>
    ''' Sends the contacts in chunks of five, with up to three attempts per chunk. An attempt that
    ''' throws is logged and retried. The first attempt that returns ends the retries, even if it
    ''' returned Nothing. baseIdx grows atomically by each chunk's size whether or not the chunk
    ''' succeeded, so another thread can read it as progress. A chunk whose three attempts all throw
    ''' adds no responses, so the result can be shorter than data. Example: 12 contacts give chunks
    ''' of 5, 5 and 2, and baseIdx grows by 12.
    ''' </summary>
    Public Function Send(ByRef baseIdx As Int32, data() As DataContracts.EmailContact) As DataContracts.SendEmailResponse()
        Dim allResponses As New List(Of SendEmailResponse)()
        Dim remData = data.ToList()
        Dim hasBuffer = False

        Do While remData.Count > 0
            ' RemoveRange uses the actual chunk size, so the final short chunk empties the list
            ' and ends the loop.
            Dim chunk = remData.Take(5).ToArray()
            remData.RemoveRange(0, chunk.Count)
            Dim responses As SendEmailResponse() = Nothing

            For i = 0 To 2
                Try
                    responses = SendItemWorker().SendEmailContacts(chunk.ToArray(), TimeSpan.FromMilliseconds(2000), TimeSpan.FromMilliseconds(1500))

                    If responses IsNot Nothing Then
                        allResponses.AddRange(responses)
                    End If
                Catch ex As Exception
                    LogService.Log(ex, "")
                    Continue For
                End Try

                Exit For
            Next

            Threading.Interlocked.Add(baseIdx, chunk.Count)

            ' One chunk with any Ok response is enough to trigger DeliverNow once, after all
            ' chunks are done.
            If Not hasBuffer AndAlso responses IsNot Nothing AndAlso responses.Any(Function(x) x.Ok) Then
                hasBuffer = True
            End If
        Loop

        'Don't buffer ever
        If hasBuffer Then
            SendItemWorker().DeliverNow()
        End If

        Return allResponses.ToArray()
    End Function

#Region " Configuration "

    Private Const REG_MAILCLIENT_REGPATH As String = "Software\WellaBex\Mail"
    Private Const REG_MAILCLIENT_PROPNAME As String = "EmailClient"

    ''' <summary>
    ''' Custom helper executable path, stored under HKCU. The getter returns Nothing when the key is
    ''' missing, and an empty string when only the value is missing, because Convert.ToString of
    ''' Nothing is empty. The setter creates no key for an empty value and stores Nothing as an
    ''' empty string. GetFileInfo treats an empty string as not set.
    ''' </summary>
    Public Shared Property CustomEmailClientPath() As String
        Get
            Using key = Registry.CurrentUser.OpenSubKey(REG_MAILCLIENT_REGPATH)

            If key IsNot Nothing Then
                Return Convert.ToString(key.GetValue(REG_MAILCLIENT_PROPNAME))
            End If
            End Using

            Return Nothing
        End Get
        Set(value As String)
            Dim key = Registry.CurrentUser.OpenSubKey(REG_MAILCLIENT_REGPATH, True)

            If key Is Nothing Then
                If String.IsNullOrEmpty(value) Then
                    'val=null and key=null ==> nothing to do.
                    Return
                End If

                key = Registry.CurrentUser.CreateSubKey(REG_MAILCLIENT_REGPATH)
            End If

            ' Finally closes the key even when SetValue throws.
            Try
                key.SetValue(REG_MAILCLIENT_PROPNAME, If(value, String.Empty), RegistryValueKind.String)
            Finally
                key.Close()
            End Try
        End Set
    End Property

#End Region

#Region " Manager "

    ''' <summary>
    ''' Enable always returns False, so OpenNewManager always launches the external helper.
    ''' </summary>
    Public Class InProcessWcfServerManager
        Public Shared Function Enable() As Boolean
            Return False
        End Function
    End Class

    ''' <summary>
    ''' FileName has no extension because it is used both as the process name for GetProcessesByName
    ''' and, with ".exe" appended, as the executable name.
    ''' </summary>
    Public Structure FileInfo
        Public FileName As String
        Public FolderName As String
    End Structure

    ''' <summary>
    ''' Picks the helper executable. A non-empty custom path wins: an absolute directory replaces
    ''' the startup folder in Path.Combine, and a relative one is resolved under it. Registry errors
    ''' in that step are logged and detection continues. Detection then reads the current Outlook
    ''' version and its Bitness value. Only Bitness "x64" selects the 64-bit helper; any missing
    ''' step leaves the x86 helper.
    ''' </summary>
    Private Shared Function GetFileInfo() As FileInfo
        Dim retval As New FileInfo

        Try
            Using key = Registry.CurrentUser.OpenSubKey(REG_MAILCLIENT_REGPATH)

            If key IsNot Nothing Then
                Dim val = Convert.ToString(key.GetValue(REG_MAILCLIENT_PROPNAME))

                If Not String.IsNullOrEmpty(val) Then
                    retval.FolderName = IO.Path.Combine(Application.StartupPath, IO.Path.GetDirectoryName(val))
                    retval.FileName = IO.Path.GetFileNameWithoutExtension(val)
                    Return retval
                End If
            End If
            End Using
        Catch exc As Exception
            LogService.Log(exc, "")
        End Try

        Dim curVer As String = Nothing

        Using key = Registry.ClassesRoot.OpenSubKey("Outlook.Application\CurVer")
            If key IsNot Nothing Then
                If key.GetValueKind("") = RegistryValueKind.String Then
                    Dim val = CStr(key.GetValue("", ""))

                    If val IsNot Nothing Then
                        ' Example: "Outlook.Application.16" yields "16", which leads to the key
                        ' SOFTWARE\Microsoft\Office\16.0\Outlook. Requiring idx > 0 rejects a
                        ' value that has no dot.
                        Dim idx = val.LastIndexOf("."c)

                        If idx > 0 Then
                            curVer = val.Substring(idx + 1)
                        End If
                    End If
                End If
            End If
        End Using

        Dim isX64 As Boolean = False

        If Not String.IsNullOrEmpty(curVer) Then
            Using key = Registry.LocalMachine.OpenSubKey(String.Format("SOFTWARE\Microsoft\Office\{0}.0\Outlook", curVer))
                If key IsNot Nothing Then
                    Dim val = key.GetValue("Bitness")

                    If val IsNot Nothing Then
                        ' Errors while reading the Bitness kind are ignored, which leaves isX64
                        ' False.
                        Try
                            If key.GetValueKind("Bitness") = RegistryValueKind.String Then
                                isX64 = CStr(val) = "x64"
                            End If
                        Catch
                        End Try
                    End If
                End If
            End Using
        End If

        If isX64 Then
            retval.FileName = "WellaBex.OutlookManager"
            retval.FolderName = IO.Path.Combine(Application.StartupPath, IO.Path.Combine("OutlookManager", "x64"))
        Else
            retval.FolderName = IO.Path.Combine(Application.StartupPath, IO.Path.Combine("OutlookManager", "x86"))
            retval.FileName = "WellaBex.OutlookManager32"
        End If

        Return retval
    End Function

#Region " IOutlookWorkerFactory "

    ''' <summary>
    ''' The sync worker's operation timeout is raised to WcfHelper.DefaultTimeout when it is lower,
    ''' and never lowered. _syncWorker is the client that GetSyncWorker just returned.
    ''' </summary>
    Public Function CreateWorker() As IOutlookSyncWorker
        With Me
            Dim ambient As System.Transactions.Transaction = System.Transactions.Transaction.Current
            Dim retVal = .GetSyncWorker()
            Dim targetTimeout = WcfHelper.DefaultTimeout

            If ._syncWorker.InnerChannel.OperationTimeout < targetTimeout Then
                ._syncWorker.InnerChannel.OperationTimeout = targetTimeout
            End If
            ' Mono's channel factory leaves its own transaction ambient on the thread that creates a channel (here the
            ' sync's background thread): the sync's local connections would enlist in it and need a distributed one.
            If System.Transactions.Transaction.Current IsNot ambient Then System.Transactions.Transaction.Current = ambient

            Return retVal
        End With
    End Function

#End Region

#Region " Constructor "

    ''' <summary>
    ''' Guards Dispose so the helper sessions are closed only once.
    ''' </summary>
    Private disposedValue As Boolean = False

    ''' <summary>
    ''' Relative addresses for the Light and Heavy modes, handed to WcfHelper on every address
    ''' lookup to build the candidate endpoints.
    ''' </summary>
    Private _relAddresses As String() = {WcfHelper.OutlookManagerRelUrl(OutlookManagerMode.Light),
                                         WcfHelper.OutlookManagerRelUrl(OutlookManagerMode.Heavy)}

    ''' <summary>
    ''' Blocks until the helper answers, and throws when the executable is missing or the deadline
    ''' passes.
    ''' </summary>
    Public Sub New()
        OpenNewManager()
    End Sub

    ''' <summary>
    ''' The first probe tolerates a missing listener, so an Open failure is not logged. When a
    ''' helper already answers, it is reused.
    ''' </summary>
    Private Sub OpenNewManager()
        If IsRunning(True) Then
            Exit Sub
        End If

        If Not InProcessWcfServerManager.Enable() Then
            ' Each pass starts a fresh helper process. The loop repeats only when that process
            ' exits before answering. All passes share one 30-second deadline.
            Dim timeoutPoint = DateTime.Now.AddSeconds(30)

            Do
                Dim info = GetFileInfo()

                '1. First perform cleanup(in case of crash of previous application instance)
                Dim runningProcesses = System.Diagnostics.Process.GetProcessesByName(info.FileName)

                ' On Terminal Server, do not kill processes of different sessions.
                Dim curTSessionId As Int32 = System.Diagnostics.Process.GetCurrentProcess().SessionId

                ' CloseMainWindow only asks the process to close; it neither waits nor kills.
                ' Processes in other sessions are left alone. Close releases the handle of every
                ' process found.
                For Each prs In runningProcesses
                    If Not prs.HasExited AndAlso prs.SessionId = curTSessionId Then
                        prs.CloseMainWindow()
                    End If

                    prs.Close()
                Next

                '2. Init new manager itself.
                Dim outlookMain = Path.Combine(Application.StartupPath,
                                               Path.Combine(info.FolderName,
                                                            info.FileName + ".exe"))

                ' FolderName is already rooted at the startup folder, so the outer Combine leaves
                ' it unchanged. A missing executable throws at once instead of waiting for the
                ' deadline.
                If Not IO.File.Exists(outlookMain) Then
                    Throw New FileNotFoundException(String.Format("Email manager executable not found: '{0}'",
                                                                  outlookMain),
                                                    outlookMain)
                End If

                Dim startInfo As New ProcessStartInfo With {.FileName = outlookMain,
                                                            .UseShellExecute = False}
                ' Set to now so the first pass probes as soon as the initial idle wait ends.
                Dim nextGUIReadinessPoint = DateTime.Now

                Using prs = System.Diagnostics.Process.Start(startInfo)
                    Do While Not prs.HasExited
                        Try
                            ' Waits up to 5 seconds for the helper's UI to go idle, and then moves
                            ' the probe time into the past. Once the UI is idle this returns
                            ' immediately, so a probe runs on every pass.
                            If prs.WaitForInputIdle(5 * 1000) Then
                                nextGUIReadinessPoint = DateTime.Now.AddSeconds(-1)
                            End If
                        Catch
                            ' WaitForInputIdle throws when the process has no GUI. DoEvents keeps
                            ' this thread's UI responsive, and probes are then spaced 3 seconds
                            ' apart.
                            Application.DoEvents()
                        End Try

                        If DateTime.Now >= nextGUIReadinessPoint Then
                            nextGUIReadinessPoint = DateTime.Now.AddSeconds(3)

                            ' This probe runs with tolerance off, so a failed connection is
                            ' logged. Leaving through Exit Sub disposes only the Process object;
                            ' the helper keeps running.
                            If IsRunning(False) Then
                                Exit Sub
                            End If
                        End If

                        ' Checked inside the poll so that a helper which stays alive but never
                        ' answers cannot hold the loop past 30 seconds.
                        If DateTime.Now > timeoutPoint Then
                            Throw New InvalidOperationException(String.Format("Unable to start email manager application as timeout of {0} seconds elapsed", 30))
                        End If
                    Loop
                End Using

                ' Reached only after the helper exited. The deadline is checked before launching
                ' another one.
                If DateTime.Now > timeoutPoint Then
                    Throw New InvalidOperationException(String.Format("Unable to start email manager application as timeout of {0} seconds elapsed", 30))
                End If
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Release closes and drops the send client, so the next SendItemWorker call builds a fresh
    ''' one.
    ''' </summary>
    Public Sub ShowConfigurationScreen()
        SendItemWorker().ShowConfigure()
        Release(_sendWorker)
    End Sub

#Region " Releasing services "

    ''' <summary>
    ''' Closes only an Opened object, ignores close errors, and clears the caller's reference
    ''' through ByRef. Created or faulted objects are dropped without Close.
    ''' </summary>
    Private Shared Sub Release(Of T As ICommunicationObject)(ByRef obj As T)
        If obj IsNot Nothing Then
            Try
                If obj.State = CommunicationState.Opened Then
                    obj.Close()
                End If
            Catch
            End Try

            obj = Nothing
        End If
    End Sub

#End Region

#Region " GetXXXWorker() "

    Private Shared Function GetBindingName(id As String) As String
        Return "NetNamedPipeBinding_" & id
    End Function

    ''' <summary>
    ''' Makes sure each operation has a DataContractSerializerOperationBehavior and lifts its
    ''' MaxItemsInObjectGraph to Int32.MaxValue, so large messages are not rejected by the
    ''' serializer's item limit. Each getter calls this right after constructing a client, before
    ''' the first call.
    ''' </summary>
    Public Shared Sub ConfigureEndpoint(ep As ServiceEndpoint)
        Dim dataContractBehavior As DataContractSerializerOperationBehavior

        For Each opDescr In ep.Contract.Operations
            dataContractBehavior = opDescr.Behaviors.Find(Of DataContractSerializerOperationBehavior)()

            If dataContractBehavior Is Nothing Then
                dataContractBehavior = New DataContractSerializerOperationBehavior(opDescr)
                opDescr.Behaviors.Add(dataContractBehavior)
            End If

            dataContractBehavior.MaxItemsInObjectGraph = Int32.MaxValue
        Next
    End Sub

    ''' <summary>
    ''' Cached sync client. It stays Nothing until GetSyncWorker builds it, and Release or
    ''' DisposeService reset it.
    ''' </summary>
    Private _syncWorker As OutlookSyncWorkerClient

    ''' <summary>
    ''' A faulted client is dropped first, so a dead channel is never returned. A new client uses
    ''' the same shared index as the send client, so both target the same address slot.
    ''' </summary>
    Public Function GetSyncWorker() As IOutlookSyncWorker
        DisposeFaulted(_syncWorker)

        If _syncWorker Is Nothing Then
            Dim addr = GetSelectedAddress("IOutlookSyncWorker", sendItemWorkerIndex)
            _syncWorker = New OutlookSyncWorkerClient(addr.Value, addr.Key)
            ConfigureEndpoint(_syncWorker.Endpoint)
        End If

        Return _syncWorker
    End Function

    ''' <summary>
    ''' A new WcfHelper is built on each call, so the candidate list is recomputed on every lookup.
    ''' </summary>
    Private Function GetRemoteAddresses(typeName As String) As IEnumerable(Of KeyValuePair(Of EndpointAddress, System.ServiceModel.Channels.Binding))
        Dim helper As New WcfHelper(_relAddresses)
        Return helper.CreateClientParameters(typeName)
    End Function

    Public Function SendItemWorker() As ISendItemWorkerSimplex Implements IOutlookWorkerFactory.SendItemWorker
        Return GetSendItemWorker(sendItemWorkerIndex)
    End Function

    ''' <summary>
    ''' Key is the address and Value the binding. The index wraps by Mod: index 3 over two addresses
    ''' selects addresses(1). An empty list throws.
    ''' </summary>
    Private Function GetSelectedAddress(key As String, index As Int32) As KeyValuePair(Of EndpointAddress, System.ServiceModel.Channels.Binding)
        Dim addresses = GetRemoteAddresses(key).ToArray()

        If addresses.Length = 0 Then
            Throw New InvalidOperationException()
        End If

        Return addresses(index Mod addresses.Length)
    End Function

    ''' <summary>
    ''' index matters only when a client is created. An existing, non-faulted client is returned
    ''' whatever index is passed.
    ''' </summary>
    Public Function GetSendItemWorker(index As Int32) As ISendItemWorkerSimplex
        DisposeFaulted(_sendWorker)

        If _sendWorker Is Nothing Then
            Dim addr = GetSelectedAddress("ISendItemWorkerSimplex", index)
            _sendWorker = New SendItemWorkerClientSimplex(addr.Value, addr.Key)
            ConfigureEndpoint(_sendWorker.Endpoint)
            LogService.Log("Querying for ISendItemWorker at {0}", _sendWorker.Endpoint.Address.Uri)
        End If

        Return _sendWorker
    End Function

#Region "IOutlookWorkerSimplex "

    Private _outlookWorker As OutlookWorkerClientSimplex

    ''' <summary>
    ''' OpenConnection runs once per new client, so a client rebuilt after a fault starts a new
    ''' helper session. Dispose pairs it with CloseConnectionWorker.
    ''' </summary>
    Public Function OutlookWorker() As IOutlookWorkerSimplex Implements IOutlookWorkerFactory.OutlookWorker
        DisposeFaulted(_outlookWorker)

        If _outlookWorker Is Nothing Then
            Dim addr = GetSelectedAddress("IOutlookWorker", sendItemWorkerIndex)
            _outlookWorker = New OutlookWorkerClientSimplex(addr.Value, addr.Key)
            ConfigureEndpoint(_outlookWorker.Endpoint)

            _outlookWorker.OpenConnection()
        End If

        Return _outlookWorker
    End Function

#End Region

#Region "IKeyValueWorkerSimplex GetKeyValuesWorker() "

    ''' <summary>
    ''' Dispose errors are swallowed, since disposing a faulted WCF client can throw from its Close.
    ''' The reference is cleared so that the getters rebuild the client.
    ''' </summary>
    Public Shared Sub DisposeService(Of T As {Class, ICommunicationObject, IDisposable})(ByRef obj As T)
        If obj IsNot Nothing Then
            Try
                obj.Dispose()
            Catch
            End Try

            obj = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Only a Faulted client is discarded; Created and Opened clients are kept.
    ''' </summary>
    Public Shared Sub DisposeFaulted(Of T As {Class, ICommunicationObject, IDisposable})(ByRef obj As T)
        If obj IsNot Nothing AndAlso obj.State = CommunicationState.Faulted Then
            DisposeService(obj)
        End If
    End Sub

#End Region

#End Region

#End Region

#End Region

#Region " IOutlookWorkerCallback "

    ''' <summary>
    ''' UseSynchronizationContext is False, so this runs on a WCF thread rather than the UI thread,
    ''' and handlers must marshal any UI work themselves.
    ''' </summary>
    Private Sub BeginWork() Implements IOutlookWorkerCallback.BeginLongOperation
        Me.RaiseBeginLongOperation(EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Exceptions from progress handlers are reported here, so they do not travel back to the
    ''' helper through the callback.
    ''' </summary>
    Private Sub ReportWork(progressMeter As Int32, state As Object) Implements IOutlookWorkerCallback.ReportProgress
        Try
            Me.RaiseProgressReported(New LongOperationEventArgs(progressMeter, state))
        Catch exc As Exception
            LogService.Notify(exc, "")
        End Try
    End Sub

#End Region

#Region " ISendItemWorkerCallback "

    Private Sub BeginWork2() Implements ISendItemWorkerCallback.BeginLongOperation
        Me.RaiseBeginLongOperation(EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Delegates to ReportWork so that send callbacks get the same exception handling.
    ''' </summary>
    Private Sub ReportWork2(progressMeter As Int32, state As Object) Implements ISendItemWorkerCallback.ReportProgress
        Me.ReportWork(progressMeter, state)
    End Sub

#End Region

#Region " IDisposable "

    Private _sendWorker As ServiceContracts.SendItemWorkerClientSimplex

    ''' <summary>
    ''' First ends the helper sessions: CloseConnectionWorker on the Outlook worker and
    ''' CloseConnection on the send worker. Each runs with a 10-second timeout and logs its own
    ''' failure, so one failure does not skip the other. Then all three channels are released. The
    ''' sync worker gets no session close. disposedValue is set even when disposing is False, so
    ''' later calls do nothing.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Dispose other state (managed objects).
                If _outlookWorker IsNot Nothing Then
                    Try
                        With _outlookWorker
                            _outlookWorker.InnerChannel.OperationTimeout = TimeSpan.FromSeconds(10)
                            .CloseConnectionWorker()
                        End With
                    Catch ex As Exception
                        LogService.Log(ex, "IOutlookWorker::CloseConnectionWorker failed")
                    End Try
                End If

                If _sendWorker IsNot Nothing Then
                    Try
                        With _sendWorker
                            _sendWorker.InnerChannel.OperationTimeout = TimeSpan.FromSeconds(10)
                            _sendWorker.CloseConnection()
                        End With
                    Catch ex As Exception
                        LogService.Log(ex, "ISendItemWorker::CloseConnectionWorker failed")
                    End Try
                End If

                Release(_outlookWorker)
                Release(_sendWorker)
                Release(_syncWorker)
            End If
        End If

        Me.disposedValue = True
    End Sub

#End Region

#Region "IsRunning() "

    ''' <summary>
    ''' Shared by all instances, so a failover in one manager moves every later client, in any
    ''' instance, to the next address.
    ''' </summary>
    Private Shared sendItemWorkerIndex As Int32

    ''' <summary>
    ''' Makes at most max(1, address count) attempts and returns True on the first answer. Every
    ''' attempt passes the shared index, which a failed attempt has already advanced, so successive
    ''' attempts reach successive addresses. With tolerateNoListener False, only the last attempt
    ''' runs untolerant. Example with two addresses: i=1 is tolerant, i=0 is not.
    ''' </summary>
    Public Function IsRunning(tolerateNoListener As Boolean) As Boolean
        Dim remAddrCount = Math.Max(1, GetRemoteAddresses("ISendItemWorker").Count())

        For i = remAddrCount - 1 To 0 Step -1
            If IsRunning(If(Not tolerateNoListener AndAlso i <= 0, 0, 1) <> 0, sendItemWorkerIndex) Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Opens the client only when it is still in the Created state, then probes
    ''' GetAvailableFunctionality; any answer other than None counts as running. An Open failure
    ''' advances the index and discards all three clients, because they share that index.
    ''' </summary>
    Public Function IsRunning(tolerateNoListener As Boolean, index As Int32) As Boolean
        Dim cli = GetSendItemWorker(index)

        With CType(cli, ICommunicationObject)
            Try
                If .State = CommunicationState.Created Then
                    Dim ambient As System.Transactions.Transaction = System.Transactions.Transaction.Current
                    Try
                        .Open()
                    Catch
                        sendItemWorkerIndex += 1
                        DisposeService(_sendWorker)
                        DisposeService(_syncWorker)
                        DisposeService(_outlookWorker)

                        If tolerateNoListener Then
                            Return False
                        End If

                        ' The rethrow lands in the outer Catch below, so the caller still gets
                        ' False; the only difference from the tolerant case is the logged warning.
                        Throw
                    Finally
                        ' Mono's transaction channel factory leaves its own transaction ambient on the opening thread
                        ' (also when the open fails): every later connection of that thread would enlist in it.
                        If System.Transactions.Transaction.Current IsNot ambient Then System.Transactions.Transaction.Current = ambient
                    End Try
                End If

                With _sendWorker.InnerChannel
                    Dim existingTimeout = .OperationTimeout

                    ' The probe's timeout is only ever lowered, never raised: 60 seconds becomes
                    ' 5, while 2 seconds is kept. The original value is restored in Finally.
                    If existingTimeout > TimeSpan.FromSeconds(5) Then
                        .OperationTimeout = TimeSpan.FromSeconds(5)
                    End If

                    Try
                        Return cli.GetAvailableFunctionality <> AvailableFunctionality.None
                    Catch
                        ' A failed probe (over HTTP, Open succeeds with no listener) moves on to the
                        ' next address as a failed Open does.
                        sendItemWorkerIndex += 1
                        ' The send client itself is disposed by the outer Catch after the rethrow.
                        DisposeService(_syncWorker)
                        DisposeService(_outlookWorker)
                        Throw
                    Finally
                        .OperationTimeout = existingTimeout
                    End Try
                End With
            Catch ex As Exception
                LogService.LogWarningOnce("EmailManager:IsRunning shows error:" + ex.ToString())
                DisposeService(_sendWorker)
                Return False
            End Try
        End With
    End Function

#End Region
End Class
