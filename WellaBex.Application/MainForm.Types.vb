' Holds helper types nested in the main form for importing rows and for background work.
' ContactImportManager turns import rows into account and contact IDs, caching what it finds so
' repeated names are looked up once. InteractiveProcessData runs a subclass's RunInner on a
' BackgroundWorker and sends progress and the final result to MainForm.OnProcessUpdate on the
' owner form's thread; ShellExProcessData uses it to open a file or address. StatusWrapper shows a
' long-running status as text, and LeadImportUniqueKey decides when two imported leads count as
' duplicates.
Option Explicit On
Option Strict On

Imports System.ServiceModel
Imports DevExpress.LookAndFeel
Imports WellaBex.WinControls.Skins
Imports WellaBex.WinControls.JanusControls
Imports System.IO
Imports Janus.IO
Imports System.ComponentModel
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraScheduler
Imports DevExpress.XtraEditors
Imports DevExpress.XtraScheduler.UI
Imports WellaBex.WinControls
Imports DevExpress.XtraScheduler.Commands
Imports WellaBex.Legacy.WellaBexService
Imports WellaBex.CommonData.MetaData
Imports WellaBex.BusinessLayer
Imports GCF.Common.Collection
Imports WellaBex.Application.My.Resources

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form
    Implements IContentControl, INotificationService

    Partial Private Class ContactImportManager
        ''' <summary>
        ''' Account resolved by the most recent ParseContact call; it is Guid.Empty when the row
        ''' named no account or no account could be found.
        ''' </summary>
        Public ReadOnly Property AccountID As Guid
            Get
                Return _accountID
            End Get
        End Property

        ''' <summary>
        ''' A miss is cached too: when the fetched account carries a different ID, Nothing is stored
        ''' under the requested ID, so later calls return Nothing without fetching again.
        ''' </summary>
        Public Function GetAccount(ByVal id As Guid) As Account
            If id = Guid.Empty Then Return Nothing
            If CachedAccounts.ContainsKey(id) Then Return CachedAccounts(id)
            Dim actualAccount = GlobalCache.Instance.FetchActiveAccount(id, False)
            If actualAccount.AccountId <> id Then actualAccount = Nothing
            CachedAccounts.Add(id, actualAccount)
            Return actualAccount
        End Function

        ''' <summary>
        ''' Text is the parsed contact name followed by the account name in parentheses, or the
        ''' contact name alone when the row had no account. It reflects the last row passed to
        ''' ParseContact.
        ''' </summary>
        Public ReadOnly Property LastContactAttempt As String
            Get
                Dim s = partnerName.ToString
                If Not String.IsNullOrEmpty(accountName) Then
                    s &= String.Format(" ({0})", accountName)
                End If
                Return s
            End Get
        End Property


        ''' <summary>
        ''' Resets the per-row name and account state first, so properties read after this call
        ''' describe only this row. The account is resolved before the contact because a new contact
        ''' is attached to that account, and a row's existing contact can replace the account.
        ''' </summary>
        Public Function ParseContact(ByVal oppRow As DataRow) As Guid
            accountName = ""
            partnerName = New ContactName
            Me._accountID = Guid.Empty
            Dim accountText As String
            Dim branchText As String
            ' A null account cell leaves accountName as Nothing, so the whole account lookup below
            ' is skipped and the account stays Guid.Empty.
            If oppRow.IsNull(AccountFieldName) Then
                accountName = Nothing
                accountText = Nothing
                branchText = Nothing
            Else
                accountText = GetStr(oppRow, AccountFieldName)
                branchText = GetStr(oppRow, BranchFieldName)
                accountName = AccountClassInfo.CreateName(accountText, branchText)
            End If
            If Not String.IsNullOrEmpty(accountName) Then
                ' accountList maps a combined account-and-branch name to its ID. Only the first
                ' row with a given name reaches the store; that row also fills CachedAccounts so
                ' GetAccount can answer later without a fetch.
                If accountList.ContainsKey(accountName) Then
                    _accountID = accountList(accountName)
                Else
                    Dim actualAccount = Account.GetAccount(accountName, Guid.Empty)
                    ' No match by name creates and saves a new account from the raw account and
                    ' branch cells.
                    If actualAccount Is Nothing Then
                        actualAccount = Account.NewAccount()
                        actualAccount.CoreName = accountText
                        actualAccount.BranchName = branchText
                        actualAccount.Save()
                    End If
                    CachedAccounts(actualAccount.AccountId) = actualAccount
                    accountList(accountName) = actualAccount.AccountId
                    _accountID = actualAccount.AccountId
                End If
            End If
            If Not oppRow.IsNull(FirstNameFieldName) Then
                partnerName.FirstName = GetStr(oppRow, FirstNameFieldName, 30)
            End If
            If Not oppRow.IsNull(LastNameFieldName) Then
                partnerName.LastName = GetStr(oppRow, LastNameFieldName)
            End If
            partnerName = partnerName.Reparse
            ' A blank or unparsable "Contact ID" cell gives Guid.Empty, which sends the row to the
            ' name-based search below.
            Dim pcId = BizUtils.ParseGuid(GetStr(oppRow, "Contact ID")) : Dim contactId = pcId.GetValueOrDefault
            ' When an explicit ID is given, that ID is returned as is. An existing contact
            ' supplies the account; a missing one is created under that same ID, unless the row
            ' has no name.
            If contactId <> Guid.Empty Then
                Dim pContact = Contact.GetContactIfExists(contactId)
                If pContact Is Nothing Then
                    If Not partnerName.IsEmpty Then
                        Dim newContact = Contact.NewContactByID(contactId)
                        newContact.SetAccount(_accountID)
                        newContact.ContactName = partnerName
                        newContact.Save()
                    End If
                Else
                    _accountID = pContact.AccountId
                End If
            End If
            ' Name matching runs only when the row had no explicit contact ID. contactIDs is keyed
            ' first by account ID and then by search name, so the same name under two accounts
            ' gives two entries.
            If Not partnerName.IsEmpty AndAlso contactId = Guid.Empty Then
                Dim searchName = ContactName.ToSearch(partnerName)
                If contactIDs.ContainsKey(AccountID) AndAlso contactIDs(AccountID).ContainsKey(searchName) Then
                    contactId = contactIDs(AccountID)(searchName)
                Else
                    Dim actualContact As Contact = Nothing
                    Dim useGlobalSearch = False
                    ' With no account and MatchContactsOnNames set, a name already seen under any
                    ' account is reused. The first match in dictionary order wins.
                    If AccountID = Guid.Empty AndAlso My.Settings.MatchContactsOnNames Then
                        useGlobalSearch = True
                        For Each kvp In contactIDs.Values
                            If kvp.ContainsKey(searchName) Then
                                contactId = kvp(searchName)
                                GoTo FoundExistingContact
                            End If
                        Next
