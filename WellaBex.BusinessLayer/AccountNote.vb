' Holds one note attached to an account, with its date, text, owner and audit dates, and a
' collection type that lists the notes under one account. A new note comes from the data portal
' with a fresh id, the current user as owner and the current time as its date. A note can also be
' built from a data reader row handed over by its collection. On load, the text is passed through
' BizUtils.TryDecrypt with the stored key id, and the returned key is kept in CryptoKey. On save,
' FillParameters encrypts the text again with that key, and after each insert or update the parent
' account is fetched from GlobalCache and saved if it is not interactive.
Imports WellaBex.DataLayer
Imports System.ComponentModel
Imports WellaBex.CommonData
Imports Csla
Imports Csla.Data
Imports Csla.Validation

#Region " AccountNote object "
<Serializable()> _
Public NotInheritable Class AccountNote
    Inherits CslaBusinessBase(Of AccountNote)
    Implements IAccountRefObject, IEncryptable, IDetailData, IObjectNote, IHasAuditInfo
#Region " Fields "
    Private _accountNoteId As Guid = Guid.Empty
    Private _accountId As Guid = Guid.Empty
    Private _ownerId As Guid = Guid.Empty
    Private _ownerUserInfo As UserInfo = Nothing
    Private _date As Date
    Private _note As String = String.Empty
    Private _creationDate As Date
    Private _lastEditDate As Date

#End Region

#Region " IEditableBusinessObject implementation "
    Public Overrides ReadOnly Property Id() As System.Guid
        Get
            Return _accountNoteId
        End Get
    End Property
    <DataObjectField(True, True)> _
   Public ReadOnly Property AccountNoteId() As Guid
        Get
            Return _accountNoteId
        End Get
    End Property
    Public Property NoteDate() As Date Implements IObjectNote.NoteDate
        Get
            Return _date
        End Get
        Set(ByVal Value As Date)
            ' PropertyHasChanged runs only on a real change, so assigning the same date leaves the
            ' note clean.
            If _date <> Value Then
                _date = Value
                PropertyHasChanged("NoteDate")
            End If
        End Set
    End Property
    Public Property Note() As String Implements IObjectNote.Note
        Get
            Return _note
        End Get
        Set(ByVal Value As String)
            ' Nothing is stored as an empty string, so the comparison and the StringRequired rule
            ' always see a string; setting Nothing on an already empty note changes nothing.
            If Value Is Nothing Then Value = String.Empty
            If _note <> Value Then
                _note = Value
                PropertyHasChanged("Note")
            End If
        End Set
    End Property
    Public Property AccountId() As Guid
        Get
            Return _accountId
        End Get
        Set(ByVal value As Guid)
            If _accountId <> value Then
                _accountId = value
                PropertyHasChanged("AccountId")
            End If
        End Set
    End Property
    Public Property OwnerId() As Guid Implements IObjectNote.OwnerId
        Get
            Return _ownerId
        End Get
        Set(ByVal Value As Guid)
            If _ownerId <> Value Then
                _ownerId = Value
                ' Dropping the cached UserInfo makes OwnerUser look up the new owner the next time
                ' it is read.
                _ownerUserInfo = Nothing
                PropertyHasChanged("OwnerId")
            End If
        End Set
    End Property
    Public ReadOnly Property OwnerUser() As UserInfo
        Get
            ' The lookup runs only while nothing is cached and the owner id is set. A failing
            ' lookup is swallowed and leaves Nothing, so a later read tries again.
            If _ownerUserInfo Is Nothing And _ownerId <> Guid.Empty Then
                Try
                    _ownerUserInfo = GlobalCache.Instance.GetUserInfo(_ownerId)
                Catch
                End Try
            End If
            Return _ownerUserInfo
        End Get
    End Property
    Public ReadOnly Property Owner() As String
        Get
            ' Gives an empty string when there is no owner or the lookup failed; the second
            ' OwnerUser call reuses the cached value.
            If OwnerUser Is Nothing Then Return "" Else Return OwnerUser.FullName
        End Get
    End Property
    Protected Overrides Function GetIdValue() As Object
        Return _accountNoteId
    End Function

#End Region

#Region " Business Rules "
#Region " Workflow "
    Private Sub AddCustomRules()
    End Sub
    Private Sub AddSharedCustomRules()
    End Sub
    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub
    Private Sub AddSharedCommonRules()
        ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "Note")
        ' The 500000-character limit applies to the plain text held in _note, before
        ' FillParameters encrypts it.
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Note", 500000))
    End Sub
    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
        AddSharedCustomRules()
    End Sub
#End Region

#Region " Validation Rules "
#End Region

#Region " Authorization Rules "
#End Region
#End Region

