' Stores and reads dated notes attached to opportunities in OpportunityNotes, each with an owner
' and an optional KeyId. Insert and Update write every field, adding the note text through
' AddParNText, and report successful writes to DataSyncHelper with the parent item. Delete is
' static and asks CheckAllowDelete first. Besides readers by note id and by opportunity,
' SelectAllOpportunitiesNotes fills a report table with notes in a date range, joined to the
' owning user's name.
#If Not ParentItem Then
Imports WellaBex.CommonData
Imports WellaBex.Reporting

Public NotInheritable Class TOpportunityNotes
    Implements IHasId

#Region "Properties"
    Private _opportunityNoteId As Guid
    Public Property OpportunityNoteId() As Guid
        Get
            Return _opportunityNoteId
        End Get
        Set(ByVal value As Guid)
            _opportunityNoteId = value
        End Set
    End Property

    Private _opportunityId As Guid
    Public Property OpportunityId() As Guid
        Get
            Return _opportunityId
        End Get
        Set(ByVal value As Guid)
            _opportunityId = value
        End Set
    End Property
    Private _ownerId As Guid
    Public Property OwnerId() As Guid
        Get
            Return _ownerId
        End Get
        Set(ByVal value As Guid)
            _ownerId = value
        End Set
    End Property

    ''' <summary>
    ''' _note is declared here next to _date but is exposed by the Note property further down.
    ''' </summary>
    Private _note As String
    Private _date As DateTime
    ''' <summary>
    ''' The attribute gives NoteDate the name Date, which is also the column it is written to.
    ''' </summary>
    <PacketObjectProperty("Date")> _
    Public Property NoteDate() As DateTime
        Get
            Return _date
        End Get
        Set(ByVal value As DateTime)
            _date = value
        End Set
    End Property

    Public Property Note() As String
        Get
            Return _note
        End Get
        Set(ByVal value As String)
            _note = value
        End Set
    End Property

    Private _KeyId As Nullable(Of Guid)
    Public Property KeyId() As Nullable(Of Guid)
        Get
            Return _KeyId
        End Get
        Set(ByVal value As Nullable(Of Guid))
            _KeyId = value
        End Set
    End Property

#End Region

#Region "Member Functions"
    Public Shared Function Delete(ByVal noteId As Guid, ByVal args As DeleteArgs) As Boolean
        Dim oDeleteHelper As DeleteHelper = (DatabaseHelper.Instance.CheckAllowDelete(noteId))
        ' A refused delete returns False without creating a command.
        If Not oDeleteHelper.Allowed Then Return False

        Dim bRet As Boolean = False

        Using oHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oHelper.AddParameter("@i_NoteId", noteId)
            oHelper.ExecuteNonQuery("DELETE FROM [OpportunityNotes] WHERE [OpportunityNoteId]=@i_NoteId", _
                        CommandType.Text, bRet)
        End Using
        ' Commit and the sync record follow only a successful delete and run after the command
        ' helper is disposed.
        If bRet Then
            oDeleteHelper.Commit(args)
            DataSyncHelper.RegisterDelete(GetType(TOpportunityNotes), noteId)
        End If
        Return bRet
    End Function

