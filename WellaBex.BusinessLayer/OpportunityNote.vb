' Holds one note attached to an opportunity (owner, date and text), which can be stored encrypted.
' DataPortal_Create fills defaults from CriteriaWithParent: the current user as owner, the current
' local time as date, and the parent's id. A note is fetched alone by id, or built as a child from
' a reader by OpportunityNotes in a mode that loads more or fewer columns. FetchObject decrypts
' the text with the key named in the row and keeps that key in CryptoKey, and FillParameters
' encrypts with it again on save. After an insert or update, UpdateParent saves the cached parent
' opportunity when it is not being edited interactively.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports Csla
Imports Csla.Data
Imports Csla.Validation
Imports WellaBex.DataLayer
Imports WellaBex.CommonData

<Serializable()> _
Public Class OpportunityNote
    Inherits CslaBusinessBase(Of OpportunityNote)
    Implements IEncryptable, WellaBex.CommonData.IHasOwner, IOpportunitySubObject, IObjectNote, WellaBex.CommonData.IHasAuditInfo

#Region " Business Methods "

    ''' <summary>
    ''' Starts with a new Guid at construction, so even an uninitialised note has a non-empty id;
    ''' DataPortal_Create replaces it, and FetchObject overwrites it from the row.
    ''' </summary>
    Private _opportunityNoteId As Guid = Guid.NewGuid
    Private _opportunityId As Guid = Guid.Empty
    Private _ownerId As Guid = Guid.Empty

    ''' <summary>
    ''' Caches the owner lookup done by OwnerUser; the OwnerId setter clears it.
    ''' </summary>
    Private _ownerUserInfo As UserInfo = Nothing
    ''' <summary>
    ''' Holds DateTime.MinValue until create or a full fetch sets it, because BasicInfo and Audit
    ''' loads do not read the date column.
    ''' </summary>
    Private _date As Date
    Private _note As String = String.Empty

    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return _opportunityNoteId
        End Get
    End Property

    <DataObjectField(True, True)> _
    Public ReadOnly Property OpportunityNoteId() As Guid
        Get
            Return _opportunityNoteId
        End Get
    End Property

    Public Property NoteDate() As DateTime Implements IObjectNote.NoteDate
        Get
            Return _date
        End Get
        Set(ByVal Value As DateTime)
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
            If Value Is Nothing Then Value = String.Empty
            If _note <> Value Then
                _note = Value
                PropertyHasChanged("Note")
            End If
        End Set
    End Property

    Public Property OpportunityId() As Guid
        Get
            Return _opportunityId
        End Get
        Set(ByVal Value As Guid)
            If _opportunityId <> Value Then
                _opportunityId = Value
                PropertyHasChanged("OpportunityId")
            End If
        End Set
    End Property

    Public Property OwnerId() As Guid Implements WellaBex.CommonData.IHasOwner.OwnerId
        Get
            Return _ownerId
        End Get
        Set(ByVal value As Guid)
            If _ownerId <> value Then
                _ownerId = value
                ' Clearing the cached user makes the next OwnerUser read look up the new owner
                ' instead of showing the old one.
                _ownerUserInfo = Nothing
                PropertyHasChanged("OwnerId")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the cached user or, when none is cached and an owner is set, asks GlobalCache and
    ''' swallows any error; because a failed lookup caches Nothing, the next read tries again.
    ''' </summary>
    Public ReadOnly Property OwnerUser() As UserInfo
        Get
            Dim retval As UserInfo = Me._ownerUserInfo

            If retval Is Nothing And _ownerId <> Guid.Empty Then
                Try
                    retval = GlobalCache.Instance.GetUserInfo(Me._ownerId)
                Catch
                    'no exception if user is not found.
                End Try
                Me._ownerUserInfo = retval
            End If

            Return retval
        End Get

    End Property

    ''' <summary>
    ''' Returns an empty string when the owner is empty or cannot be found, otherwise the owner's
    ''' full name.
    ''' </summary>
    Public ReadOnly Property Owner() As String
        Get
            If OwnerUser Is Nothing Then Return ""
            Return OwnerUser.FullName
        End Get
    End Property

#End Region

#Region " Validation Rules "

    Protected Overrides Function GetIdValue() As Object
        Return _opportunityNoteId
    End Function

    Private Sub AddCustomRules()
        'add object specific custom rules here
    End Sub

    Private Sub AddSharedCustomRules()
        'add shared custom rules here
    End Sub

    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub

    ''' <summary>
    ''' The note text is the only validated value, so a note with empty text is invalid.
    ''' </summary>
    Private Sub AddSharedCommonRules()
        ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "Note")
    End Sub

    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
        AddSharedCustomRules()
    End Sub

