' ContactNote holds one note about a contact, and ContactNotes is the collection of a contact's
' notes. A note is created with a new id, fetched on its own by id, or read from a data reader as
' a child of the collection. It is saved through TContactNotes. On reading, the fields filled
' depend on the FillRecordParameters mode, and the note text is decrypted with a key from the
' supplied collection; on saving, it is encrypted again when a usable key is set. Every insert and
' update then saves the parent contact from the global cache when that contact is not interactive.
Imports WellaBex.DataLayer
Imports System.Collections.Generic
Imports System.Linq
Imports System.ComponentModel
Imports Csla
Imports System.Data.SqlTypes

<Serializable()> _
Public NotInheritable Class ContactNote
    Inherits CslaBusinessBase(Of ContactNote)
    Implements IDetailData, CommonData.IContactRefObject, IEncryptable, IObjectNote, CommonData.IHasAuditInfo, CommonData.ILoadingObject

    ''' <summary>
    ''' The same value is returned by Id, ContactNoteId and GetIdValue. It is set on create or fetch
    ''' and replaced by the id that the insert returns.
    ''' </summary>
    Private _contactNoteId As Guid = Guid.Empty
    Private _contactId As Guid = Guid.Empty
    Private _ownerId As Guid = Guid.Empty
    ''' <summary>
    ''' Lazily filled by OwnerUser and cleared whenever OwnerId changes, so a new owner is looked up
    ''' again on the next read.
    ''' </summary>
    Private _ownerUserInfo As UserInfo = Nothing

    Private _date As Date
    Private _note As String = String.Empty

    Private _creationDate As DateTime
    Private _lastEditDate As DateTime

    '-----------------------------------------------------------------------
    '                        Public Properties                              '
    '-----------------------------------------------------------------------


    Public Overrides ReadOnly Property Id() As System.Guid
        Get
            Return _contactNoteId
        End Get
    End Property

    ''' <summary>
    ''' Returns the Id of the current Contact Note
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DataObjectField(True, True)> _
    Public ReadOnly Property ContactNoteId() As Guid
        Get
            Return _contactNoteId
        End Get
    End Property

    Public Property NoteDate() As Date Implements IObjectNote.NoteDate
        Get
            Return _date
        End Get
        Set(ByVal value As Date)
            ' Only a real change calls PropertyHasChanged, so assigning the current date leaves
            ' the object clean.
            If _date <> value Then
                _date = value
                PropertyHasChanged("NoteDate")
            End If
        End Set

    End Property

    ''' <summary>
    ''' Gets or sets information about the encryption keys. <br/>
    ''' Defined explicitly to fullfill the IEncryptable interface requirements.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Property CryptoKey As CryptoKeyInfo Implements IEncryptable.CryptoKey

    Public Property Note() As String Implements IObjectNote.Note
        Get
            Return _note
        End Get
        Set(ByVal value As String)
            ' Nothing becomes "", so the comparison and the StringRequired rule both see an empty
            ' string. Setting Nothing on an empty note does not mark it dirty.
            If value Is Nothing Then value = String.Empty
            If _note <> value Then
                _note = value
                PropertyHasChanged("Note")
            End If
        End Set
    End Property

    Public Property ContactId() As Guid
        Get
            Return _contactId
        End Get
        Set(ByVal value As Guid)
            If _contactId <> value Then
                _contactId = value
                PropertyHasChanged("ContactId")
            End If
        End Set
    End Property

    Public Property OwnerId() As Guid Implements CommonData.IHasOwner.OwnerId
        Get
            Return _ownerId
        End Get
        Set(ByVal value As Guid)
            If _ownerId <> value Then
                _ownerId = value
                _ownerUserInfo = Nothing
                PropertyHasChanged("OwnerId")
            End If
        End Set
    End Property


    Public ReadOnly Property OwnerUser As UserInfo
        Get
            ' The cache is asked only when nothing is cached and an owner is set, so an empty
            ' owner yields Nothing. Any exception from the lookup is swallowed and leaves the
            ' field Nothing, so the next read tries again.
            If _ownerUserInfo Is Nothing And _ownerId <> Guid.Empty Then
                Try
                    _ownerUserInfo = GlobalCache.Instance.GetUserInfo(_ownerId)
                Catch
                End Try
            End If
            Return _ownerUserInfo
        End Get
    End Property

    Public ReadOnly Property Owner As String
        Get
            ' Owner is "" whenever no user can be resolved, including when there is no owner.
            If Me.OwnerUser Is Nothing Then Return ""
            Return Me.OwnerUser.FullName
        End Get
    End Property

    '-----------------------------------------------------------------------
    '                        Base Overrides and Overloads                   '
    '-----------------------------------------------------------------------

    Protected Overrides Function GetIdValue() As Object
        Return _contactNoteId
    End Function


    '-----------------------------------------------------------------------
    '                        Business Rules (Validation)                    '
    '-----------------------------------------------------------------------

    ''' <summary>
    ''' Custom Business Rules Validations.
    ''' </summary>
    ''' <remarks>Custom Validation that cannot be expressed in validation rules needs to be added here. Common rules need to be added in the SharedCommonRules Method, not here.</remarks>
    Private Sub AddCustomRules()
        ' insert custom rules not expressed as validation rules here
    End Sub

    ''' <summary>
    ''' Custom Shared (also for CriteriaButectBase) business rules.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AddSharedCustomRules()

    End Sub

    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub

    Private Sub AddSharedCommonRules()
        ' These shared rules make the note required and cap it at 500000 characters. The instance
        ' rules add nothing.
        ValidationRules.AddRule(AddressOf Validation.CommonRules.StringRequired, "Note")
        ValidationRules.AddRule(AddressOf Validation.CommonRules.StringMaxLength, New Validation.CommonRules.MaxLengthRuleArgs("Note", 500000))
    End Sub

    Protected Overrides Sub AddBusinessRules()
        Me.AddSharedCommonRules()
        Me.AddSharedCustomRules()
    End Sub

#Region " Constructors "

    Private Sub New()
    End Sub

    Private Sub New(ByVal reader As Csla.Data.SafeDataReader, ByVal keys As CryptoKeyCollection, ByVal getRecords As FillRecordParameters)
        ' The object is marked as a child before loading, so a note read through ContactNotes
        ' belongs to that collection.
        Me.MarkAsChild()
        Me.FetchObject(reader, keys, getRecords)
    End Sub

#End Region

#Region " Factory Methods "

    ''' <summary>
    ''' Creates a new ContactNote to be stored in the DB. NOT ATTACHED to a Contact or Opportunity!
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function NewStandaloneContactNote(ByVal contactId As Guid) As ContactNote
        ' An empty contact id is refused with ArgumentNullException under the name "contactid".
        If contactId.Equals(Guid.Empty) Then Throw New ArgumentNullException("contactid")
        Dim contactNote As ContactNote
        ' Standalone True means DataPortal_Create skips MarkAsChild, so the note can be saved on
        ' its own.
        Dim criteria As New CriteriaWithParent(contactId, True)
        contactNote = Csla.DataPortal.Create(Of ContactNote)(criteria)
        Return contactNote
    End Function


    ''' <summary>
    ''' Gets a new ContactNote object based on the specified criteria.
    ''' </summary>
    ''' <param name="reader">The safe data reader</param>
    ''' <returns>A new ContactNote object validated and ready for processing.</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetContactNote(ByVal reader As Csla.Data.SafeDataReader, ByVal keys As CryptoKeyCollection, ByVal getRecords As FillRecordParameters) As ContactNote
        Return New ContactNote(reader, keys, getRecords)
    End Function

