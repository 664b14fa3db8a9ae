' Holds the collection of user business objects. It is filled either through the data portal,
' which loads all user rows using one permission array read up front, or from a reader supplied by
' a caller. It also reads and writes the global user security mode option. Switching to
' group-driven mode saves the option, then runs a migration that turns teams and sales regions
' into user groups, grants supervise permissions and records group memberships, and finally
' updates the global cache.
Imports System.ComponentModel
Imports Csla
Imports Csla.Data
Imports WellaBex.CommonData
Imports WellaBex.DataLayer
Imports WellaBex.DAL

<Serializable()> _
Public Class Users
    Inherits CslaBusinessIndexedCollection(Of Users, User)

#Region "Children Create, Destroy"

    ''' <summary>
    ''' Creates a new user marked as a child, appends it, then raises ItemAdded with the last index
    ''' so bound lists show the new row.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim item As User = User.NewUser()
        item.MarkChild()
        Me.Add(item)
        Me.OnListChanged( _
            New ListChangedEventArgs(ListChangedType.ItemAdded, _
            Me.Items.Count - 1))
        Return item
    End Function

#End Region

#Region "Constructors"

    Friend Shared Function NewUsers() As Users
        Return New Users()
    End Function

    ''' <summary>
    ''' For callers that already hold an open reader; the permissions array is passed on to every
    ''' User.GetUser call.
    ''' </summary>
    Friend Shared Function GetUsers(ByVal dr As SafeDataReader, ByVal permissions As TObjectPermissions()) As Users
        Return New Users(dr, permissions)
    End Function

    Private Sub New()
        ' Intentionally left blank
    End Sub

    Private Sub New(ByVal dr As SafeDataReader, ByVal permissions As TObjectPermissions())
        Fetch(dr, permissions)
    End Sub

#End Region

#Region "Fetch, Insert, Update"

    ''' <summary>
    ''' Passes no criteria through the data portal, which ends in DataPortal_Fetch and loads every
    ''' user.
    ''' </summary>
    Public Shared Function GetUsers() As Users
        Return DataPortal.Fetch(Of Users)(Nothing)
    End Function

    Public Sub AddItem(ByVal item As User)
        item.MarkChild()
        MyBase.Add(item)
    End Sub

    Private Sub DataPortal_Fetch(ByVal criteria As Object)
        ' Permissions are read once and turned into an array, so every row reuses the same set.
        Dim permissions = User.GetUserPermissions(Nothing).ToArray()
        Using dr As New SafeExclusiveDataReader(TUsers.SelectAll())
            Fetch(dr, permissions)
        End Using
    End Sub

#End Region


    ''' <summary>
    ''' Each insert checks with Not Exists and skips rows already present, so running this again
    ''' adds no repeats. Parameters accumulate on the one command, so later statements can use all
    ''' earlier ones.
    ''' </summary>
    Public Shared Sub MigrateToUserSecurityModeGroups()
        RelationshipLoader.Install()
        Using h = DatabaseHelper.Instance.CreateCommand(True)
            h.UpdateSqlQueries = True
            h.AddParameter("@typeId", ObjectTypeID.UserGroupID)
            Dim sql As String
            ' Teams and then sales regions become named objects of the user group type, keeping
            ' their own IDs and tagged 'team' or 'region' in SourceID.
            sql = "Insert into NamedObjects(Id,ObjectTypeID,Name,[Order],SourceID,Enabled,CreationDate,LastEditDate) Select UserTeamId,@typeId,UserTeam,0,'team',1,CreationDate,LastEditDate From UserTeams Where Not Exists(Select * from NamedObjects Where NamedObjects.ID=UserTeams.UserTeamId)"
            h.ExecuteNonQuery(sql)

            sql = "Insert into NamedObjects(Id,ObjectTypeID,Name,Description,[Order],SourceID,Enabled,CreationDate,LastEditDate) Select SaleRegionID,@typeId,Name,Description,[Order],'region',Enabled,CreationDate,LastEditDate From SaleRegions Where Not Exists(Select * from NamedObjects Where NamedObjects.ID=SaleRegions.SaleRegionID)"
            h.ExecuteNonQuery(sql)

            h.AddParameter("@permissionId", User.SupervisePermissionID)
            h.AddParameter("@d", DateTime.UtcNow)
            ' Executives get the supervise permission on their sales region, and Team or Manager
            ' profile users get it on their team. This is skipped wherever any permission already
            ' links that user to that object.
            sql = "insert into ObjectPermissions(id,objectid,permissionid,enabled,userid,lasteditdate, creationdate) select newid(),SalesRegionID,@permissionId,1,UserID,@d,@d from users where IsExecutive=1 and not SalesRegionID is null and not exists(select * from ObjectPermissions p where p.objectid=SalesRegionID and p.UserID=users.UserID)"
            h.ExecuteNonQuery(sql)

            sql = "insert into ObjectPermissions(id,objectid,permissionid,enabled,userid,lasteditdate,creationdate) select newid(),UserTeamId,@permissionId,1,UserID,@d,@d from users where not UserTeamId is null and Profile in ('Team','Manager')  and not exists(select * from ObjectPermissions p where p.objectid=UserTeamID and p.UserID=users.UserID)"
            h.ExecuteNonQuery(sql)

            h.AddParameter("@RelType_UserMemberOfGroup", TRelationshipTypes.RelType_UserMemberOfGroup)
            h.AddParameter("@RelType_UserGroup", TRelationshipTypes.RelType_UserGroup)

            ' Sales users join their region and every user with a team joins it; each membership
            ' stores the user as From and the group as To.
            sql = "Insert into Relationships (ID,FromObjectID,ToObjectID,FromRelTypeID,ToRelTypeID,LastEditDate,CreationDate) select newid(), UserID, SalesRegionID, @RelType_UserMemberOfGroup, @RelType_UserGroup, @d,@d from users where not SalesRegionID is null and IsSales=1  and not exists(select * from Relationships p where p.FromObjectID=UserID and p.ToObjectID=SalesRegionID And p.FromRelTypeID=@RelType_UserMemberOfGroup)"
            h.ExecuteNonQuery(sql)

            sql = "Insert into Relationships (ID,FromObjectID,ToObjectID,FromRelTypeID,ToRelTypeID,LastEditDate,CreationDate) select newid(), UserID, UserTeamID, @RelType_UserMemberOfGroup, @RelType_UserGroup, @d,@d from users where not UserTeamID is null  and not exists(select * from Relationships p where p.FromObjectID=UserID and p.ToObjectID=UserTeamID And p.FromRelTypeID=@RelType_UserMemberOfGroup)"
            h.ExecuteNonQuery(sql)

            h.AddParameter("@RelType_UserID", TRelationshipTypes.RelType_UserID)
            h.AddParameter("@RelType_UserTeamID", TRelationshipTypes.RelType_UserTeamID)

            ' Existing user-team relationships in either direction are copied as group
            ' memberships, with the user as the From object and the team as the To object.
            sql = "Insert into Relationships (ID,FromObjectID,ToObjectID,FromRelTypeID,ToRelTypeID,LastEditDate,CreationDate) select newid(), case when r.FromRelTypeID=@RelType_UserID then r.FromObjectID else r.ToObjectID end, case when r.FromRelTypeID=@RelType_UserID then r.ToObjectID else r.FromObjectID end, @RelType_UserMemberOfGroup, @RelType_UserGroup, @d,@d from Relationships r where ((r.FromRelTypeID=@RelType_UserID And r.ToRelTypeID=@RelType_UserTeamID) OR (r.ToRelTypeID=@RelType_UserID And r.FromRelTypeID=@RelType_UserTeamID)) and not exists(select * from Relationships p where p.FromObjectID=(case when r.FromRelTypeID=@RelType_UserID then r.FromObjectID else r.ToObjectID end) and p.ToObjectID=(case when r.FromRelTypeID=@RelType_UserID then r.ToObjectID else r.FromObjectID end) And p.FromRelTypeID=@RelType_UserMemberOfGroup)"
            h.ExecuteNonQuery(sql)
        End Using
    End Sub

    Public Shared Property UserSecurityMode As UserSecurityMode
        Get
            ' A missing option value reads as 0, which is converted to the enum through an
            ' integer.
            Dim value = GlobalCache.Instance.GetOption(USERSECURITYMODE_PROPID).ValueNumber.GetValueOrDefault(0.0F)
            Return CType(CInt(value), UserSecurityMode)
        End Get
        Set(ByVal value As UserSecurityMode)
            ' Only an actual change is written. The option is saved before the migration runs, the
            ' migration runs only when switching to GroupDriven, and the cache is updated last.
            If (value <> UserSecurityMode) Then
                Dim o As New TOption()
                o.ID = USERSECURITYMODE_PROPID
                o.ValueType = DatabaseFieldTypes.tdbDataType11
                o.ValueNumber = CInt(value)
                o.Update()
                If (value = UserSecurityMode.GroupDriven) Then
                    MigrateToUserSecurityModeGroups()
                End If
                GlobalCache.Update(o)
            End If
        End Set
    End Property

    Private Overloads Sub Fetch(ByVal dr As SafeDataReader, ByVal permissions As TObjectPermissions())

        Me.StartFetch()
        While dr.Read
            Me.Add(User.GetUser(dr, permissions))
        End While

        Me.EndFetch()
    End Sub

End Class