#Region " Factory Methods "
    Private Sub New()
        'prevents direct creation
    End Sub
    ''' <summary>
    ''' Used only through GetAccountNote for rows read by the collection, so the note is marked as a
    ''' child before its fields are loaded.
    ''' </summary>
    Private Sub New(ByVal reader As SafeDataReader, ByVal fillRecords As FillRecordParameters)
        MarkAsChild()
        FetchObject(reader, fillRecords)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Predefined method for creating and initializing a new instance of AccountNote
    ''' </summary>
    ''' <param name="contactId"></param>
    ''' <returns>New instance of AccountNote</returns>
    ''' -----------------------------------------------------------------------------
    Public Shared Function NewStandaloneAccountNote(ByVal contactId As Guid) As AccountNote
        ' The id becomes the criteria's ParentID and so the new note's AccountId in
        ' DataPortal_Create.
        If contactId.Equals(Guid.Empty) Then Throw New ArgumentException("contactId")
        Dim criteria As New CriteriaWithParent(contactId)
        Return DataPortal.Create(Of AccountNote)(criteria)
    End Function
    Friend Shared Function GetAccountNote(ByVal reader As SafeDataReader, ByVal fillRecords As FillRecordParameters) As AccountNote
        Return New AccountNote(reader, fillRecords)
    End Function

