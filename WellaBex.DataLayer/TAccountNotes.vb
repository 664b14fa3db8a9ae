' Stores free-text notes attached to an account in AccountNotes, each with an owner, a note date
' and an optional key id. Insert, Update and Delete each open a write command through
' DatabaseHelper. After a successful write they report the change to DataSyncHelper, passing the
' parent audit item for inserts and updates. SelectAllByAccount returns only ids, ids with key
' fields, or full rows, depending on the mode in FillRecordParameters.
Imports System
Imports System.Data
Imports System.Data.SqlClient

Public NotInheritable Class TAccountNotes
    Implements WellaBex.IHasId

#Region "Internal Data"
    Private _accountNoteId As Guid
    Private _accountId As Guid
    Private _ownerId As Guid
    Private _note As String
    ''' <summary>
    ''' Stored in the [Date] column and exposed as NoteDate.
    ''' </summary>
    Private _date As Date
    Private _KeyId As Guid?
#End Region

#Region "Properties"
    Public Property AccountNoteId() As System.Guid
        Get
            Return _accountNoteId
        End Get
        Set(ByVal Value As System.Guid)
            _accountNoteId = Value
        End Set
    End Property

    Public Property AccountId() As System.Guid
        Get
            Return _accountId
        End Get
        Set(ByVal Value As System.Guid)
            _accountId = Value
        End Set
    End Property

    Public Property OwnerId() As System.Guid
        Get
            Return _ownerId
        End Get
        Set(ByVal Value As System.Guid)
            _ownerId = Value
        End Set
    End Property

    ''' <summary>
    ''' Tags the property with the name "Date", which matches the column it is stored in, while the
    ''' property itself is named NoteDate.
    ''' </summary>
    <PacketObjectPropertyAttribute("Date")>
    Public Property NoteDate() As Date
        Get
            Return _date
        End Get
        Set(ByVal Value As Date)
            _date = Value
        End Set
    End Property

    Public Property Note() As String
        Get
            Return _note
        End Get
        Set(ByVal Value As String)
            _note = Value
        End Set
    End Property


    Public Property KeyId() As Guid?
        Get
            Return _KeyId
        End Get
        Set(ByVal Value As Guid?)
            _KeyId = Value
        End Set
    End Property

#End Region

#Region "Methods"
    ''' <summary>
    ''' Deletes only when CheckAllowDeleteObj allows it. Commit and the DataSyncHelper registration
    ''' run only after a successful DELETE, once the command is disposed.
    ''' </summary>
    Public Shared Function Delete(ByVal noteId As System.Guid, ByVal args As DeleteArgs) As Boolean
        Dim oHelper As DeleteHelper = DatabaseHelper.Instance.CheckAllowDeleteObj(noteId)
        If oHelper.Allowed Then
            Dim Res As Boolean = False
            Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
                oDatabaseHelper.AddParameter("@i_NoteId", noteId)
                oDatabaseHelper.ExecuteNonQuery("DELETE FROM [AccountNotes] WHERE [AccountNoteId]=@i_NoteId", CommandType.Text, Res)
            End Using
            If Res Then
                oHelper.Commit(args)
                DataSyncHelper.RegisterDelete(GetType(TAccountNotes), noteId)
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Writes a new note row with both audit dates set to the same UTC moment, and passes the
    ''' helper a callback to Update along with the INSERT. A failure clears the id so the object
    ''' reads as unsaved; a success registers the insert with DataSyncHelper.
    ''' </summary>
    Public Function Insert(ByVal parentItem As WellaBex.CommonData.IHasAuditInfo) As Boolean
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            Dim Res As Boolean = False
            oDatabaseHelper.AddID("@i_Id", _accountNoteId)
            oDatabaseHelper.AddParameter("@i_Date", _date)
            ' The note text goes through AddParNText rather than AddParameter, in both Insert and
            ' Update.
            oDatabaseHelper.AddParNText("@i_Note", _note)
            oDatabaseHelper.AddParameter("@i_AccountId", _accountId)
            oDatabaseHelper.AddParameter("@i_OwnerId", _ownerId)
            oDatabaseHelper.AddParameter("@keyId", KeyId)
            Dim Now1 As Date = Date.UtcNow
            oDatabaseHelper.AddParameter("@LastEdit", Now1)
            oDatabaseHelper.AddParameter("@Creation", Now1)
            oDatabaseHelper.ExecuteNonQuery("INSERT INTO [AccountNotes] ([AccountNoteId],[AccountId],[OwnerId],[Note],[Date],[KeyId],[LastEditDate],[CreationDate]) VALUES (@i_Id,@i_AccountId,@i_OwnerId,@i_Note,@i_Date,@keyId,@LastEdit,@Creation)", Function() Me.Update(parentItem), Res)
            If Not Res Then
                _accountNoteId = Guid.Empty
            Else
                DataSyncHelper.RegisterInsert(Me, parentItem)
            End If
            Return Res
        End Using
    End Function

    Public Shared Function SelectOne(ByVal noteId As System.Guid) As ExclusiveDataReader
        Dim Res As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            oDatabaseHelper.AddParameter("@i_NoteId", noteId)
            Return oDatabaseHelper.ExecuteReader("SELECT * FROM [AccountNotes] WHERE [AccountNoteId]=@i_NoteId", CommandType.Text, Res)
        End Using
    End Function

    Public Shared Function SelectAllByAccount(ByVal accountId As System.Guid, fillRecords As FillRecordParameters) As ExclusiveDataReader
        Dim Res As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            oDatabaseHelper.AddParameter("@i_AccountId", accountId)
            Dim s As String
            Select Case fillRecords.Mode
                Case GetRecordsMode.ExistsOnly : s = fillRecords.GetSelect("AccountNoteId", " AccountNotes") + " Where AccountId = @i_AccountId"
                Case GetRecordsMode.ExistsWithKeyFields : s = fillRecords.GetSelect("AccountNoteId,OwnerId,KeyId", " AccountNotes") + " Where AccountId = @i_AccountId"
                Case Else : s = "SELECT * FROM [AccountNotes] WHERE [AccountId]=@i_AccountId ORDER BY [Date]"
            End Select
            ' Uses the one-argument ExecuteReader, whereas the other selects pass CommandType.Text
            ' and Res.
            Return oDatabaseHelper.ExecuteReader(s)
        End Using
    End Function

    Public Function Update(ByVal parentItem As WellaBex.CommonData.IHasAuditInfo) As Boolean
        Dim Res As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oDatabaseHelper.AddParameter("@i_Date", _date)
            oDatabaseHelper.AddParNText("@i_Note", _note)
            oDatabaseHelper.AddParameter("@i_AccountNoteId", _accountNoteId)
            oDatabaseHelper.AddParameter("@i_AccountId", _accountId)
            oDatabaseHelper.AddParameter("@i_OwnerId", _ownerId)
            oDatabaseHelper.AddParameter("@keyId", KeyId)
            oDatabaseHelper.AddTimestamp()
            oDatabaseHelper.ExecuteNonQuery("UPDATE [AccountNotes] SET [Date]=@i_Date,[Note]=@i_Note,[AccountId]=@i_AccountId,[OwnerId]=@i_OwnerId,[KeyId]=@keyId,[LastEditDate]=@LastEditDate WHERE [AccountNoteId] = @i_AccountNoteId", CommandType.Text, Res)
        End Using
        If Res Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return Res
    End Function

#End Region

    ''' <summary>
    ''' Private and implemented explicitly, so the note id is visible only through IHasId.
    ''' </summary>
    Private ReadOnly Property Id As Guid Implements IHasId.Id
        Get
            Return AccountNoteId
        End Get
    End Property
End Class