#Region "Insert"
    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim bRet As Boolean = False

        Using oHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)

            oHelper.AddID("@i_Id", _opportunityNoteId)
            ' NoteDate is stored as given, separately from the UTC LastEditDate and CreationDate
            ' set below.
            oHelper.AddParameter("@i_Date", _date)
            oHelper.AddParNText("@i_Note", _note)
            oHelper.AddParameter("@i_OpportunityId", _opportunityId)
            oHelper.AddParameter("@i_OwnerId", _ownerId)
            oHelper.AddParameter("@keyId", KeyId)


            Dim utcNow As DateTime = Date.UtcNow
            oHelper.AddParameter("@LastEdit", utcNow)
            oHelper.AddParameter("@Creation", utcNow)

            ' The lambda lets the helper run Update for this object and parent; when it is used is
            ' decided by ExecuteNonQuery.
            oHelper.ExecuteNonQuery("INSERT INTO [OpportunityNotes] ([OpportunityNoteId],[OpportunityId],[OwnerId],[Note],[Date],[KeyId],[LastEditDate],[CreationDate]) " + _
                "VALUES (@i_Id,@i_OpportunityId,@i_OwnerId,@i_Note,@i_Date,@keyId,@LastEdit,@Creation)", _
                        Function() Update(parentItem), bRet)
        End Using
        ' A failed insert clears the id; only a successful one is registered with DataSyncHelper.
        If Not bRet Then
            _opportunityNoteId = Guid.Empty
        Else
            DataSyncHelper.RegisterInsert(Me, parentItem)
        End If
        Return bRet
    End Function

    ''' <summary>
    ''' Uses its own DatabaseHelper instance instead of the shared Instance; the table is filled
    ''' before that instance is disposed, so the returned DataTable outlives it.
    ''' </summary>
    Public Shared Function SelectAllOpportunitiesNotes(ByVal ids As IEnumerable(Of Guid), queryParameters As IReportingParameters) As DataTable
        Dim table As DataTable
        Using helper As New DatabaseHelper()
            Using oHelper As CommandHelper = helper.CreateCommand(False)
                oHelper.AddParameter("@dtstart", queryParameters.DateMin)
                oHelper.AddParameter("@dtend", queryParameters.DateMax)


                ' The range includes DateMin and excludes DateMax, so back-to-back ranges never
                ' count the same note twice.
                Dim filter As String = "OpportunityNotes.Date >=@dtstart and OpportunityNotes.Date <@dtend"
                ' Appends the opportunity-id condition to the date filter built above.
                DatabaseHelper.AppendWhereIDs(filter, "OpportunityNotes.OpportunityId", ids)
                ' The left join keeps notes whose owner has no Users row; Owner is then NULL for
                ' them.
                Dim sQuery As String = "OpportunityNotes.OpportunityId, OpportunityNotes.Note, OpportunityNotes.Date, " & _
                        " Users.FirstName + ' ' + Users.LastName AS Owner " & _
                        " from [OpportunityNotes] " & _
                        "left join Users on OpportunityNotes.ownerid = Users.UserId " & _
                        " where " & filter
                ' The whole result is copied into the DataTable before the reader is disposed.
                Using Reader As ExclusiveDataReader = oHelper.ExecuteReportQuery(sQuery, queryParameters)
                    table = Reader.FillTable("OpportunityNotes")
                End Using
            End Using
        End Using
        Return table
    End Function

    Public Shared Function SelectOne(ByVal noteId As Guid) As ExclusiveDataReader
        Dim oRead As ExclusiveDataReader
        Dim bRet As Boolean = False

        Using oHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            oHelper.AddParameter("@i_NoteId", noteId)

            oRead = oHelper.ExecuteReader("SELECT * FROM [OpportunityNotes] WHERE [OpportunityNoteId]=@i_NoteId", _
                        CommandType.Text, bRet)
        End Using

        Return oRead
    End Function

    ''' <summary>
    ''' Sorted by Date, so the notes of one opportunity come back oldest first.
    ''' </summary>
    Public Shared Function SelectAllByOpportunity(ByVal opportunityId As Guid) As ExclusiveDataReader
        Dim oRead As ExclusiveDataReader
        Dim bRet As Boolean = False

        Using oHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            oHelper.AddParameter("@i_OpportunityId", opportunityId)
            oRead = oHelper.ExecuteReader("SELECT * FROM [OpportunityNotes] WHERE [OpportunityId]=@i_OpportunityId ORDER BY [Date]", _
                         CommandType.Text, bRet)
        End Using
        Return oRead
    End Function

    Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim bRet As Boolean = False

        Using oHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oHelper.AddParameter("@i_Date", _date)
            oHelper.AddParNText("@i_Note", _note)
            oHelper.AddParameter("@i_OpportunityNoteId", _opportunityNoteId)
            oHelper.AddParameter("@i_OpportunityId", _opportunityId)
            oHelper.AddParameter("@i_OwnerId", _ownerId)
            oHelper.AddParameter("@keyId", KeyId)
            oHelper.AddTimestamp()

            oHelper.ExecuteNonQuery("UPDATE [OpportunityNotes] " + _
                        "SET [Date]=@i_Date,[Note]=@i_Note,[OpportunityId]=@i_OpportunityId,[OwnerId]=@i_OwnerId,[keyId]=@keyId,[LastEditDate]=@LastEditDate " + _
                        "WHERE [OpportunityNoteId] = @i_OpportunityNoteId", CommandType.Text, bRet)
        End Using
        If bRet Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return bRet
    End Function
#End Region
#End Region

    ''' <summary>
    ''' Private explicit implementation that exposes the note id only through IHasId.
    ''' </summary>
    Private ReadOnly Property Id() As System.Guid Implements WellaBex.IHasId.Id
        Get
            Return OpportunityNoteId
        End Get
    End Property

End Class
#End If