#Region " DataPortal methods "

    ''' <summary>
    ''' RunLocal keeps creation on the calling side; it only sets defaults and reads no data.
    ''' </summary>
    <RunLocal()> Protected Sub DataPortal_Create(ByVal criteria As CriteriaWithParent)
        _accountNoteId = Guid.NewGuid
        _ownerId = ConnectionManager.UserId
        _accountId = criteria.ParentID
        _date = Date.Now

        ' Only standalone criteria leave the note as a root object; otherwise it is a child saved
        ' through its parent.
        If Not criteria.Standalone Then MarkAsChild()
    End Sub
    Private Sub DataPortal_Fetch(ByVal criteria As CriteriaWithID)
        Using dr As New SafeExclusiveDataReader(TAccountNotes.SelectOne(criteria.ObjectID))
            ' A missing row raises DataException instead of leaving a note with default values.
            If Not dr.Read Then Throw New DataException
            FetchObject(dr, WellaBex.DataLayer.FillRecordParameters.Full)
            ValidationRules.CheckRules()
        End Using
    End Sub
    Public ReadOnly Property CreationDate() As Date Implements IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property
    Public ReadOnly Property LastEditDate() As Date Implements IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property
    Private Sub FetchObject(ByVal dr As SafeDataReader, ByVal fillRecords As FillRecordParameters)

        ' Load Account Info
        _accountNoteId = dr.GetGuid("AccountNoteId")
        ' In IDsOnly mode only the id is read. Full mode reads every column. Any other mode reads
        ' the owner and key id but blanks the text, and TryDecrypt still runs on that empty text.
        If fillRecords.Mode <> GetRecordsMode.IDsOnly Then
            _ownerId = dr.GetGuid("OwnerId")
            Dim tryDecryptResult As KeyValuePair(Of CryptoKeyInfo, String)
            Dim keyId As Nullable(Of Guid) = Nothing
            If Not dr.IsDBNull("KeyId") Then keyId = dr.GetGuid("KeyId")
            If fillRecords.Mode = GetRecordsMode.Full Then
                _note = dr.GetString("Note")

                _accountId = dr.GetGuid("AccountId")
                _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
                _creationDate = dr.GetDateTimeUtc("CreationDate")
                _date = dr.GetDateTime("Date")
            Else
                _note = ""
            End If
            ' The decrypted text replaces _note, and the returned key is kept so that
            ' FillParameters encrypts with the same key on the next save.
            tryDecryptResult = WellaBex.BusinessLayer.BizUtils.TryDecrypt(_note, Nothing, keyId)
            _note = tryDecryptResult.Value
            CryptoKey = tryDecryptResult.Key

        End If
        ' Marks the loaded note as existing, so a later save goes to DataPortal_Update rather than
        ' DataPortal_Insert.
        MarkOld(True)
    End Sub
    Protected Overrides Sub DataPortal_Insert()
        Dim noteTable As New TAccountNotes
        FillParameters(noteTable)
        noteTable.Insert(Me)
        ' Takes the id back from the table object after the insert.
        _accountNoteId = noteTable.AccountNoteId
        UpdateParent()
    End Sub
    Private Sub UpdateParent()
        Dim account As Account
        account = GlobalCache.Instance.FetchActiveAccount(Me.AccountId, False)
        ' Only a non-interactive account is saved from here.
        If account IsNot Nothing AndAlso Not account.IsInteractive Then account.SaveObject()
    End Sub
    Friend Overloads Sub Insert(ByVal account As Account)
        _accountId = account.AccountId
        SaveObject()
    End Sub
    Protected Overrides Sub DataPortal_Update()
        ' The write is skipped for a clean note, but UpdateParent still runs.
        If IsDirty Then
            Dim noteTable As New TAccountNotes
            FillParameters(noteTable)
            noteTable.Update(Me)
        End If
        UpdateParent()
    End Sub
    Friend Overloads Sub Update(ByVal account As Account)
        _accountId = account.AccountId
        DataPortal_Update()
        ' DataPortal_Update does not reset the state itself, so the note is marked clean here
        ' after a parent-driven save.
        Me.MarkOld(True)
    End Sub
    Protected Overrides Sub DataPortal_DeleteSelf()
        DataPortal_Delete(New CriteriaWithID(_accountNoteId))
    End Sub
    Private Overloads Sub DataPortal_Delete(ByVal criteria As CriteriaWithID)
        TAccountNotes.Delete(criteria.ObjectID, Settings.DelArgs(ObjectTypeID.AccountNotes))
    End Sub
    Friend Overloads Sub DeleteSelf(ByVal account As Account)
        ' A new note has no row to delete. After the delete, MarkNew makes a later save insert the
        ' note again.
        If IsNew = True Then Exit Sub
        DataPortal_DeleteSelf()
        MarkNew()
    End Sub

#End Region

#End Region 'Factory methods

#Region " Misc methods "
    Private Sub FillParameters(ByVal noteTable As TAccountNotes)
        noteTable.AccountNoteId = _accountNoteId
        noteTable.NoteDate = _date

        Dim nullId As Nullable(Of Guid)
        ' With no key, or an empty key, the text is stored as plain text with a null KeyId.
        ' Otherwise the text is encrypted and the key id stored, which is what FetchObject later
        ' reads to pick the key for decryption.
        If CryptoKey Is Nothing OrElse CryptoKey.IsEmpty Then
            noteTable.Note = _note
            noteTable.KeyId = nullId
        Else
            noteTable.Note = CryptoKey.Encrypt(_note)
            noteTable.KeyId = CryptoKey.Id
        End If
        noteTable.AccountId = _accountId
        noteTable.OwnerId = _ownerId
    End Sub
#End Region

#Region " IEncryptable "
    Public Property CryptoKey() As CryptoKeyInfo Implements IEncryptable.CryptoKey

    Private ReadOnly Property iaro_AccountId() As Guid Implements IAccountRefObject.AccountId
        Get
            Return AccountId
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Placeholder built by AccountNotes.Loading: the text goes through the Note setter, the note
    ''' is marked old, and IsLoading reports True.
    ''' </summary>
    Friend Sub New(ByVal value As String)
        Me.Note = value
        Me.MarkOld()
        _isLoading = True
    End Sub

    Private _isLoading As Boolean
    Public ReadOnly Property IsLoading() As Boolean Implements IDetailData.IsLoading
        Get
            Return _isLoading
        End Get
    End Property
End Class
#End Region

#Region " AccountNotes object "
<Serializable()> _
Public Class AccountNotes
    Inherits CslaSubObjectCollectionBase(Of AccountNotes, AccountNote)
    Implements IAccountRefObject

    Public Sub New(ByVal parentObj As Account)
        MyBase.New(parentObj)
    End Sub
    Public Shared Function Loading(ByVal id As Guid) As AccountNotes
        Dim result As New AccountNotes
        ' The returned collection holds a single placeholder note whose text is "..loading..".
        result.Init(id, True, New AccountNote() {New AccountNote("..loading..")})
        Return result
    End Function
    Public Sub New(ByVal parentId As Guid)
        MyBase.New(parentId, False)
    End Sub

#Region " Factory Methods "

    Private Sub New()
    End Sub
    Protected Overrides Function FetchObject(ByVal dr As SafeDataReader, ByVal fillRecords As FillRecordParameters) As AccountNote
        Dim result = AccountNote.GetAccountNote(dr, fillRecords)
        ' A note whose key is marked unavailable is returned as Nothing instead of the note.
        If result IsNot Nothing AndAlso result.CryptoKey IsNot Nothing AndAlso result.CryptoKey.IsUnavailable Then
            Return Nothing
        End If
        Return result

    End Function
    Protected Overrides Sub PrepareItem(ByVal item As AccountNote)
        ' New items take the collection's ParentID as AccountId and the current user as owner,
        ' overwriting any earlier values.
        item.AccountId = ParentID
        item.OwnerId = ConnectionManager.UserId
    End Sub
#End Region 'Factory Methods
#Region " Misc Methods "
    Public ReadOnly Property AccountId() As Guid Implements IAccountRefObject.AccountId
        Get
            Return ParentID
        End Get
    End Property
#End Region 'Misc Methods

End Class
#End Region
