' Represents a row of the Groups table (id, name, description) and provides its reads and writes.
' Static methods select one group or all groups, and delete by id once CheckAllowDelete agrees.
' Instance methods insert and update from the private fields. On success they register the change
' with DataSyncHelper against the supplied parentItem. Insert also hands a call to Update to
' ExecuteNonQuery along with the insert statement.
Imports System.Data.Odbc
Imports WellaBex.CommonData

Public NotInheritable Class TGroups
    Implements IHasId

#Region "Members"
    Private _groupId As Guid
    Private _name As String
    Private _description As String
#End Region


#Region "Properties"
    Public Property GroupId() As Guid
        Get
            Return _groupId
        End Get
        Set(ByVal Value As Guid)
            _groupId = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal Value As String)
            _name = Value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return _description
        End Get
        Set(ByVal Value As String)
            _description = Value
        End Set
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Leaves every field at its default until set: an empty GroupId and Nothing for Name and
    ''' Description.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' When CheckAllowDelete refuses, returns False and the table is left alone. Otherwise it
    ''' deletes the row and, when the delete succeeds, commits the check and registers the delete for sync.
    ''' </summary>
    Public Shared Function Delete(ByVal groupId As Guid, ByVal args As DeleteArgs) As Boolean
        'Check if this record is available for delete
        Dim checkInfo As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(groupId)
        If Not checkInfo.Allowed Then
            Return False 'Cant delete this ...
        End If
        ' Set by ExecuteNonQuery through its last argument. The delete counts as done only if it
        ' ends True.
        Dim returnValue As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddParameter("@i_GroupId", groupId)
            cmd.ExecuteNonQuery("DELETE FROM [Groups] WHERE [GroupId]=@i_GroupId", CommandType.Text, returnValue)
        End Using
        If returnValue Then
            checkInfo.Commit(args)
            DataSyncHelper.RegisterDelete(GetType(TGroups), groupId)
        End If
        Return returnValue
    End Function


    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim returnValue As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddID("@i_Id", _groupId)
            cmd.AddParameter("@i_Name", _name)
            cmd.AddParameter("@i_Description", _description)
            ' One timestamp feeds both date columns, so a new row starts with CreationDate equal
            ' to LastEditDate.
            Dim now As Date = Date.UtcNow
            cmd.AddParameter("@LastEdit", now)
            cmd.AddParameter("@Creation", now)
            ' The Update delegate is handed to ExecuteNonQuery together with the insert text.
            ' Whether and when it runs is decided inside ExecuteNonQuery.
            cmd.ExecuteNonQuery("INSERT INTO [Groups] ([GroupId],[Name],[Description],[LastEditDate],[CreationDate]) VALUES (@i_Id,@i_Name,@i_Description,@LastEdit,@Creation)", Function() Update(parentItem), returnValue)
        End Using
        ' A failed insert resets the id to Guid.Empty, so the instance does not keep an id for a
        ' row that was not written.
        If Not returnValue Then
            _groupId = Guid.Empty
        Else
            DataSyncHelper.RegisterInsert(Me, parentItem)
        End If
        Return returnValue
    End Function

    Public Shared Function SelectOne(ByVal groupId As Guid) As ExclusiveDataReader
        Dim returnValue As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            cmd.AddParameter("@i_GroupId", groupId)
            ' Only the three data columns are read, not the edit or creation dates.
            Return cmd.ExecuteReader("SELECT [GroupId],[Name],[Description] FROM [Groups] WHERE [GroupId]=@i_GroupId", CommandType.Text, returnValue)
        End Using
    End Function

    Public Shared Function SelectAll() As ExclusiveDataReader
        Dim returnValue As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            ' Returns all columns of every group, with no filter or ordering.
            Return cmd.ExecuteReader("SELECT * FROM [Groups]", CommandType.Text, returnValue)
        End Using
    End Function

    ''' <summary>
    ''' Changes Name, Description and LastEditDate. CreationDate is left as stored. The sync
    ''' registration runs only when returnValue is True.
    ''' </summary>
    Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim returnValue As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            ' GroupId is used only to find the row in the WHERE clause and is never rewritten.
            cmd.AddParameter("@i_GroupId", _groupId)
            cmd.AddParameter("@i_Name", _name)
            cmd.AddParameter("@i_Description", _description)
            cmd.AddTimestamp()
            cmd.ExecuteNonQuery("UPDATE [Groups] SET [Name]=@i_Name,[Description]=@i_Description,[LastEditDate]=@LastEditDate WHERE [GroupId] = @i_GroupId", CommandType.Text, returnValue)
        End Using
        If returnValue Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return returnValue
    End Function

    ''' <summary>
    ''' Private implementation of IHasId.Id that returns GroupId. It is reachable only through the
    ''' interface.
    ''' </summary>
    Private ReadOnly Property HasId_Id() As Guid Implements IHasId.Id
        Get
            Return GroupId
        End Get
    End Property
#End Region

End Class
