' Reads and writes rows of the ContactTabs table, each a tab with a name and three column values.
' Insert, Update and the shared Delete each run one parameterised statement through a
' CommandHelper from DatabaseHelper.Instance. Each of them reports the change to DataSyncHelper
' only when the statement succeeds. The select methods return an ExclusiveDataReader for the
' caller to read. TabId is the key used by Update, by Delete's callers and by the IHasId
' implementation.
Imports WellaBex.CommonData

Public NotInheritable Class TContactTabs
    Implements IHasId
    Private _tabId As Guid
    Private _column1 As String
    Private _column2 As String
    Private _column3 As String
    Private _name As String

    Public Property TabId() As Guid
        Get
            Return _tabId
        End Get
        Set(ByVal value As Guid)
            _tabId = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property

    Public Property Column1() As String
        Get
            Return _column1
        End Get
        Set(ByVal value As String)
            _column1 = value
        End Set
    End Property

    Public Property Column2() As String
        Get
            Return _column2
        End Get
        Set(ByVal value As String)
            _column2 = value
        End Set
    End Property

    Public Property Column3() As String
        Get
            Return _column3
        End Get
        Set(ByVal value As String)
            _column3 = value
        End Set
    End Property

#Region "Delete"

    ''' <summary>
    ''' Returns False without touching the database when CheckAllowDelete refuses. Once the
    ''' delete has run, Commit and the sync registration happen only if the delete reported
    ''' success.
    ''' </summary>
    Public Shared Function Delete(ByVal tabId As Guid, ByVal args As DeleteArgs) As Boolean
        Dim deleteCheck As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(tabId)
        If Not deleteCheck.Allowed Then
            Return False
        End If
        Dim result As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            command.AddParameter("@i_TabId", tabId)
            command.ExecuteNonQuery("DELETE FROM [ContactTabs] WHERE [TabId]=@i_TabId", CommandType.Text, result)
        End Using
        If result Then deleteCheck.Commit(args)
        If result Then DataSyncHelper.RegisterDelete(GetType(TContactTabs), tabId)
        Return result
    End Function

#End Region

#Region "Insert"

    ''' <summary>
    ''' Alongside the INSERT, ExecuteNonQuery is handed a lambda that runs Update on this same
    ''' object. When, or whether, the helper calls it is decided inside that method.
    ''' </summary>
    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim result As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            command.AddID("@i_Id", _tabId)
            command.AddParameter("@i_Name", _name)
            ' Column1 goes through AddParNText, while the other string columns use AddParameter.
            command.AddParNText("@i_Column1", _column1)
            command.AddParameter("@i_Column2", _column2)
            command.AddParameter("@i_Column3", _column3)
            ' The time is read once and used for both dates, so a new row starts with LastEditDate
            ' equal to CreationDate.
            Dim utcNow As DateTime = Date.UtcNow
            command.AddParameter("@LastEdit", utcNow)
            command.AddParameter("@Creation", utcNow)
            command.ExecuteNonQuery(
                "INSERT INTO [ContactTabs] " & _
                "([TabId],[Column1],[Column2],[Column3],[Name],[LastEditDate],[CreationDate]) " & _
                "VALUES " & _
                "(@i_Id,@i_Column1,@i_Column2,@i_Column3,@i_Name,@LastEdit,@Creation)",
                Function() Update(parentItem), result)
        End Using
        ' On failure the key is reset to Guid.Empty, so the object no longer carries the id of a
        ' row that was not written.
        If Not result Then
            _tabId = System.Guid.Empty
        Else
            DataSyncHelper.RegisterInsert(Me, parentItem)
        End If
        Return result
    End Function

#End Region

#Region "SelectOne"

    Public Shared Function SelectOne(ByVal tabId As Guid) As ExclusiveDataReader
        Dim result As ExclusiveDataReader
        Dim executionSucceeded As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            command.AddParameter("@i_TabId", tabId)
            ' executionSucceeded is filled by the call but never checked, so the reader is
            ' returned either way.
            result = command.ExecuteReader("SELECT * FROM [ContactTabs] WHERE [TabId]=@i_TabId", CommandType.Text, executionSucceeded)
        End Using
        Return result
    End Function

#End Region

#Region "SelectAll"

    Public Shared Function SelectAll() As ExclusiveDataReader
        Dim result As ExclusiveDataReader
        Dim executionSucceeded As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            ' Rows come back ordered by Name, and no filter is applied.
            result = command.ExecuteReader("SELECT * FROM [ContactTabs] ORDER BY [Name]", CommandType.Text, executionSucceeded)
        End Using
        Return result
    End Function

#End Region

#Region "Update"

    ''' <summary>
    ''' Only the editable columns and LastEditDate are written, so CreationDate keeps the value set
    ''' at insert. The row is matched on _tabId.
    ''' </summary>
    Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim result As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            command.AddParameter("@i_Id", _tabId)
            command.AddParameter("@i_Name", _name)
            command.AddParNText("@i_Column1", _column1)
            command.AddParameter("@i_Column2", _column2)
            command.AddParameter("@i_Column3", _column3)
            command.AddTimestamp()
            ' @LastEditDate is not added by name in this method, so the value has to come from
            ' AddTimestamp.
            command.ExecuteNonQuery(
                "UPDATE [ContactTabs] SET [Column1]=@i_Column1,[Column2]=@i_Column2,[Column3]=@i_Column3,[Name]=@i_Name,[LastEditDate]=@LastEditDate " & _
                "WHERE [TabId] = @i_Id", _
                CommandType.Text, result)
        End Using
        If result Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return result
    End Function

#End Region

#Region "IHasId"

    ''' <summary>
    ''' This is private, so the id is reached only through the IHasId interface.
    ''' </summary>
    Private ReadOnly Property HasID_Id() As Guid Implements IHasId.Id
        Get
            Return TabId
        End Get
    End Property

#End Region

End Class