FoundExistingContact:
                    End If
                    If contactId = Guid.Empty Then
                        ' A parent of Nothing makes the store search ignore the account. This only
                        ' happens on the global path.
                        Dim parentID As Guid? = If(useGlobalSearch, Nothing, New Guid?(AccountID))
                        actualContact = Contact.GetContact(parentID, partnerName)
                        ' When ImportSkipRowsOnNoContact is set and nothing matches, no contact is
                        ' created and Guid.Empty is returned.
                        If actualContact Is Nothing AndAlso Not My.Settings.ImportSkipRowsOnNoContact Then
                            ' do not create SR if the opp qualifies for skip
                            actualContact = Contact.NewContact
                            actualContact.SetAccount(AccountID)
                            actualContact.ContactName = partnerName
                            actualContact.Save()
                        End If
                        If Not contactIDs.ContainsKey(AccountID) Then
                            contactIDs.Add(AccountID, New Dictionary(Of ContactName, Guid))
                        End If
                        ' Guid.Empty is cached as well, so later rows with the same name under
                        ' this account return Guid.Empty straight from the cache.
                        contactId = If(actualContact Is Nothing, Guid.Empty, actualContact.ContactId)
                        contactIDs(AccountID)(searchName) = contactId
                    End If
                End If
            End If
            Return contactId
        End Function
    End Class

    ''' <summary>
    ''' Opens FileName in its associated application on a background worker. For file targets it
    ''' first waits until the file can be opened.
    ''' </summary>
    Private Class ShellExProcessData
        Inherits InteractiveProcessData

        Public FileName As String

        Protected Overrides Function GetArgument() As Object
            Return FileName
        End Function

        ''' <summary>
        ''' An absolute non-file URI skips the wait and goes straight to Process.Start. A string
        ''' that is not an absolute URI, such as a relative path, is treated as a file. The wait
        ''' polls once a second for up to 10 seconds. It ends early when the target is a directory
        ''' or the file opens for read/write with shared access. A missing file or an IOException
        ''' keeps it polling until the deadline.
        ''' </summary>
        Protected Overrides Function RunInner(ByVal obj As Object) As Object
            Dim target As String = CStr(obj)
            Dim isFile As Boolean
            Dim parsedUri As Uri = Nothing
            If Uri.TryCreate(target, UriKind.Absolute, parsedUri) Then
                isFile = parsedUri.IsFile
            Else
                isFile = True
            End If
            If isFile Then
                Dim deadline = DateTime.Now.AddSeconds(10)
                Do
                    Try
                        If Directory.Exists(target) Then
                            Exit Do
                        End If
                        If File.Exists(target) Then
                            Using fs = File.Open(target, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
                                Exit Do
                            End Using
                        ElseIf DateTime.Now > deadline Then
                            Exit Do
                        End If
                    Catch ioEx As IOException
                        If DateTime.Now > deadline Then
                            Exit Do
                        End If
                    Catch accessEx As UnauthorizedAccessException
                        ' A read-only file never opens for writing, so the wait ends at once.
                        Exit Do
                    End Try
                    System.Threading.Thread.Sleep(1000)
                Loop
            End If
            ' Any launch failure becomes a NotifyUserException that carries the target and the
            ' original message.
            Try
                Using System.Diagnostics.Process.Start(target)
                End Using
            Catch ex As Exception
                Throw New NotifyUserException(String.Format("Unable to open file {0}: {1}. Please check if requested application has active dialog box; you may need to restart that application or reboot your machine.", target, ex.Message), ex)
            End Try
            Return Nothing
        End Function
    End Class

    ''' <summary>
    ''' Subclasses supply GetArgument, which is read on the calling thread, and RunInner, which runs
    ''' on the worker thread. CB must be set to the form that receives updates before progress is
    ''' reported, because progress is always marshalled through CB.Invoke.
    ''' </summary>
    Public MustInherit Class InteractiveProcessData
        Inherits ProcessData
        Implements IDisposable

        Public ReadOnly ID As Guid
        Public CB As Form
        Private WithEvents bw As BackgroundWorker
        Private disposedValue As Boolean

        Protected MustOverride Function GetArgument() As Object
        Protected MustOverride Function RunInner(ByVal obj As Object) As Object

        ''' <summary>
        ''' Lets subclasses call ReportProgress. UserState may be an Exception or a String, because
        ''' bw_ProgressChanged handles only those two.
        ''' </summary>
        Protected ReadOnly Property Worker As BackgroundWorker
            Get
                Return bw
            End Get
        End Property

        Public Sub New()
            ID = Guid.NewGuid()
            bw = New BackgroundWorker()
            bw.WorkerReportsProgress = True
        End Sub

        ''' <summary>
        ''' A second Run while the worker is still busy is ignored, not queued.
        ''' </summary>
        Public Overrides Sub Run()
            If Not bw.IsBusy Then
                bw.RunWorkerAsync(GetArgument())
            End If
        End Sub

        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            If Not disposedValue Then
                If disposing Then
                    bw.Dispose()
                End If
            End If
            disposedValue = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

        ''' <summary>
        ''' Exceptions from RunInner are stored as the Result, not rethrown. RunInner should
        ''' therefore return Nothing or an Exception, because the completion handler reads Result as
        ''' an Exception.
        ''' </summary>
        Private Sub bw_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles bw.DoWork
            System.Threading.Thread.Sleep(TimeSpan.FromMilliseconds(200))
            Try
                e.Result = RunInner(e.Argument)
            Catch ex As Exception
                e.Result = ex
            End Try
        End Sub

        Private Sub bw_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles bw.ProgressChanged
            Dim ex As Exception
            Dim message As String
            Try
                ex = TryCast(e.UserState, Exception)
                If ex IsNot Nothing Then
                    message = ex.Message
                Else
                    message = CStr(e.UserState)
                End If
                ' Progress is capped at 99, so 100 is sent only from OnWorkerCompleted and marks
                ' the end of the work.
                CB.Invoke(New Action(Of Guid, Integer, Exception, String)(AddressOf MainForm.OnProcessUpdate), New Object() {ID, Math.Min(99, e.ProgressPercentage), ex, message})
            Catch err As Exception
                GCF.LogService.ShowEx(err)
            End Try
        End Sub

        ''' <summary>
        ''' The outcome becomes a single Exception: a NotifyUserException on cancel, the worker
        ''' error, or the Result, which is Nothing on success. It is handed to the owner form's
        ''' thread when CB needs invoking, and is otherwise handled directly.
        ''' </summary>
        Private Sub bw_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles bw.RunWorkerCompleted
            Dim ex As Exception
            If e.Cancelled Then
                ex = New NotifyUserException()
            ElseIf e.Error IsNot Nothing Then
                ex = e.Error
            Else
                ex = CType(e.Result, Exception)
            End If
            If CB IsNot Nothing AndAlso Not CB.IsDisposed AndAlso CB.InvokeRequired Then
                CB.Invoke(New Action(Of Exception)(AddressOf OnWorkerCompleted), New Object() {ex})
            Else
                OnWorkerCompleted(ex)
            End If
        End Sub

        ''' <summary>
        ''' Reports 100 percent with the outcome exception, or Nothing on success, and no message.
        ''' </summary>
        Protected Overridable Sub OnWorkerCompleted(ByVal ex As Exception)
            MainForm.OnProcessUpdate(ID, 100, ex, Nothing)
        End Sub
    End Class

    ''' <summary>
    ''' Pairs a plain text or a live ILongRunningStatus with a description of the code that created
    ''' it. It removes itself from the shared AllObjects list when disposed.
    ''' </summary>
    Private Class StatusWrapper
        Implements IDisposable

        Public _Text As String
        Public WithEvents _CoreStatusObj As ILongRunningStatus
        Public _calledObjectDescription As String
        Private disposedValue As Boolean
        Public Shared ReadOnly AllObjects As New ConcurrentSimpleList(Of StatusWrapper)

        ''' <summary>
        ''' Walks the stack from depth 2 up to depth 9, skipping frames named
        ''' CreateStatusNotification, to find the creating method. For a refObject of type A.B
        ''' created in method Foo of class C.D, the description is "A.B-C.D::Foo". If no frame is
        ''' found, for example because the stack is too shallow, the full stack trace text from
        ''' depth 2 is used instead.
        ''' </summary>
        Public Sub New(ByVal refObject As Object)
            Dim method As System.Reflection.MethodBase = Nothing
            Dim depth As Integer = 2
            While method Is Nothing AndAlso depth < 10
                Try
                    method = New StackTrace(depth, False).GetFrame(0).GetMethod()
                    If method.Name = "CreateStatusNotification" Then
                        method = Nothing
                    End If
                    depth += 1
                Catch ex As Exception
                    Exit While
                End Try
            End While
            If method Is Nothing Then
                _calledObjectDescription = New StackTrace(2, False).ToString()
            Else
                Dim typeName As String
                If refObject Is Nothing Then
                    typeName = "?"
                Else
                    typeName = refObject.GetType().FullName
                End If
                _calledObjectDescription = String.Format("{2}-{0}::{1}", method.ReflectedType.FullName, method.Name, typeName)
            End If
        End Sub

        ''' <summary>
        ''' The status bar is reset only on an explicit Dispose. List removal and unhooking the
        ''' status object happen either way, once.
        ''' </summary>
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            If Not disposedValue Then
                _CoreStatusObj = Nothing
                AllObjects.Remove(Me)
                If disposing Then
                    WellaBexApp.MainForm.ResetStatusBarInfo(Nothing)
                End If
            End If
            disposedValue = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

        ''' <summary>
        ''' A live status object takes priority over _Text. A state of "Loading" with percent 40
        ''' gives "Loading 40% completed"; a negative percent leaves the percentage off.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim percent As Integer
            If _CoreStatusObj IsNot Nothing Then
                Dim state As String = _CoreStatusObj.GetCurrentState(percent)
                If percent >= 0 Then
                    state &= String.Format(" {0}% completed", percent)
                End If
                Return state
            End If
            Return _Text
        End Function

        ''' <summary>
        ''' When the underlying status object is disposed, this wrapper disposes itself as well.
        ''' </summary>
        Private Sub _CoreStatusObj_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles _CoreStatusObj.Disposed
            Dispose()
        End Sub
    End Class

    ''' <summary>
    ''' Key used to detect duplicate leads during import. Equality compares a subset of fields
    ''' chosen case by case, not all fields together.
    ''' </summary>
    <Serializable>
    Private Structure LeadImportUniqueKey
        Implements IEquatable(Of LeadImportUniqueKey)

        Public CompanyName As String
        Public FirstName As String
        Public LastName As String
        Public Email As String
        Public Phone As String
        Public Mobile As String
        Public LeadSourceID As Guid

        Public ReadOnly Property UniquePhone As String
            Get
                If Not String.IsNullOrEmpty(Mobile) Then
                    Return Mobile
                End If
                Return Phone
            End Get
        End Property

        ''' <summary>
        ''' Mobile and LeadSourceID are ignored here, so a key with only a mobile number counts as
        ''' empty.
        ''' </summary>
        Public ReadOnly Property IsEmpty As Boolean
            Get
                If Not String.IsNullOrEmpty(CompanyName) OrElse Not String.IsNullOrEmpty(FirstName) OrElse Not String.IsNullOrEmpty(LastName) OrElse Not String.IsNullOrEmpty(Email) OrElse Not String.IsNullOrEmpty(Phone) Then
                    Return False
                End If
                Return True
            End Get
        End Property

        ''' <summary>
        ''' Different lead sources never match when both are set. Otherwise the first contact field
        ''' present on both sides decides alone, in this order: email, phone, mobile, then
        ''' UniquePhone. For example, Mobile "555" on one side and only Phone "555" on the other
        ''' match through UniquePhone. Names are compared only when no such field is shared, and
        ''' match only when neither side has an email.
        ''' </summary>
        Public Overloads Function Equals(ByVal other As LeadImportUniqueKey) As Boolean Implements IEquatable(Of LeadImportUniqueKey).Equals
            If LeadSourceID <> Guid.Empty AndAlso other.LeadSourceID <> Guid.Empty AndAlso LeadSourceID <> other.LeadSourceID Then
                Return False
            End If
            If Not String.IsNullOrEmpty(Email) AndAlso Not String.IsNullOrEmpty(other.Email) Then
                Return String.Equals(Email, other.Email, StringComparison.CurrentCultureIgnoreCase)
            End If
            If Not String.IsNullOrEmpty(Phone) AndAlso Not String.IsNullOrEmpty(other.Phone) Then
                Return String.Equals(Phone, other.Phone, StringComparison.CurrentCultureIgnoreCase)
            End If
            If Not String.IsNullOrEmpty(Mobile) AndAlso Not String.IsNullOrEmpty(other.Mobile) Then
                Return String.Equals(Mobile, other.Mobile, StringComparison.CurrentCultureIgnoreCase)
            End If
            If Not String.IsNullOrEmpty(UniquePhone) AndAlso Not String.IsNullOrEmpty(other.UniquePhone) Then
                Return String.Equals(UniquePhone, other.UniquePhone, StringComparison.CurrentCultureIgnoreCase)
            End If
            ' Names compare case-insensitively, but Nothing and an empty string are not equal, so
            ' a missing company on one side and "" on the other do not match.
            If Not String.Equals(CompanyName, other.CompanyName, StringComparison.CurrentCultureIgnoreCase) OrElse Not String.Equals(FirstName, other.FirstName, StringComparison.CurrentCultureIgnoreCase) OrElse Not String.Equals(LastName, other.LastName, StringComparison.CurrentCultureIgnoreCase) OrElse Not String.IsNullOrEmpty(Email) OrElse Not String.IsNullOrEmpty(other.Email) Then
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' Every key hashes to 0, so hashed collections using this comparer put all keys in one
        ''' bucket and decide duplicates by Equals alone. This matters because equal keys may share
        ''' no single field.
        ''' </summary>
        Public Class Comparer
            Implements IEqualityComparer(Of LeadImportUniqueKey)

            Public Overloads Function Equals(ByVal x As LeadImportUniqueKey, ByVal y As LeadImportUniqueKey) As Boolean Implements IEqualityComparer(Of LeadImportUniqueKey).Equals
                Return x.Equals(y)
            End Function

            Public Overloads Function GetHashCode(ByVal obj As LeadImportUniqueKey) As Integer Implements IEqualityComparer(Of LeadImportUniqueKey).GetHashCode
                Return 0
            End Function
        End Class
    End Structure

    ''' <summary>
    ''' Flags combine, so Enabled Or Visible gives 3.
    ''' </summary>
    <Flags>
    Private Enum EnableMode As Integer
        Enabled = 1
        Visible = 2
    End Enum

    ''' <summary>
    ''' Common view of a task record being imported, whether it is new or already stored, so one
    ''' import path can link, save or delete either kind.
    ''' </summary>
    Private Interface ITaskDataWrapper
        ReadOnly Property Data As ITaskData
        ReadOnly Property IsNew As Boolean
        Sub SetContactId(ByVal value As Guid)
        Function Exists() As Boolean
        Sub SaveObject()
        Sub Delete()
    End Interface

    Private Delegate Function syncDlgt(ByVal owner As Form) As Boolean

End Class
