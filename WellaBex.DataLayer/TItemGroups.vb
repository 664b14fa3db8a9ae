' Represents a node of the ItemGroups hierarchy, where each group names its parent through
' ParentId, and maps it to the ItemGroups table. Reads cover one group, all groups, or the
' children of a given parent. An empty parent id also matches top-level rows stored with NULL.
' Insert and Update write the id, parent and name, and register successful changes with
' DataSyncHelper. Delete removes a row only after CheckAllowDelete agrees, and then commits that
' check.
Imports System.Data.Odbc
Imports WellaBex.CommonData

Public NotInheritable Class TItemGroups
    Implements IHasId

#Region "Members"
    Private _itemGroupId As Guid
    Private _parentId As Guid
    Private _itemGroup As String
#End Region

#Region "Public Property"
    Public Property ItemGroupId() As Guid
        Get
            Return _itemGroupId
        End Get
        Set(ByVal Value As Guid)
            _itemGroupId = Value
        End Set
    End Property

    Public Property ParentId() As Guid
        Get
            Return _parentId
        End Get
        Set(ByVal Value As Guid)
            _parentId = Value
        End Set
    End Property

    Public Property Group() As String
        Get
            Return _itemGroup
        End Get
        Set(ByVal Value As String)
            _itemGroup = Value
        End Set
    End Property
#End Region

#Region "Public Methods"

    Public Sub New()

    End Sub


    ''' <summary>
    ''' Order matters here. The permission check runs before any SQL. checkInfo.Commit and the
    ''' delete registration run only after the row was removed, so a refused or failed delete leaves
    ''' no sync record.
    ''' </summary>
    Public Shared Function Delete(ByVal itemGroupId As Guid, ByVal args As DeleteArgs) As Boolean
        'Check if this record is available for delete
        Dim checkInfo As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(itemGroupId)
        If Not checkInfo.Allowed Then
            Return False 'Cant delete this ...
        End If

        Dim returnValue As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddParameter("@i_ItemGroupId", itemGroupId)
            cmd.ExecuteNonQuery("DELETE FROM [ItemGroups] WHERE [ItemGroupId]=@i_ItemGroupId", CommandType.Text, returnValue)
        End Using
        If returnValue Then
            checkInfo.Commit(args)
            DataSyncHelper.RegisterDelete(GetType(TItemGroups), itemGroupId)
        End If
        Return returnValue
    End Function

    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim returnValue As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddID("@i_Id", _itemGroupId)
            cmd.AddParameterNotNull("@i_ParentId", _parentId)
            cmd.AddParameter("@i_Group", _itemGroup)
            ' Both dates come from one UtcNow value, so a new group's CreationDate equals its
            ' LastEditDate.
            Dim now As Date = Date.UtcNow
            cmd.AddParameter("@LastEdit", now)
            cmd.AddParameter("@Creation", now)
            ' Update(parentItem) is passed to ExecuteNonQuery as a delegate together with the
            ' insert statement. When it is invoked is decided there.
            cmd.ExecuteNonQuery("INSERT INTO [ItemGroups] ([ItemGroupId],[ParentId],[Group],[LastEditDate],[CreationDate]) VALUES (@i_Id,@i_ParentId,@i_Group,@LastEdit,@Creation)", Function() Update(parentItem), returnValue)
        End Using
        ' On failure the id is reset to Guid.Empty, so the instance does not keep an id for a row
        ' that was not written.
        If Not returnValue Then
            _itemGroupId = Guid.Empty
        Else
            DataSyncHelper.RegisterInsert(Me, parentItem)
        End If
        Return returnValue
    End Function

    Public Shared Function SelectOne(ByVal itemGroupId As Guid) As ExclusiveDataReader
        Dim returnValue As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            cmd.AddParameter("@i_ItemGroupId", itemGroupId)
            Return cmd.ExecuteReader("SELECT * FROM [ItemGroups] WHERE [ItemGroupId]=@i_ItemGroupId", CommandType.Text, returnValue)
        End Using
    End Function

    ''' <summary>
    ''' Returns only the direct children of one group, not deeper descendants.
    ''' </summary>
    Public Shared Function SelectChild(ByVal parentGroupId As Guid) As ExclusiveDataReader
        Dim returnValue As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            cmd.AddParameterNotNull("@i_ParentId", parentGroupId)
            Dim whereClause As String = "[ParentId]=@i_ParentId"

            ' Top-level groups may have ParentId stored as NULL. For an empty parent id, this OR
            ' clause picks those rows up too, so asking for the root's children returns them.
            If parentGroupId = Guid.Empty Then
                whereClause += " OR ParentId IS NULL"
            End If

            Return cmd.ExecuteReader("SELECT * FROM [ItemGroups] WHERE " + whereClause, CommandType.Text, returnValue)
        End Using
    End Function

    Public Shared Function SelectAll() As ExclusiveDataReader
        Dim returnValue As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            ' The tab is ordinary whitespace to SQL, so the statement reads all columns of every
            ' group.
            Return cmd.ExecuteReader("SELECT * FROM" & vbTab & "[ItemGroups]", CommandType.Text, returnValue)
        End Using
    End Function

    Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim returnValue As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)

            ' The WHERE clause keys on ItemGroupId, so the id itself is never changed. The parent
            ' and name are overwritten and LastEditDate is refreshed, while CreationDate stays as
            ' stored.
            cmd.AddParameter("@i_Id", _itemGroupId)
            cmd.AddParameterNotNull("@i_ParentId", _parentId)
            cmd.AddParameter("@i_Group", _itemGroup)
            cmd.AddTimestamp()
            cmd.ExecuteNonQuery("UPDATE [ItemGroups] SET [Group]=@i_Group, [ParentId]=@i_ParentId,[LastEditDate]=@LastEditDate WHERE [ItemGroupId]=@i_Id", CommandType.Text, returnValue)
        End Using
        If returnValue Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return returnValue
    End Function

#End Region

#Region "IHasId"

    ''' <summary>
    ''' Private implementation of IHasId.Id that returns ItemGroupId. It is reachable only through
    ''' the interface.
    ''' </summary>
    Private ReadOnly Property HasId_Id() As Guid Implements IHasId.Id
        Get
            Return ItemGroupId
        End Get
    End Property
#End Region

End Class