#End Region

#Region " Criteria "

    Private Sub New()
    End Sub     'use factory methods

    ''' <summary>
    ''' Builds a child note from a reader positioned by the collection, loading only the columns the
    ''' mode selects, and runs no rules.
    ''' </summary>
    Private Sub New(ByVal reader As SafeDataReader, ByVal getRecords As FillRecordParameters)
        MarkAsChild()
        FetchObject(reader, getRecords)
    End Sub

    Friend Shared Function GetOpportunityNote(ByVal reader As SafeDataReader, ByVal getRecords As FillRecordParameters) As OpportunityNote
        Return New OpportunityNote(reader, getRecords)
    End Function

    ''' <summary>
    ''' Runs locally; a note created with Standalone set to False becomes a child, so it is saved
    ''' through the opportunity's note collection rather than by itself.
    ''' </summary>
    <RunLocal()> Protected Sub DataPortal_Create(ByVal criteria As CriteriaWithParent)
        _opportunityNoteId = Guid.NewGuid
        _ownerId = ConnectionManager.UserId
        _opportunityId = criteria.ParentID
        _date = DateTime.Now

        If criteria.Standalone = False Then
            MarkAsChild()
        End If
    End Sub

    ''' <summary>
    ''' Always loads in Full mode; a missing row raises DataException.
    ''' </summary>
    Private Overloads Sub DataPortal_Fetch(ByVal criteria As CriteriaWithID)
        Using reader As New SafeExclusiveDataReader(TOpportunityNotes.SelectOne(criteria.ObjectID))
            If Not reader.Read() Then
                Throw New DataException
            End If

            FetchObject(reader, FillRecordParameters.Full)
            ValidationRules.CheckRules()
        End Using
    End Sub

    Private _creationDate As DateTime
    Public ReadOnly Property CreationDate() As DateTime Implements WellaBex.CommonData.IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property

    Private _lastEditDate As DateTime
    Public ReadOnly Property LastEditDate() As DateTime Implements WellaBex.CommonData.IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property

    ''' <summary>
    ''' Audit mode reads only the id, and BasicInfo adds the owner but leaves the note empty. Any
    ''' other mode also reads the date, text, opportunity id and audit dates. Decryption runs for
    ''' every mode except Audit, passing Nothing as the key id when the KeyId column is null.
    ''' </summary>
    Private Sub FetchObject(ByVal dr As SafeDataReader, ByVal getRecords As FillRecordParameters)
        _opportunityNoteId = dr.GetGuid("OpportunityNoteId")
        If getRecords.Mode <> GetRecordsMode.Audit Then
            _ownerId = dr.GetGuid("OwnerId")

            If getRecords.Mode = GetRecordsMode.BasicInfo Then
                _note = ""
            Else
                _date = dr.GetDateTime("Date")
                _note = dr.GetString("Note")
                _opportunityId = dr.GetGuid("OpportunityId")
                _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
                _creationDate = dr.GetDateTimeUtc("CreationDate")
            End If

            'Decrypt
            Dim decrResult As KeyValuePair(Of CryptoKeyInfo, String) = Nothing
            Dim keyId As Nullable(Of Guid) = Nothing
            If Not dr.IsDBNull("KeyId") Then
                keyId = dr.GetGuid("KeyId")
            End If
            ' The returned pair supplies the plain text and the key; keeping the key lets
            ' FillParameters re-encrypt the text with the same key on save.
            decrResult = BizUtils.TryDecrypt(_note, Nothing, keyId)
            _note = decrResult.Value
            CryptoKey = decrResult.Key
        End If

        MarkOld(True)
    End Sub

    ''' <summary>
    ''' The id is taken back from the table object after the insert, then the parent opportunity may
    ''' be saved.
    ''' </summary>
    Protected Overrides Sub DataPortal_Insert()
        Dim noteTable As New TOpportunityNotes
        FillParameters(noteTable)
        noteTable.Insert(Me)
        _opportunityNoteId = noteTable.OpportunityNoteId

        UpdateParent()
    End Sub

    ''' <summary>
    ''' Stamps the parent's id before saving, so a note added through the collection always points
    ''' at that opportunity.
    ''' </summary>
    Friend Sub Insert(ByVal opportunity As Opportunity)
        _opportunityId = opportunity.OpportunityID
        SaveObject()
    End Sub

    ''' <summary>
    ''' A clean note writes nothing, but UpdateParent still runs on every update.
    ''' </summary>
    Protected Overrides Sub DataPortal_Update()
        If IsDirty Then
            Dim noteTable As New TOpportunityNotes
            FillParameters(noteTable)
            noteTable.Update(Me)
        End If
        UpdateParent()
    End Sub

    ''' <summary>
    ''' Looks up the opportunity in the global cache and saves it only when it is found and not in
    ''' interactive edit; an opportunity open for editing is left for its own save.
    ''' </summary>
    Private Sub UpdateParent()
        'save parent if it is not in edit
        Dim opp As Opportunity = GlobalCache.Instance.FetchActiveOpportunity(OpportunityId, False)
        If opp IsNot Nothing AndAlso opp.IsInteractive = False Then
            opp.SaveObject()
        End If
    End Sub

    ''' <summary>
    ''' Calls the update handler directly, then marks the note old and clean so the collection
    ''' treats it as saved.
    ''' </summary>
    Friend Sub Update(ByVal opportunity As Opportunity)
        _opportunityId = opportunity.OpportunityID
        DataPortal_Update()
        MarkOld(True)
    End Sub

    Protected Overrides Sub DataPortal_DeleteSelf()
        DataPortal_Delete(New CriteriaWithID(_opportunityNoteId))
    End Sub

    Private Overloads Sub DataPortal_Delete(ByVal criteria As CriteriaWithID)
        TOpportunityNotes.Delete(criteria.ObjectID, Settings.DelArgs(ObjectTypeID.OpportunityNotes))
    End Sub

    ''' <summary>
    ''' A note that was never inserted has no row, so it returns without deleting anything.
    ''' </summary>
    Friend Sub DeleteSelf(ByVal opportunity As Opportunity)
        If IsNew Then Exit Sub
        DataPortal_DeleteSelf()
        'mark as new because always saving through collection
        MarkNew()
    End Sub

    ''' <summary>
    ''' Encrypts the text and records the key id only when a non-empty key is set; otherwise it
    ''' writes plain text with a null key id. For example, a note loaded with a key is saved
    ''' encrypted with that same key.
    ''' </summary>
    Private Sub FillParameters(ByVal noteTable As TOpportunityNotes)
        noteTable.OpportunityNoteId = _opportunityNoteId
        noteTable.NoteDate = _date
        If CryptoKey Is Nothing OrElse CryptoKey.IsEmpty Then
            noteTable.Note = _note
            noteTable.KeyId = Nothing
        Else
            noteTable.Note = CryptoKey.Encrypt(_note)
            noteTable.KeyId = CryptoKey.Id
        End If
        noteTable.OpportunityId = _opportunityId
        noteTable.OwnerId = _ownerId
    End Sub

    ''' <summary>
    ''' Set from the decryption result in FetchObject; nothing shown here sets it on a newly created
    ''' note.
    ''' </summary>
    Public Property CryptoKey() As CryptoKeyInfo Implements WellaBex.BusinessLayer.IEncryptable.CryptoKey

    ''' <summary>
    ''' Explicit IOpportunitySubObject implementation that returns the same value as OpportunityId.
    ''' </summary>
    Private ReadOnly Property IOpportunitySubObject_OpportunityID() As Guid Implements IOpportunitySubObject.OpportunityID
        Get
            Return OpportunityId
        End Get
    End Property

#End Region

End Class
