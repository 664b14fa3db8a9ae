Imports WellaBex.CommonData
Imports System.Data



Public NotInheritable Class TTerms
    Implements IHasId

    Private _termId As Guid
    Private _term As String

    Public Property TermId() As Guid
        Get
            Return _termId
        End Get
        Set(ByVal value As Guid)
            _termId = value
        End Set
    End Property

    Public Property Term() As String
        Get
            Return _term
        End Get
        Set(ByVal value As String)
            _term = value
        End Set
    End Property


    Public Shared Function Delete(ByVal termId As Guid, ByVal args As DeleteArgs) As Boolean

        Dim _helper As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(termId)
        If _helper.Allowed = False Then
            Return False
        End If

        Dim _result As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            command.AddParameter("@i_TermId", termId)
            command.ExecuteNonQuery("DELETE FROM [Terms] WHERE [TermId]=@i_TermId", CommandType.Text, _result)
        End Using
        If _result Then
            _helper.Commit(args)

            DataSyncHelper.RegisterDelete(GetType(TTerms), termId)
        End If
        Return _result

    End Function


    Public Function Insert(ByVal parentItem As CommonData.IHasAuditInfo) As Boolean

        Dim _result As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            command.AddID("@i_Id", _termId)
            command.AddParameter("@i_Term", _term)
            Dim _today As DateTime = Date.UtcNow
            command.AddParameter("@LastEdit", _today)
            command.AddParameter("@Creation", _today)
            command.ExecuteNonQuery("INSERT INTO [Terms] ([TermId],[Term],[LastEditDate],[CreationDate]) VALUES (@i_Id,@i_Term,@LastEdit,@Creation)", Function() Update(parentItem), _result)
        End Using
        If Not _result Then
            _termId = Guid.Empty
        Else
            DataSyncHelper.RegisterInsert(Me, parentItem)
        End If
        Return _result

    End Function

    Public Shared Function SelectOne(ByVal termId As Guid) As ExclusiveDataReader
        Dim _result As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            command.AddParameter("@i_TermId", termId)
            Return command.ExecuteReader("SELECT [TermId],[Term],LastEditDate,CreationDate FROM [Terms] WHERE [TermId]=@i_TermId", CommandType.Text, _result)
        End Using

    End Function

    Public Shared Function SelectAll() As ExclusiveDataReader
        Dim _result As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Return command.ExecuteReader("SELECT [TermId],[Term],LastEditDate,CreationDate FROM" & vbTab & "[Terms]", CommandType.Text, _result)
        End Using

    End Function


    Public Function Update(ByVal parentItem As CommonData.IHasAuditInfo) As Boolean
        Dim _result As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            command.AddParameter("@i_TermId", _termId)
            command.AddParameter("@i_Term", _term)
            command.AddTimestamp()

            command.ExecuteNonQuery("UPDATE [Terms] SET [Term]=@i_Term,[LastEditDate]=@LastEditDate WHERE [TermId]=@i_TermId", CommandType.Text, _result)
        End Using
        If _result Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return _result

    End Function

    Private ReadOnly Property Id() As Guid Implements IHasId.Id
        Get
            Return TermId
        End Get
    End Property

End Class
