' Shared UI action helpers: dialing through TAPI, sending mail either through a mailto link or
' through an SMTP email controller, opening web addresses, exporting a DataTable to an Excel file,
' and opening attachments. The export and attachment work run as background tasks of the main
' form. Wait dialogs share the TaskCompleted event: ShowWait and DoShowDialogWait subscribe a
' form's Close to it, and CloseWait raises it. GetShowDialogWait records the newest dialog so
' UpdateWaitDialog can drive its progress from any thread. ShowWaitAndRun pairs a WaitStatusForm
' with RunActionHandler, whose BackgroundWorker starts when the form loads and closes the form
' when the work completes.
Imports System.Windows.Forms

Imports WellaBex.BusinessLayer
Imports System.Threading.Thread
Imports Wellabex.NotifyWindow
Imports WellaBex.BusinessLayer.BusinessObjects

Public Class ActionHelper
    ''' <summary>
    ''' Declared Ansi, so the four strings are marshalled as ANSI to the TAPI32 export.
    ''' </summary>
    Private Declare Ansi Function tapiRequestMakeCall Lib "TAPI32.DLL" (ByVal Dest As String, ByVal AppName As String, ByVal _
         CalledParty As String, ByVal Comment As String) As Long


    Public Shared Sub DialTo(ByVal dest As String, ByVal calledParty As String, ByVal comment As String)
        ' The application name sent to TAPI is the app's message caption; the call's return value
        ' is ignored.
        tapiRequestMakeCall(dest, WellaBexApp.MessageCaption, calledParty, comment)
    End Sub

    ''' <summary>
    ''' Resolves a contact in two steps before delegating to the IContactData overload. First, if
    ''' dataSource is a non-empty Guid, sid picks which cache lookup to use. For example, "activity"
    ''' fetches the activity and takes its ContactInfo, and a missing activity leaves the contact as
    ''' Nothing. Second, for any non-null dataSource, the control's binding manager is asked for its
    ''' Current item. If that item is an IContactData, it replaces whatever the first step found. An
    ''' empty sid skips both steps and sends mail with no contact.
    ''' </summary>
    Public Shared Sub MailTo(ByVal email As String, ByVal sid As String, ByVal dataSource As Object, ByVal ctrl As Control)
        Dim contactObj As IContactData
        Dim contactId As Guid
        Dim activityObj As Activity
        Dim contactObjTmp As Object
        Dim oSale As Sale
        If Not String.IsNullOrEmpty(sid) Then

            'bind to a ctrl's datakey
            If ((TypeOf dataSource Is Guid)) Then
                contactId = CType(dataSource, Guid)
                If contactId <> Guid.Empty Then
                    Select Case sid
                        Case "contact"
                            contactObj = GlobalCache.Instance.FetchActiveContact(contactId, False)
                        Case "lead"
                            contactObj = GlobalCache.Instance.FetchActiveLead(contactId, False)
                        Case "activity"
                            activityObj = GlobalCache.Instance.FetchActiveActivity(contactId, False)
                            If Not activityObj Is Nothing Then
                                contactObj = activityObj.ContactInfo
                            End If
                        Case "sale"
                            oSale = GlobalCache.Instance.FetchActiveSale(contactId, False)
                            If Not oSale Is Nothing Then
                                contactObj = oSale.ContactData
                            End If
                    End Select
                End If
            End If
            
            'bind to object's datakey
            If Not dataSource Is Nothing Then
                Dim bindingManager = ctrl.BindingContext(dataSource)
                If Not bindingManager Is Nothing Then
                    Try
                        contactObjTmp = bindingManager.Current
                        If Not contactObjTmp Is Nothing AndAlso TypeOf (contactObjTmp) Is IContactData Then
                            contactObj = CType(contactObjTmp, IContactData)
                        End If
                    Catch
                    End Try
                End If
            End If
        End If
        ' ctrl is dereferenced here regardless of sid, and its containing form becomes the parent.
        MailTo(email, sid, contactObj, ctrl.FindForm())

    End Sub

    Public Shared Sub MailTo(ByVal email As String, ByVal sid As String, ByVal contactObj As IContactData, ByVal parentForm As Form)

        Dim contactId As Guid
        Dim smtpInfo As BusinessLayer.SmtpMailInfo = BusinessLayer.SmtpMailInfo.Load()
        If contactObj Is Nothing Then
            contactId = Guid.Empty
        Else
            contactId = contactObj.Id
        End If
        ' The mode loaded from the stored SMTP settings chooses between the mailto link and the
        ' SMTP email controller.
        If smtpInfo.Mode = SmtpMode.MailTo Then 'Outlook mailto is working
            Dim arg As String
            If contactId = Guid.Empty Then
                arg = ""
            Else
                ' The "n" format gives 32 hex digits without hyphens; for example, sid "lead"
                ' yields "lead_" followed by those digits. With no contact, the argument is empty.
                arg = sid + "_" + contactId.ToString("n")
            End If

            MailTo(email, arg, parentForm)
        Else 'Send through smtp
            ' The controller comes from the GCF service map and is disposed once DoShowAndSend
            ' returns.
            Using emailContact = GCF.ServiceMap.CreateService(Of IEmailContactsController)()
                Dim c() As IContactData
                If contactObj Is Nothing Then
                    ' An empty array, not Nothing, is passed when there is no contact.
                    c = New IContactData() {}
                Else
                    c = New IContactData() {contactObj}
                End If
                emailContact.Init(Of IContactData)(c)
                emailContact.UseEmail = email
                emailContact.DoShowAndSend(Nothing)
            End Using
        End If
    End Sub

    Private Shared Sub MailTo(ByVal email As String, ByVal arg As String, ByVal parentForm As Form)
        ' The subject begins with %0D, the encoded carriage return, and is followed by the
        ' argument as is. Neither the address nor the argument is URL-encoded.
        WellaBexApp.MainForm.StartShellEx(String.Format("mailto:{0}?subject=%0D" + arg, email))
    End Sub

    Public Shared Sub GotoUrl(ByVal url As String, ByVal parentForm As Form)
        If url.StartsWith("http://", StringComparison.InvariantCultureIgnoreCase) Or url.StartsWith("https://", StringComparison.InvariantCultureIgnoreCase) Then
        Else
            url = "http://" + url
        End If
        WellaBexApp.MainForm.StartShellEx(url)
    End Sub

    Public Shared Sub ExportToXls(ByVal table As DataTable, ByVal parentForm As Form)
        ' A Nothing or empty table is ignored; otherwise the export runs as a background task
        ' named "Exporting to Excel".
        If Not table Is Nothing AndAlso table.Rows.Count > 0 Then
            WellaBexApp.MainForm.StartBackgroundTask(Of DataTable)("Exporting to Excel", AddressOf DoExportToXls, table)
        End If
    End Sub

    Private Shared Sub DoExportToXls(arg As Object)
        ' The Using disposes the table passed to ExportToXls, so callers must not use it after
        ' starting the export.
        Using dt = CType(arg, DataTable)
            Dim createTime = Date.Now
            Dim dirPath As String = ""
            Dim fileName As String = ""
            Dim dirName As String = "Wellabex Export"
            ' filePath starts as the folder name so the error message below shows something even
            ' if building the full path fails.
            Dim filePath As String = dirName
            Dim ex As Exception = Nothing
            Try
                dirPath = IO.Path.Combine(FileServices.MyDocumentsFolderPath, dirName)
                filePath = dirPath
                If Not IO.Directory.Exists(dirPath) Then
                    IO.Directory.CreateDirectory(dirPath)
                End If
                Dim fext As String
                Dim workbookTyp As Excel.ExcelWorkbookFormat
                ' The legacy .xls format holds at most 65,536 rows per sheet, so larger tables
                ' switch to .xlsx. For example, 70,000 rows gives an Excel2007 workbook, and
                ' 65,000 rows stays Legacy2003.
                If dt.Rows.Count > 65000 Then
                    fext = "xlsx"
                    workbookTyp = Excel.ExcelWorkbookFormat.Excel2007
                Else
                    fext = "xls"
                    workbookTyp = Excel.ExcelWorkbookFormat.Legacy2003
                End If
                ' The name carries a four-digit year and two-digit month, day, hour, minute and
                ' second, so files sort by creation time. Two exports within the same second get
                ' the same name, and File.Create overwrites the existing file.
                fileName = System.IO.Path.Combine(dirPath,
                                                  String.Format("WellaBexExport_{0:0000}_{1:00}_{2:00}_{3:00}_{4:00}_{5:00}.{6}",
                                                                createTime.Year, createTime.Month, createTime.Day, createTime.Hour, createTime.Minute, createTime.Second, fext))
                filePath = fileName
                Using oStream = IO.File.Create(fileName)
                    Excel.ExcelHelper.WriteDataTableToExcelFile(dt, oStream, workbookTyp)
                End Using
                ' The file is opened through the shell with whatever application is associated
                ' with its extension.
                WellaBexApp.MainForm.StartShellEx(fileName)
            Catch ex1 As UnauthorizedAccessException
                ex = ex1
            Catch ioex As IO.IOException
                ex = ioex
            End Try
            If ex IsNot Nothing Then
                ' The message includes the attempted path and the original error text, and both
                ' are also carried on the exception.
                Throw New NotifyUserException("Unable to create output Excel file. Please check that you have permissions on relevant Windows folder, and file is not in use." _
                                          + Environment.NewLine + Environment.NewLine _
                                          + filePath + Environment.NewLine + Environment.NewLine _
                                          + ex.Message, filePath, ex)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Open attachment file using proper application
    ''' </summary>
    ''' <param name="attachmentId">ID of the attachment to open</param>
    ''' <param name="type">Attachment type - regular or snapshot</param>
    ''' <param name="fileName">Filename considering extension</param>
    ''' <param name="noCache">if True then file will be definitely redownloaded</param>
    ''' <remarks>Supposed to work in background in status bar</remarks>
    Public Shared Sub OpenAttachmentFile(ByVal attachmentId As Guid, type As AttachmentType, fileName As String, noCache As Boolean, parentForm As Form)
        ' Holding Ctrl when the call is made forces a fresh download, even if the caller allowed
        ' the cache.
        If Not noCache Then
            If Control.ModifierKeys = Keys.Control Then
                noCache = True
            End If
        End If
        Dim data As New OpenAttachmentData
        data.AttachmentID = attachmentId
        data.Type = type
        data.FileName = fileName
        data.NoCache = noCache
        ' The download and open happen in OpenAttachmentData.RunInner on the background task.
        WellaBexApp.MainForm.StartBackgroundTask(data)
    End Sub

    Private Delegate Sub TaskCompletedEventHandler()

    Private Shared Event TaskCompleted As TaskCompletedEventHandler

    ''' <summary>
    ''' Set only by GetShowDialogWait; it may point at a closed form, which UpdateWaitDialog
    ''' tolerates by checking IsDisposed.
    ''' </summary>
    Private Shared lastWaitInstance As WaitStatusForm
    ''' <summary>
    ''' Safe to call from a worker thread: it re-invokes itself on the form's thread. A negative
    ''' percentage switches the bar to marquee mode, and an empty text keeps the current caption;
    ''' for example, (-1, "") shows a marquee with the caption unchanged.
    ''' </summary>
    Public Shared Sub UpdateWaitDialog(ByVal percentage As Integer, ByVal text As String)
        If Not lastWaitInstance Is Nothing AndAlso Not lastWaitInstance.IsDisposed Then
            If lastWaitInstance.InvokeRequired Then
                lastWaitInstance.Invoke(New Action(Of Integer, String)(AddressOf UpdateWaitDialog), percentage, text)
            Else
                If percentage < 0 Then
                    lastWaitInstance.SetMarquee()
                Else
                    lastWaitInstance.SetPercent(percentage)
                End If
                If Not String.IsNullOrEmpty(text) Then
                    lastWaitInstance.SetCaption(text)
                End If
            End If

        End If
    End Sub


    ''' <summary>
    ''' The Func is wrapped as a DoWork handler that stores its return value in e.Result. If the
    ''' work fails, the result stays Nothing, and the cast gives T's default value.
    ''' </summary>
    Public Shared Function ShowWaitAndRun(Of T)(ByVal text As String,
                                  ByVal parentForm As Form,
                                  ByVal callback As Func(Of T)) As T
        ' The run parameter is Nothing because the lambda captures everything it needs.
        Return CType(ShowWaitAndRun(text, parentForm, Sub(ByVal x As Object, ByVal y As System.ComponentModel.DoWorkEventArgs)
                                                          y.Result = callback.Invoke()
                                                      End Sub,
                                  Nothing), T)
    End Function

    Public Shared Sub ShowWaitAndRun(ByVal text As String,
                              ByVal parentForm As Form,
                              ByVal callback As Action)
        ShowWaitAndRun(text, parentForm, Sub(ByVal x As Object, ByVal y As System.ComponentModel.DoWorkEventArgs)
                                             callback.Invoke()
                                         End Sub,
                              Nothing)
    End Sub

    ''' <summary>
    ''' Core runner. The handler receives the argument, the wait form and the callback. Its worker
    ''' starts when the form loads, and it closes the form when the work completes. With no usable
    ''' parent, the form is shown modally and centred on the screen; otherwise SetDelayShow is given
    ''' the parent. The return value is whatever the worker stored on success, and Nothing after an
    ''' error.
    ''' </summary>
    Public Shared Function ShowWaitAndRun(ByVal text As String,
                              ByVal parentForm As Form,
                              ByVal callback As System.ComponentModel.DoWorkEventHandler,
                              ByVal runParameter As Object
                              ) As Object
        Using y = New RunActionHandler()
            Using dlg As New WaitStatusForm
                dlg.SetCaption(text)
                y.Arg = runParameter
                y.Form = dlg
                y.WorkCallback = callback
                dlg.StartPosition = FormStartPosition.Manual
                If parentForm Is Nothing Then
                    ' The main form is the default parent, and a disposed parent is treated as no
                    ' parent at all.
                    parentForm = WellaBexApp.MainForm
                End If
                If Not parentForm Is Nothing AndAlso parentForm.IsDisposed Then parentForm = Nothing
                If parentForm Is Nothing Then
                    dlg.StartPosition = FormStartPosition.CenterScreen
                    dlg.ShowDialog()
                Else
                    dlg.SetDelayShow(parentForm)
                End If
                Return y.Result
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Modeless wait dialog centred on the parent. DoEvents lets it paint before the caller
    ''' continues on the UI thread.
    ''' </summary>
    Public Shared Function ShowWait(ByVal text As String, _
                        ByVal parentForm As Form) As WaitStatusForm
        Dim dlg As New WaitStatusForm
        dlg.SetCaption(text)

        ' Any later CloseWait closes this dialog while it is open.
        AddHandler TaskCompleted, AddressOf dlg.Close
        ' Unsubscribing on close stops the shared event from keeping closed dialogs alive and from
        ' closing them again.
        AddHandler dlg.FormClosed, Sub(s As Object, e As FormClosedEventArgs) RemoveHandler TaskCompleted, AddressOf dlg.Close
        WellaBexApp.CenterFormTo(dlg, parentForm)
        dlg.StartPosition = FormStartPosition.Manual
        dlg.Show(parentForm)
        System.Windows.Forms.Application.DoEvents()
        Return dlg
    End Function

    Public Shared Sub ShowDialogWait(ByVal text As String, _
                        ByVal parentForm As Form)
        ' -1 means no progress range, so the dialog starts without a percentage.
        ShowDialogWait(text, parentForm, -1)
    End Sub

    Public Shared Sub ShowDialogWait(ByVal text As String, _
                        ByVal parentForm As Form, _
                        ByVal maxValues As Integer)
        Dim dlg = GetShowDialogWait(text, parentForm, maxValues)
        DoShowDialogWait(dlg)
    End Sub

    ''' <summary>
    ''' Blocks in ShowDialog until the form closes. Because this thread is then busy, CloseWait must
    ''' be raised by code that runs while the modal loop is active, such as a worker's completion
    ''' handler. The subscription is removed once the dialog returns.
    ''' </summary>
    Public Shared Sub DoShowDialogWait(ByVal f As Form)
        AddHandler TaskCompleted, AddressOf f.Close
        f.ShowDialog()
        RemoveHandler TaskCompleted, AddressOf f.Close
    End Sub

    Public Shared Function GetShowDialogWait(ByVal text As String, _
                        ByVal parentForm As Form, _
                        ByVal maxValues As Integer) As WaitStatusForm
        Dim dlg As New WaitStatusForm
        dlg.SetCaption(text)
        ' Any maxValues of 0 or more sets the range; for example, 100 starts the bar at 0 of 100.
        If maxValues >= 0 Then
            dlg.SetPercent(0, maxValues)
        End If
        If parentForm Is Nothing Then
            parentForm = WellaBexApp.MainForm
        End If
        WellaBexApp.CenterFormTo(dlg, parentForm)
        dlg.StartPosition = FormStartPosition.Manual
        ' Recorded so that UpdateWaitDialog can reach this dialog from anywhere.
        lastWaitInstance = dlg
        Return dlg
    End Function


    Public Shared Sub CloseWait()
        ' With no subscribers, raising the event does nothing.
        RaiseEvent TaskCompleted()
    End Sub

    ''' <summary>
    ''' One-shot handler: it detaches itself, shows an Exception returned as the worker's Result,
    ''' and then closes any dialog waiting on TaskCompleted.
    ''' </summary>
    Private Shared Sub bgWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim bgWorker = CType(sender, System.ComponentModel.BackgroundWorker)
        RemoveHandler bgWorker.RunWorkerCompleted, AddressOf bgWorker_RunWorkerCompleted
        If TypeOf (e.Result) Is Exception Then
            WellaBexApp.ShowEx(CType(e.Result, Exception))
        End If
        CloseWait()
    End Sub

    ''' <summary>
    ''' Releases the Object.
    ''' Note that the object is made null so that the garbage collector can clean up
    ''' </summary>
    ''' <param name="o">Object to release</param>
    Protected Shared Sub NAR(ByVal o As Object)
        ' Errors from ReleaseComObject are swallowed, for example the ArgumentException raised
        ' when the argument is not a COM object.
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(o)
        Catch
        Finally
            o = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Serializable task description for the main form's background runner. Its fields are copied
    ''' into an argument array by GetArgument and read back by RunInner.
    ''' </summary>
    <Serializable()>
    Public Class OpenAttachmentData
        Inherits MainForm.InteractiveProcessData
        Public AttachmentID As Guid
        Public Type As AttachmentType
        Public NoCache As Boolean
        Private _fileName As String
        Public Property FileName As String
            Get
                Return _fileName
            End Get
            Set(value As String)
                _fileName = value
                ' Setting the file name also sets the status text, for example "Downloading
                ' report.pdf".
                TextCore = String.Format("Downloading {0}", _fileName)
            End Set
        End Property

        ''' <summary>
        ''' Return case specific argument
        ''' </summary>
        Protected Overrides Function GetArgument() As Object
            ' Element order is fixed: 0 is the ID, 1 the type, 2 the no-cache flag and 3 the file
            ' name, matching the indices in RunInner.
            Return New Object() {AttachmentID, Type, NoCache, FileName}
        End Function
        ''' <summary>
        ''' Inner run - supposed to run in background thread
        ''' </summary>
        ''' <param name="obj">Objects got securely by GetArgument</param>
        ''' <returns>Task result. If Nothing then nothing specific, and no auxilary error will be shown</returns>
        ''' <remarks>
        ''' No UI work should occure here. This method should not cause reaction of any except auxilary message works. This method is running
        ''' in backgroundwindow and should not interact with UI at all - except outpt data passed through return result and auxilary message show.
        ''' Inside this method you should not do catch error: exceptions are catched securely outside.
        ''' </remarks>
        Protected Overrides Function RunInner(obj As Object) As Object
            Dim args As Object()
            args = DirectCast(obj, Object())
            Dim path As String
            path = AttachmentsHelper.GetPath(CType(args(0), Guid), CType(args(1), AttachmentType), CType(args(2), Boolean), CType(args(3), String))
            Dim ffi = New System.IO.FileInfo(path)
            ' A missing file or a file of zero bytes is reported to the user instead of being
            ' opened.
            If Not ffi.Exists OrElse ffi.Length = 0 Then
                Throw New NotifyUserException("Attachment is corrupted, it has zero length; most probably it was not uploaded properly")
            End If
            WellaBexApp.MainForm.StartShellEx(path)
            Return Nothing
        End Function
    End Class

    ''' <summary>
    ''' Runs a DoWork callback on a BackgroundWorker tied to one wait form. The form's Load starts
    ''' the worker, and completion stores the result and closes the form.
    ''' </summary>
    Private Class RunActionHandler
        Implements IDisposable

        Private WithEvents bgWorker As New System.ComponentModel.BackgroundWorker
        Private WithEvents WaitStatusForm As WaitStatusForm
        Public Arg As Object
        Public WorkCallback As System.ComponentModel.DoWorkEventHandler
        Public Result As Object

        Public Property Form As WaitStatusForm
            Get
                Return WaitStatusForm
            End Get
            Set(value As WaitStatusForm)
                ' The form can be assigned once and must not be Nothing; any later assignment
                ' throws. This keeps the WithEvents Load subscription on a single form.
                If Not WaitStatusForm Is Nothing OrElse value Is Nothing Then Throw New InvalidOperationException()
                WaitStatusForm = value
            End Set
        End Property

        Private Sub bgWorker_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgWorker.DoWork
            WorkCallback.Invoke(sender, e)
        End Sub
        ''' <summary>
        ''' RunWorkerCompleted runs on the thread that started the worker, here the form's thread.
        ''' On error the exception is shown and Result stays Nothing. Closing the form ends the wait
        ''' in ShowWaitAndRun.
        ''' </summary>
        Private Sub bgWorker_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgWorker.RunWorkerCompleted
            If Not e.Error Is Nothing Then
                GCF.LogService.ShowEx(e.Error)
            Else
                Result = e.Result
            End If
            WaitStatusForm.Close()
        End Sub

        ' To detect redundant calls
        Private disposedValue As Boolean

        ' IDisposable
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            ' Only the worker is disposed here; the wait form is disposed by the Using in
            ' ShowWaitAndRun.
            If Not Me.disposedValue Then
                bgWorker.Dispose()
            End If
            Me.disposedValue = True
        End Sub
#Region " IDisposable Support "
        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

        ''' <summary>
        ''' Starting the worker from Load guarantees the form exists before completion tries to
        ''' close it, even when the work finishes instantly.
        ''' </summary>
        Private Sub WaitStatusForm_Load(sender As Object, e As EventArgs) Handles WaitStatusForm.Load
            bgWorker.RunWorkerAsync(Arg)
        End Sub

    End Class

End Class
