' Wraps a lazily created email dialog and sends its result to the contacts it was initialised
' with. Init stores the contacts and fills the form's recipient list, and setting UseEmail reruns
' that fill so that one explicit address replaces the per-contact addresses. DoShowAndSend shows
' the form modally and, only when the user confirms, hands the email data, the activity mode, the
' stored contacts and UseEmail to SendMailProcessData. Dispose releases the form.
Imports WellaBex.BusinessLayer

<DefaultService(GetType(IEmailContactsController))> _
Public NotInheritable Class EmailContactsController
    Implements IEmailContactsController

    Private _dataForm As EmailContactsDataForm

    ''' <summary>
    ''' The form is created on first access, so every member shares one instance; after Dispose
    ''' clears _dataForm, the next access builds a fresh form.
    ''' </summary>
    Private ReadOnly Property dataForm As EmailContactsDataForm
        Get
            If _dataForm Is Nothing Then
                _dataForm = New EmailContactsDataForm()

            End If
            Return _dataForm
        End Get
    End Property


    Public Sub AddAttachment(filePath As String) Implements IEmailContactsController.AddAttachment
        dataForm.AddAttachment(filePath)
    End Sub

    Public Function DoShowAndSend(owner As System.Windows.Forms.IWin32Window) As Boolean Implements IEmailContactsController.DoShowAndSend
        ' A missing owner falls back to the application's main form, so the dialog is always
        ' parented.
        If owner Is Nothing Then
            owner = WellaBexApp.MainForm
        End If
        ' Sending happens only when the dialog returns OK; any other result returns False and
        ' sends nothing.
        If dataForm.ShowDialog(owner) = System.Windows.Forms.DialogResult.OK Then
            SendMailProcessData.Send(dataForm.GetEmailData, dataForm.RecordActivityMode, _contacts, UseEmail)
            Return True
        End If
        Return False
    End Function

    Private _contacts As IContactData()
    Public Sub Init(Of T As WellaBex.BusinessLayer.IContactData)(contacts As System.Collections.Generic.IEnumerable(Of T)) Implements IEmailContactsController.Init
        ' Copying into an array lets any element type implementing IContactData be stored, and the
        ' sequence is enumerated only once.
        _contacts = contacts.Cast(Of IContactData)().ToArray()
        ' Saving attachments is disabled for large batches: 10 contacts disables it, 9 leaves it
        ' enabled.
        dataForm.DisableSaveAttachments = _contacts.Length >= 10

        UpdateFormContacts()
    End Sub
    Public Property SubjectLine As String Implements IEmailContactsController.SubjectLine
        Get
            Return dataForm.Subject
        End Get
        Set(value As String)
            dataForm.Subject = value
        End Set
    End Property

    Private Sub UpdateFormContacts()
        ' A non-empty UseEmail yields exactly one recipient, built from the first stored contact
        ' paired with that address.
        If Not String.IsNullOrEmpty(UseEmail) Then
            dataForm.SetRecipients({New EmailAddress(_contacts.FirstOrDefault, UseEmail)})
        Else
            If _contacts Is Nothing Then
                dataForm.SetRecipients(New EmailAddress() {})
            Else
                ' Without UseEmail, each contact becomes its own recipient.
                dataForm.SetRecipients(_contacts.Select(Function(a) New EmailAddress(a)))
            End If

        End If
    End Sub


    Private _useEmail As String
    Public Property UseEmail As String Implements IEmailContactsController.UseEmail
        Get
            Return _useEmail
        End Get
        Set(value As String)
            _useEmail = value
            ' Recipients are rebuilt immediately, so the form reflects the latest address without
            ' another Init call.
            UpdateFormContacts()
        End Set
    End Property


    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Sub Dispose(ByVal disposing As Boolean)
        ' The flag makes repeated Dispose calls harmless, because the form is disposed at most
        ' once.
        If Not Me.disposedValue Then
            If disposing Then
                If _dataForm IsNot Nothing Then
                    _dataForm.Dispose()
                    _dataForm = Nothing
                End If
            End If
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
End Class
