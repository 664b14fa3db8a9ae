' Holds User objects read from the users table and owns the shared user security mode. Lists are
' built either through the data portal, which loads every permission first, or from a reader and
' permission array a caller already holds. Both paths end in the private Fetch, which turns each
' row into a User. UserSecurityMode keeps its value as a numeric option read back from the global
' cache. Switching it to GroupDriven runs SQL that turns teams and sales regions into groups,
' grants permissions on them and links users to them as members.
<Serializable()> _
Partial Public Class Users
    Inherits CslaBusinessIndexedCollection(Of Users, User)

#Region " Constructors "

    ''' <summary>
    ''' The new user is marked as a child before it is added, so it is saved as part of this list
    ''' rather than on its own.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim item As User = User.NewUser()
        item.MarkChild()
        Me.Add(item)
        Return item
    End Function

    Friend Shared Function NewUsers() As Users
        Return New Users()
    End Function

    ''' <summary>
    ''' Lets another object fill a Users list from a reader it already has open; the permission
    ''' array is handed unchanged to every User built.
    ''' </summary>
    Friend Shared Function GetUsers(ByVal dr As Csla.Data.SafeDataReader, ByVal permissions As DataLayer.TObjectPermissions()) As Users
        Return New Users(dr, permissions)
    End Function

    Private Sub New()
        ' require use of factory methods
    End Sub

    Private Sub New(ByVal dr As Csla.Data.SafeDataReader, ByVal perimissions As DataLayer.TObjectPermissions())
        Fetch(dr, perimissions)
    End Sub

    ''' <summary>
    ''' Passing Nothing as criteria routes to DataPortal_Fetch below, which ignores it.
    ''' </summary>
    Public Shared Function GetUsers() As Users
        Return Csla.DataPortal.Fetch(Of Users)(Nothing)
    End Function

    ''' <summary>
    ''' Marks the user as a child, like AddNewCore.
    ''' </summary>
    Public Sub AddItem(ByVal item As User)
        item.MarkChild()
        Add(item)
    End Sub
#End Region

#Region " Data Access: "

    Private Sub DataPortal_Fetch(ByVal criteria As Object)
        ' Permissions are loaded once, before any user row is read, and the same array is shared
        ' by every User created from the reader.
        Dim permissions As DataLayer.TObjectPermissions() = User.GetUserPermissions(Nothing).ToArray()
        Using reader As New SafeExclusiveDataReader(DataLayer.TUsers.SelectAll())
            Fetch(reader, permissions)
        End Using
    End Sub


#End Region

#Region " Security "

    Public Shared Sub MigrateToUserSecurityModeGroups()
        RelationshipLoader.Install()
        ' Parameters are added to this one command step by step, and later statements reuse the
        ' ones already added, so the order of AddParameter calls matters.
        Using cmd = DataLayer.DatabaseHelper.Instance.CreateCommand(True)
            cmd.UpdateSqlQueries = True
            cmd.AddParameter("@typeId", CType(CommonData.ObjectTypeID.UserGroupID, Guid))
            'convert teams into new groups
            cmd.ExecuteNonQuery("Insert into NamedObjects(Id,ObjectTypeID,Name,[Order],SourceID,Enabled,CreationDate,LastEditDate) Select UserTeamId,@typeId,UserTeam,0,'team',1,CreationDate,LastEditDate From UserTeams Where Not Exists(Select * from NamedObjects Where NamedObjects.ID=UserTeams.UserTeamId)")
            cmd.ExecuteNonQuery("Insert into NamedObjects(Id,ObjectTypeID,Name,Description,[Order],SourceID,Enabled,CreationDate,LastEditDate) Select SaleRegionID,@typeId,Name,Description,[Order],'region',Enabled,CreationDate,LastEditDate From SaleRegions Where Not Exists(Select * from NamedObjects Where NamedObjects.ID=SaleRegions.SaleRegionID)")
            'Supervise permission for executive users of region
            cmd.AddParameter("@permissionId", User.SupervisePermissionID)
            ' One timestamp serves as both creation and edit date for every row this migration
            ' inserts.
            cmd.AddParameter("@d", DateTime.UtcNow)
            ' Only executives with a sales region get the permission, and only when they have no
            ' permission row on that region yet.
            cmd.ExecuteNonQuery("insert into ObjectPermissions(id,objectid,permissionid,enabled,userid,lasteditdate, creationdate) select newid(),SalesRegionID,@permissionId,1,UserID,@d,@d from users where IsExecutive=1 and not SalesRegionID is null and not exists(select * from ObjectPermissions p where p.objectid=SalesRegionID and p.UserID=users.UserID)")
            'Full permissions for team managers
            cmd.ExecuteNonQuery("insert into ObjectPermissions(id,objectid,permissionid,enabled,userid,lasteditdate,creationdate) select newid(),UserTeamId,@permissionId,1,UserID,@d,@d from users where not UserTeamId is null and Profile in ('Team','Manager')  and not exists(select * from ObjectPermissions p where p.objectid=UserTeamID and p.UserID=users.UserID)")
            'Convert UserID->UserTeamID and UserSalesRegionId relationship into UserMemberOfGroup
            cmd.AddParameter("@RelType_UserMemberOfGroup", DataLayer.TRelationshipTypes.RelType_UserMemberOfGroup)
            cmd.AddParameter("@RelType_UserGroup", DataLayer.TRelationshipTypes.RelType_UserGroup)
            ' Only users flagged IsSales become members of their sales region group, whereas every
            ' user with a team joins that team's group below.
            cmd.ExecuteNonQuery("Insert into Relationships (ID,FromObjectID,ToObjectID,FromRelTypeID,ToRelTypeID,LastEditDate,CreationDate) select newid(), UserID, SalesRegionID, @RelType_UserMemberOfGroup, @RelType_UserGroup, @d,@d from users where not SalesRegionID is null and IsSales=1  and not exists(select * from Relationships p where p.FromObjectID=UserID and p.ToObjectID=SalesRegionID And p.FromRelTypeID=@RelType_UserMemberOfGroup)")
            cmd.ExecuteNonQuery("Insert into Relationships (ID,FromObjectID,ToObjectID,FromRelTypeID,ToRelTypeID,LastEditDate,CreationDate) select newid(), UserID, UserTeamID, @RelType_UserMemberOfGroup, @RelType_UserGroup, @d,@d from users where not UserTeamID is null  and not exists(select * from Relationships p where p.FromObjectID=UserID and p.ToObjectID=UserTeamID And p.FromRelTypeID=@RelType_UserMemberOfGroup)")
            cmd.AddParameter("@RelType_UserID", DataLayer.TRelationshipTypes.RelType_UserID)
            cmd.AddParameter("@RelType_UserTeamID", DataLayer.TRelationshipTypes.RelType_UserTeamID)
            ' Copies existing user-team links found in either direction, with the user as From
            ' and the team as To.
            cmd.ExecuteNonQuery("Insert into Relationships (ID,FromObjectID,ToObjectID,FromRelTypeID,ToRelTypeID,LastEditDate,CreationDate) select newid(), x.UserObjectID, x.TeamObjectID, @RelType_UserMemberOfGroup, @RelType_UserGroup, @d,@d from (select distinct case when r.FromRelTypeID=@RelType_UserID then r.FromObjectID else r.ToObjectID end as UserObjectID, case when r.FromRelTypeID=@RelType_UserID then r.ToObjectID else r.FromObjectID end as TeamObjectID from Relationships r where (r.FromRelTypeID=@RelType_UserID And r.ToRelTypeID=@RelType_UserTeamID) OR (r.ToRelTypeID=@RelType_UserID And r.FromRelTypeID=@RelType_UserTeamID)) x where not exists(select * from Relationships p where p.FromObjectID=x.UserObjectID and p.ToObjectID=x.TeamObjectID And p.FromRelTypeID=@RelType_UserMemberOfGroup)")
        End Using
    End Sub

    ' Id of the stored option holding the mode (no stored id was given; a new one).
    Private Shared ReadOnly USERSECURITYMODE_PROPID As New Guid("0B666BD0-05AC-4381-9BE4-5B72B24010B8")

    Public Shared Property UserSecurityMode() As UserSecurityMode
        Get
            ' A stored option with no number yields 0, which is cast to the enum unchanged.
            Return CType(GlobalCache.Instance.GetOption(USERSECURITYMODE_PROPID).ValueNumber.GetValueOrDefault(0), UserSecurityMode)
        End Get
        Set(ByVal Value As UserSecurityMode)
            ' Assigning the current mode returns early, so the migration is not started again for
            ' the same value.
            If Value = UserSecurityMode Then Exit Property
            Dim dbValue As New DataLayer.TOption
            dbValue.ID = USERSECURITYMODE_PROPID
            dbValue.ValueType = DAL.DatabaseFieldTypes.Number
            dbValue.ValueNumber = CType(Value, Integer)
            dbValue.Update()
            ' The option row is written first and the migration runs next. Only after both is the
            ' cache updated, so the getter keeps returning the old mode until then.
            If Value = WellaBex.BusinessLayer.UserSecurityMode.GroupDriven Then
                MigrateToUserSecurityModeGroups()
            End If
            GlobalCache.Update(dbValue)
        End Set
    End Property

    ''' <summary>
    ''' Shared by both loading paths; every row read becomes one User built with the same permission
    ''' array.
    ''' </summary>
    Private Overloads Sub Fetch(ByVal dr As Csla.Data.SafeDataReader, ByVal permissions As DataLayer.TObjectPermissions())
        ' prepare the object for fast loading if desired
        Me.StartFetch()
        ' populate the object with the data
        While dr.Read
            Me.Add(User.GetUser(dr, permissions))
        End While
        EndFetch()
    End Sub

#End Region

End Class