#End Region

    '-----------------------------------------------------------------------
    '                        Child Create Method                            '
    '-----------------------------------------------------------------------

    <RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal criteria As CriteriaWithParent)
        ' RunLocal creation gives a fresh id, the current connection user as owner, the parent id
        ' from the criteria and the current time as the note date.
        _contactNoteId = System.Guid.NewGuid
        _ownerId = ConnectionManager.UserId
        _contactId = criteria.ParentID

        Me._date = Date.Now
        If criteria.Standalone = False Then
            Me.MarkAsChild()
        End If
    End Sub

    '-----------------------------------------------------------------------
    '                        Retrieve Methods                               '
    '-----------------------------------------------------------------------


#Region " Fetch ContactNote "

    ''' <summary>
    ''' Loads a ContactNote object from the database, based on given criteria.
    ''' </summary>
    ''' <param name="criteria">The ContactNote criteria.</param>
    ''' <remarks></remarks>
    Private Overloads Sub DataPortal_Fetch(ByVal criteria As CriteriaWithID)
        ' Fetching by id passes no key collection, so decryption relies only on the row's KeyId. A
        ' missing row raises DataException.
        Using dr As New SafeExclusiveDataReader(TContactNotes.SelectOne(criteria.ObjectID))
            If dr.Read() Then
                Me.FetchObject(dr, Nothing, FillRecordParameters.Full)
            Else
                Throw New System.Data.DataException
            End If
            ' Rules are checked after loading, so a stored empty note shows as broken.
            ValidationRules.CheckRules()
        End Using
    End Sub


    ''' <summary>
    ''' This is the placeholder used by ContactNotes.Loading: the note text holds the given string,
    ''' IsLoading becomes true, and MarkOld makes it look like a saved, clean row.
    ''' </summary>
    Friend Sub New(ByVal data As String)
        Me.MarkAsChild()
        Me._note = data
        _isLoading = True
        MarkOld()
    End Sub

#End Region

    '-----------------------------------------------------------------------
    '                        Populating Business Object                     '
    '-----------------------------------------------------------------------

    Public ReadOnly Property CreationDate() As Date Implements CommonData.IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property
    Public ReadOnly Property LastEditDate() As Date Implements CommonData.IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property

    Private Sub FetchObject(ByVal dr As Csla.Data.SafeDataReader, ByVal keys As CryptoKeyCollection, ByVal getRecords As FillRecordParameters)
        Me._contactNoteId = dr.GetGuid("ContactNoteId")
        ' In Activities mode only the id is read. List mode also reads the owner and blanks the
        ' note. Every other mode reads all columns including the audit dates.
        If getRecords.Mode <> GetRecordsMode.Activities Then
            Me._ownerId = dr.GetGuid("OwnerId")
            If getRecords.Mode <> GetRecordsMode.List Then
                Me._date = dr.GetDateTime("Date")
                Me._note = dr.GetString("Note")
                Me._contactId = dr.GetGuid("ContactId")

                _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
                _creationDate = dr.GetDateTimeUtc("CreationDate")
            Else
                ' In List mode TryDecrypt receives "" as text.
                _note = ""
            End If

            Dim d As KeyValuePair(Of CryptoKeyInfo, String)
            Dim key As Nullable(Of Guid) = Nothing
            ' A null KeyId leaves key as Nothing.
            If Not dr.IsDBNull("KeyId") Then key = dr.GetGuid("KeyId")
            ' TryDecrypt returns a key and text pair. The text replaces _note, and the key is kept
            ' for FillParameters to re-encrypt on save and for ContactNotes to drop notes whose
            ' key is unavailable.
            d = BizUtils.TryDecrypt(_note, keys, key)
            Me._note = d.Value
            CryptoKey = d.Key

        End If

        ' Reached in every mode, so even a partly read note counts as existing and clean.
        MarkOld()
    End Sub

    '-----------------------------------------------------------------------
    '                        CRUD Methods                                   '
    '-----------------------------------------------------------------------

    Protected Overrides Sub DataPortal_Insert()
        Dim insData As New TContactNotes

        FillParameters(insData)

        insData.Insert(Me)
        ' The id written by the insert replaces the local one.
        _contactNoteId = insData.ContactNoteId

        UpdateParent()
    End Sub

    Private Sub UpdateParent()
        ' The parent contact is saved only when the cache returns it and it is not interactive.
        ' Insert and update call this after writing the note.
        Dim parent As Contact = GlobalCache.Instance.FetchActiveContact(ContactId, False)
        If parent IsNot Nothing AndAlso Not parent.IsInteractive Then
            parent.SaveObject()
        End If
    End Sub

    Public Sub SmartUpdate()
    End Sub


#Region " Insert into Opportunity "

    ''' <summary>
    ''' Inserts this Contact note to the database and attaches it to the Contact given as parameter.
    ''' </summary>
    ''' <param name="contact">The Contact</param>
    ''' <remarks></remarks>
    Friend Sub Insert(ByVal contact As Contact)           ' Name differs deliberately from what is generated!
        ' The contact id is taken before SaveObject so the saved row points at the given contact.
        Me._contactId = contact.ContactId
        Me.SaveObject()
    End Sub


