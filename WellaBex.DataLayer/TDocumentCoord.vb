' Stores the email, phone and fax for one document in the DocumentCoords table, keyed by the
' document's id, as a serializable structure. GetCommandHelper binds all four values and sets a
' SQL mode; Update and Insert then prefix their verb to the clause that GetSql builds from them.
' Upsert first queries for the id and then picks one of the two. Writes and deletes report to
' DataSyncHelper only when the statement succeeded. Because this is a value type, setters and
' HasChanged act on whichever copy the caller holds.
Imports WellaBex.CommonData
Imports WellaBex.CommonData.Objects

<Serializable(), TableNameAttribute("DocumentCoords")> _
Public Structure TDocumentCoord
    Implements IHasId
    Private _DocumentID As Guid
    Private _email As String
    Private _phone As String
    Private _fax As String

    ''' <summary>
    ''' Builds a write command with every column bound. SqlMode tells CommandHelper whether GetSql
    ''' should produce an insert or an update clause from these parameters. The caller disposes the
    ''' returned command.
    ''' </summary>
    Private Function GetCommandHelper(ByVal mode As CommandSqlMode) As CommandHelper
        Dim command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
        command.SqlMode = mode
        
        command.AddID("@DocumentID", DocumentID)
        command.AddParameter("@Email", Me.Email)
        command.AddParameter("@Phone", Me.Phone)
        command.AddParameter("@Fax", Me.Fax)
        command.AddTimestamp()

        Return command
    End Function

    Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim bReturn As Boolean = False

        Using command As CommandHelper = Me.GetCommandHelper(CommandSqlMode.Update)
            command.AddTimestamp()
            command.ExecuteNonQuery("UPDATE [DocumentCoords] " & command.GetSql(), CommandType.Text, bReturn)

        End Using
        ' Sync is registered only when the UPDATE succeeded.
        If bReturn Then DataSyncHelper.RegisterUpdate(Me, parentItem)

        Return bReturn
    End Function

    Public Shared Function Delete(ByVal id As Guid, ByVal args As DeleteArgs) As Boolean
        Dim delHelper As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(id)
        If Not delHelper.Allowed Then Return False

        Dim bReturn As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            command.AddParameter("@id", id)
            command.ExecuteNonQuery("DELETE FROM [DocumentCoords] WHERE [DocumentID]=@id", CommandType.Text, bReturn)
        End Using
        ' Commit and sync registration run only after a successful DELETE, so a failed delete
        ' leaves both undone.
        If bReturn Then
            delHelper.Commit(args)
            DataSyncHelper.RegisterDelete(GetType(TDocumentCoord), id)
        End If

        Return bReturn
    End Function

    Public Function Upsert(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim bReturn As Boolean
        Dim success As Boolean
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            command.AddParameter("@id", DocumentID)
            Dim obj As Object = command.ExecuteScalar("Select DocumentID From DocumentCoords Where DocumentID=@id", success)
            ' Update is chosen only when the scalar query succeeded and returned this DocumentID;
            ' a missing row or a failed query falls through to Insert. Either call opens its own
            ' command while this one is still open.
            If (success AndAlso Me.DocumentID.Equals(obj)) Then
                bReturn = Me.Update(parentItem)
            Else
                bReturn = Me.Insert(parentItem)
            End If
        End Using
        Return bReturn
    End Function

    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim bReturn As Boolean = False
        Using command As CommandHelper = GetCommandHelper(CommandSqlMode.Insert)
            command.AddTimestamp()
            ' A VB lambda inside a structure cannot refer to Me, so the callback works on a local
            ' copy taken before the insert.
            Dim coord As TDocumentCoord = Me
            command.ExecuteNonQuery("INSERT INTO [DocumentCoords] " & command.GetSql(), Function() coord.Update(parentItem), bReturn)
        End Using
        If bReturn Then DataSyncHelper.RegisterInsert(Me, parentItem)
        Return bReturn
    End Function

    Public Property DocumentID() As Guid
        Get
            Return _DocumentID
        End Get
        Set(ByVal value As Guid)
            _DocumentID = value
        End Set
    End Property

    Public Property Email() As String
        Get
            Return _email
        End Get
        Set(ByVal value As String)
            ' VB string comparison treats Nothing and "" as equal. Setting "" on a Nothing email
            ' therefore leaves HasChanged as it was.
            If (value <> _email) Then
                _email = value
                HasChanged = True
            End If
        End Set
    End Property

    Public Property Fax() As String
        Get
            Return _fax
        End Get
        Set(ByVal value As String)
            If (value <> _fax) Then
                _fax = value
                HasChanged = True
            End If
        End Set
    End Property

    Public Property Phone() As String
        Get
            Return _phone
        End Get
        Set(ByVal value As String)
            If (value <> _phone) Then
                _phone = value
                HasChanged = True
            End If
        End Set
    End Property

    <PacketObjectPropertyAttribute(Excluded:=True)> _
    Public Property HasChanged() As Boolean
        Get
            Return _HasChanged
        End Get
        Set(ByVal value As Boolean)
            _HasChanged = value
        End Set
    End Property
    Private _HasChanged As Boolean

    Public ReadOnly Property IsValid() As Boolean
        Get
            ' Each string may be empty, Nothing or at most 120 characters. For example, a
            ' 121-character phone makes this False, while a 120-character one keeps it True.
            If (Not String.IsNullOrEmpty(_email) AndAlso _email.Length > 120) OrElse _
               (Not String.IsNullOrEmpty(_phone) AndAlso _phone.Length > 120) OrElse _
               (Not String.IsNullOrEmpty(_fax) AndAlso _fax.Length > 120) Then

                Return False
            Else
                Return True
            End If

        End Get
    End Property

    Public Shared ReadOnly Property Supported() As Boolean
        Get
            Return True
        End Get
    End Property

    Private ReadOnly Property Id() As Guid Implements IHasId.Id
        Get
            Return Me.DocumentID
        End Get
    End Property
End Structure
