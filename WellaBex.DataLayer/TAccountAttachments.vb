' Maps one row of the AccountAttachments table, holding its id, owning account, path, document
' type, title and note. Shared methods query by id or by account, and instance methods insert and
' update the row. Each write runs through a CommandHelper from DatabaseHelper.Instance and reports
' to DataSyncHelper only when it succeeds. DataSyncHelper derives the table name
' AccountAttachments from this type's name. Delete asks DatabaseHelper for permission before
' removing the row, and returns the DeleteHelper, which the caller can Commit.
Imports System.Data
Imports System.Data.Common
Imports WellaBex.CommonData


Public NotInheritable Class TAccountAttachments
    Implements IHasId

#Region "Properties"

    Private _accountAttachmentId As Guid

    Public Property AccountAttachmentId() As Guid
        Get
            Return _accountAttachmentId
        End Get
        Set(ByVal Value As Guid)
            _accountAttachmentId = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads at most one row and returns True on the first one found. The Using blocks dispose the
    ''' reader and command on both the True and False paths.
    ''' </summary>
    Public Shared Function ExistsByAccount(ByVal accountId As Guid) As Boolean
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            cmd.AddParameter("@id", accountId)
            Using reader = cmd.ExecuteReader("select top (1) AccountAttachmentId From AccountAttachments where AccountId=@id")
                If reader.Reader.Read() Then
                    Return True
                End If
            End Using
        End Using

        Return False
    End Function

    Private _accountId As Guid

    Public Property AccountId() As Guid
        Get
            Return _accountId
        End Get
        Set(ByVal Value As Guid)
            _accountId = Value
        End Set
    End Property

    Private _path As String

    Public Property Path() As String
        Get
            Return _path
        End Get
        Set(ByVal Value As String)
            _path = Value
        End Set
    End Property

    Private _documentType As String

    Public Property DocumentType() As String
        Get
            Return _documentType
        End Get
        Set(ByVal Value As String)
            _documentType = Value
        End Set
    End Property

    Private _title As String

    Public Property Title() As String
        Get
            Return _title
        End Get
        Set(ByVal Value As String)
            _title = Value
        End Set
    End Property


    Private _note As String

    Public Property Note() As String
        Get
            Return _note
        End Get
        Set(ByVal Value As String)
            _note = Value
        End Set
    End Property
#End Region

    Sub New()
    End Sub
#Region "Methods"
    ''' <summary>
    ''' Returns Nothing when deletion is not allowed or the DELETE does not succeed. Only after a
    ''' successful delete is the removal registered for sync and the DeleteHelper returned, still
    ''' uncommitted.
    ''' </summary>
    Shared Function Delete(ByVal accountAttachmentId As Guid) As DeleteHelper?
        Dim allow = DatabaseHelper.Instance.CheckAllowDeleteObj(accountAttachmentId)
        If allow.Allowed Then
            Dim retVal As Boolean = False
            Using cd = DatabaseHelper.Instance.CreateCommand(True)
                cd.AddParameter("@i_AccountAttachmentId", accountAttachmentId)
                cd.ExecuteNonQuery("DELETE FROM [AccountAttachments] WHERE [AccountAttachmentId]=@i_AccountAttachmentId", CommandType.Text, retVal)
            End Using
            If retVal Then DataSyncHelper.RegisterDelete(GetType(TAccountAttachments), accountAttachmentId)

            If retVal Then
                Return allow
            End If
        End If
        Return Nothing
    End Function

    '
    ' insert method.
    '
    Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
        ' Passes ExecuteNonQuery a lambda that runs Update with the same parent item, alongside
        ' the INSERT text.
        Dim returnValue As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddID("@i_Id", Me._accountAttachmentId)
            cmd.AddParameter("@i_Path", Me._path)
            cmd.AddParameter("@i_DocumentType", Me._documentType)
            cmd.AddParameter("@i_Title", Me._title)
            cmd.AddParNText("@i_Note", Me._note)
            cmd.AddParameter("@i_AccountId", Me._accountId)
            ' One timestamp for both columns makes LastEditDate equal CreationDate on a new row.
            Dim nowDate = DateTime.UtcNow
            cmd.AddParameter("@LastEdit", nowDate)
            cmd.AddParameter("@Creation", nowDate)
            cmd.ExecuteNonQuery("INSERT INTO [AccountAttachments] " & _
                                "([AccountAttachmentId],[Title],[Path],[DocumentType],[Note],[AccountId],[LastEditDate],[CreationDate]) " & _
                                "VALUES (@i_Id,@i_Title,@i_Path,@i_DocumentType,@i_Note ,@i_AccountId,@LastEdit,@Creation)", _
                                Function() Update(parentItem), returnValue)
        End Using
        ' On failure the id is reset to Guid.Empty, so a later Guid-keyed sync registration with
        ' this object would be dropped. On success the insert is registered with the parent item.
        If Not returnValue Then
            Me._accountAttachmentId = Guid.Empty
        Else
            DataSyncHelper.RegisterInsert(Me, parentItem)
        End If

        Return returnValue
    End Function

    Public Shared Function SelectOne(ByVal accountAttachmentId As Guid) As ExclusiveDataReader

        Dim executionSucceeded As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            cmd.AddParameter("@i_AccountAttachmentId", accountAttachmentId)
            ' Returns the reader from ExecuteReader as is; executionSucceeded is not examined.
            Return cmd.ExecuteReader("SELECT * FROM [AccountAttachments] WHERE [AccountAttachmentId]=@i_AccountAttachmentId", _
                                   System.Data.CommandType.Text, executionSucceeded)
        End Using
    End Function

    ''' <summary>
    ''' Same shape as SelectOne, but may yield several rows, one per attachment of the account.
    ''' </summary>
    Public Shared Function SelectAllByAccount(ByVal accountId As Guid) As ExclusiveDataReader

        Dim executionSucceeded As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            cmd.AddParameter("@i_AccountId", accountId)
            Return cmd.ExecuteReader("SELECT * FROM [AccountAttachments] WHERE [AccountId] = @i_AccountId", _
                                   System.Data.CommandType.Text, executionSucceeded)
        End Using
    End Function

    '
    ' update method.
    '
    Function Update(ByVal parentItem As IHasAuditInfo) As Boolean
        ' Updates only Title, Path, DocumentType, Note and LastEditDate. AccountId and
        ' CreationDate keep their stored values, so this method cannot move an attachment to
        ' another account.
        Dim executionSucceeded As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddParameter("@i_Path", Me._path)
            cmd.AddParameter("@i_DocumentType", Me._documentType)
            cmd.AddParameter("@i_Title", Me._title)
            cmd.AddParNText("@i_Note", Me._note)
            cmd.AddParameter("@i_AccountAttachmentId", Me._accountAttachmentId)
            cmd.AddTimestamp()
            cmd.ExecuteNonQuery("UPDATE [AccountAttachments] SET [Title]=@i_Title,[Path]=@i_Path,[DocumentType]=@i_DocumentType,[Note]=@i_Note,[LastEditDate]=@LastEditDate WHERE [AccountAttachmentId] = @i_AccountAttachmentId", _
                                CommandType.Text, executionSucceeded)
        End Using
        ' Registered as an Update with the same parent item only when the statement succeeded.
        If executionSucceeded Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return executionSucceeded
    End Function

    ''' <summary>
    ''' Exposes AccountAttachmentId as the IHasId id that DataSyncHelper keys operations by.
    ''' </summary>
    Private ReadOnly Property Id() As System.Guid Implements WellaBex.IHasId.Id
        Get
            Return AccountAttachmentId
        End Get
    End Property
#End Region

End Class