#End Region

    Protected Overrides Sub DataPortal_Update()

        ' A clean note skips the write, but UpdateParent still runs.
        If Me.IsDirty Then
            Dim updData As New TContactNotes

            FillParameters(updData)
            updData.Update(Me)
        End If
        UpdateParent()
    End Sub

    ''' <summary>
    ''' Updates the specified ContactNote.
    ''' </summary>
    ''' <param name="contact"></param>
    ''' <remarks></remarks>
    Friend Sub Update(ByVal contact As Contact)
        ' DataPortal_Update is called directly, and MarkOld then leaves the note clean after the
        ' write.
        Me._contactId = contact.ContactId
        DataPortal_Update()
        MarkOld()
    End Sub


    Protected Overrides Sub DataPortal_DeleteSelf()
        ' Self-delete reuses the delete-by-id path, with delete arguments chosen for the
        ' ContactNotes object type.
        DataPortal_Delete(New CriteriaWithID(Me._contactNoteId))
    End Sub

    Private Sub DataPortal_Delete(ByVal criteria As CriteriaWithID)
        TContactNotes.Delete(criteria.ObjectID, Settings.DelArgs(CommonData.ObjectTypeID.ContactNotes))
    End Sub

    ''' <summary>
    ''' Deletes the current Data Entity from the database and marks it as New.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub DeleteSelf()   ' Name differs deliberately from what is generated!
        ' A new note has no row, so nothing is deleted. After a delete, MarkNew makes a later save
        ' insert it again.
        If Me.IsNew Then Exit Sub
        Me.DataPortal_DeleteSelf()
        Me.MarkNew()
    End Sub

    ''' <summary>
    ''' Fills in the data parameters required for the specified Data Entity.
    ''' </summary>
    ''' <param name="noteTable">The Data Entity object.</param>
    ''' <remarks></remarks>
    Private Sub FillParameters(ByVal noteTable As TContactNotes)
        noteTable.ContactNoteId = Me._contactNoteId
        noteTable.NoteDate = Me._date

        Dim key As Nullable(Of Guid)
        ' With no key or an empty key, the note is stored as plain text and KeyId stays Nothing,
        ' because key is never assigned. Otherwise the encrypted text and the key's id are stored
        ' so FetchObject can find the key again.
        If CryptoKey Is Nothing OrElse CryptoKey.IsEmpty Then
            noteTable.Note = Me._note
            noteTable.KeyId = key
        Else
            noteTable.Note = CryptoKey.Encrypt(_note)
            noteTable.KeyId = CryptoKey.Id
        End If
        noteTable.ContactId = Me._contactId
        noteTable.OwnerId = Me._ownerId
    End Sub

#Region " ILoadingObject "

    ''' <summary>
    ''' Set only by the placeholder constructor.
    ''' </summary>
    Private _isLoading As Boolean
    Public ReadOnly Property IsLoading() As Boolean Implements CommonData.ILoadingObject.IsLoading, IDetailData.IsLoading
        Get
            Return _isLoading
        End Get
    End Property

#End Region

#Region " IContactRefObject "

    ''' <summary>
    ''' The interface member forwards to the public ContactId.
    ''' </summary>
    Private ReadOnly Property IContactRefObject_ContactId() As System.Guid Implements CommonData.IContactRefObject.ContactId
        Get
            Return ContactId
        End Get
    End Property

#End Region

End Class

<Serializable()> _
Public Class ContactNotes
    Inherits CslaSubObjectCollectionBase(Of ContactNotes, ContactNote)
    Implements CommonData.IContactRefObject

    ''' <summary>
    ''' Handed to every note this collection loads, so each note can pick its decryption key.
    ''' </summary>
    Private _CryptoKeys As CryptoKeyCollection

#Region " Constructors "

    Public Sub New(ByVal parentObj As Contact)
        MyBase.New(parentObj)
    End Sub

    Public Sub New(ByVal parentId As Guid)
        MyBase.New(parentId, False)
    End Sub

    Private Sub New()
        ' require use of factory methods and N-level undo
    End Sub

#End Region

    Public Property CryptoKeys As CryptoKeyCollection
        Get
            Return _CryptoKeys
        End Get
        Set(ByVal value As CryptoKeyCollection)
            _CryptoKeys = value
        End Set
    End Property

    Protected Overrides Function FetchObject(ByVal dr As Csla.Data.SafeDataReader, ByVal getRecords As FillRecordParameters) As ContactNote
        ' A note whose key is marked unavailable is returned as Nothing instead of the note.
        Dim cn As ContactNote = ContactNote.GetContactNote(dr, CryptoKeys, getRecords)
        If cn IsNot Nothing AndAlso cn.CryptoKey IsNot Nothing AndAlso cn.CryptoKey.IsUnavailable Then
            Return Nothing
        End If
        Return cn
    End Function

    Protected Overrides Sub PrepareItem(ByVal item As ContactNote)
        ' Each prepared item receives the collection's parent id as its ContactId.
        item.ContactId = ContactId
    End Sub

    Public ReadOnly Property ContactId As Guid Implements CommonData.IContactRefObject.ContactId
        Get
            Return ParentID
        End Get
    End Property

    ''' <summary>
    ''' Loading builds a collection for the id with a single "..loading.." placeholder note, whose
    ''' IsLoading is true.
    ''' </summary>
    Public Shared Function Loading(ByVal id As Guid) As ContactNotes
        Dim coll As New ContactNotes
        coll.Init(id, True, New ContactNote() {New ContactNote("..loading..")})
        Return coll
    End Function

End Class
