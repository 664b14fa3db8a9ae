' Stores coordinate rows in the Coords table, each with a value, an optional postal address and a
' country, attached to an object of a given type. As a Structure, this is copied on assignment, so
' any change to one copy leaves the others unchanged. Insert and Update fill the same parameter
' set through AddParams, then set SqlMode and let CommandHelper.GetSql produce the statement for
' the Coords table. Reads return an ExclusiveDataReader filtered by one or several objects and,
' optionally, by object type. Writes register with DataSyncHelper only on success.
Imports WellaBex.CommonData

<Serializable()>
Public Structure TCoords
    Implements IHasId

#Region "Base class members"

    Private _ID As Guid
    Private _ObjectID As Guid
    Private _ObjectTypeID, _CoordTypeID As Guid
    Private _Coord As String
    Private _Idx As Integer
    Private _Ext As String
    Private _Line1 As String
    Private _Line2 As String
    Private _City As String
    Private _State As String
    Private _ZipCode As String
    Private _Country As String
    Private _CountryName As String

#End Region

    Public Property ID() As Guid
        Get
            Return _ID
        End Get
        Set(ByVal value As Guid)
            _ID = value
        End Set
    End Property

    Public Property ObjectID() As Guid
        Get
            Return _ObjectID
        End Get
        Set(ByVal value As Guid)
            _ObjectID = value
        End Set
    End Property

    Public Property ObjectTypeID() As Guid
        Get
            Return _ObjectTypeID
        End Get
        Set(ByVal value As Guid)
            _ObjectTypeID = value
        End Set
    End Property

    Public Property CoordTypeID() As Guid
        Get
            Return _CoordTypeID
        End Get
        Set(ByVal value As Guid)
            _CoordTypeID = value
        End Set
    End Property

    Public Property Coord() As String
        Get
            Return _Coord
        End Get
        Set(ByVal value As String)
            _Coord = value
        End Set
    End Property

    Public Property Idx() As Integer
        Get
            Return _Idx
        End Get
        Set(ByVal value As Integer)
            _Idx = value
        End Set
    End Property

    Public Property Ext() As String
        Get
            Return _Ext
        End Get
        Set(ByVal value As String)
            _Ext = value
        End Set
    End Property

    Public Property Line1() As String
        Get
            Return _Line1
        End Get
        Set(ByVal value As String)
            _Line1 = value
        End Set
    End Property

    Public Property Line2() As String
        Get
            Return _Line2
        End Get
        Set(ByVal value As String)
            _Line2 = value
        End Set
    End Property

    Public Property City() As String
        Get
            Return _City
        End Get
        Set(ByVal value As String)
            _City = value
        End Set
    End Property

    Public Property State() As String
        Get
            Return _State
        End Get
        Set(ByVal value As String)
            _State = value
        End Set
    End Property

    Public Property ZipCode() As String
        Get
            Return _ZipCode
        End Get
        Set(ByVal value As String)
            _ZipCode = value
        End Set
    End Property

    Public Property Country() As String
        Get
            Return _Country
        End Get
        Set(ByVal value As String)
            _Country = value
        End Set
    End Property

    Public Property CountryName() As String
        Get
            Return _CountryName
        End Get
        Set(ByVal value As String)
            _CountryName = value
        End Set
    End Property

#Region "FetchOne, FetchAll"

    ''' <summary>
    ''' A typeID of Guid.Empty means no type filter. The id filter comes from AppendWhereIDs. If
    ''' both leave where empty, every row in Coords is returned.
    ''' </summary>
    Public Shared Function FetchByObjects(ByVal objectid() As Guid, ByVal typeID As Guid) As ExclusiveDataReader
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim where As String = ""
            If typeID <> Guid.Empty Then
                command.AddParameter("@TypeID", typeID)
                where &= " ObjectTypeID=@TypeID"
            End If
            DatabaseHelper.AppendWhereIDs(where, "ObjectID", objectid)
            If String.IsNullOrEmpty(where) = False Then
                where = " WHERE " + where
            End If
            Return command.ExecuteReader("Select * From Coords" & where)
        End Using
    End Function

    ''' <summary>
    ''' Always filters on the one object. The type condition is joined with AND only when typeID is
    ''' not Guid.Empty.
    ''' </summary>
    Public Shared Function FetchByObject(ByVal objectid As Guid, ByVal typeID As Guid) As ExclusiveDataReader
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            command.AddParameter("@ObjectID", objectid)
            Dim where As String = "[ObjectID]=@ObjectID"
            If typeID <> Guid.Empty Then
                command.AddParameter("@TypeID", typeID)
                where &= " AND ObjectTypeID=@TypeID"
            End If
            Return command.ExecuteReader("Select * From Coords Where " & where)
        End Using
    End Function

#End Region

#Region "Delete"

    ''' <summary>
    ''' Uses this structure's own ID. Here Commit runs inside the Using block, before the command is
    ''' disposed, whereas the sync registration runs after it.
    ''' </summary>
    Public Function Delete(ByVal args As DeleteArgs) As Boolean
        Dim deleteCheck As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(ID)
        If deleteCheck.Allowed = False Then Return False

        Dim result As Boolean
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            command.AddParameter("@ID", ID)
            command.ExecuteNonQuery("Delete From Coords Where ID=@ID", result)
            If result Then deleteCheck.Commit(args)
        End Using
        If result Then DataSyncHelper.RegisterDelete(GetType(TCoords), ID)
        Return result
    End Function

#End Region

#Region "Insert, Update"

    ''' <summary>
    ''' Shared by Insert and Update so both write the same columns. The length limits are 255 for
    ''' Coord, 2 for Country, 19 for ZipCode and 64 for the address lines, City, State and
    ''' CountryName.
    ''' </summary>
    Private Sub AddParams(ByVal command As CommandHelper)
        command.AddID("@ID", Me.ID)
        command.AddParameter("@ObjectID", Me.ObjectID)
        command.AddParameter("@ObjectTypeID", Me.ObjectTypeID)
        command.AddParameter("@CoordTypeID", Me.CoordTypeID)
        command.AddParameter("@Coord", Me.Coord, 255)
        command.AddParameter("@Country", Me.Country, 2)
        command.AddParameter("@Ext", Me.Ext)
        command.AddParameter("@Idx", Me.Idx)

        command.AddParameter("@Line1", Me.Line1, 64)
        command.AddParameter("@Line2", Me.Line2, 64)
        command.AddParameter("@City", Me.City, 64)
        command.AddParameter("@State", Me.State, 64)
        command.AddParameter("@ZipCode", Me.ZipCode, 19)
        ' CountryName is sent only when TAccounts.SUPPORTS_COUNTRYNAME is true, so the statement
        ' built by GetSql includes that column only in that case.
        If TAccounts.SUPPORTS_COUNTRYNAME Then
            command.AddParameter("@CountryName", Me.CountryName, 64)
        End If

        ' The timestamp is added in both modes, so Insert and Update both stamp the row.
        command.AddTimestamp()
    End Sub

    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim result As Boolean
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            ' SqlMode and all parameters must be in place before GetSql is called, because the
            ' statement is requested from the command afterwards.
            command.SqlMode = CommandSqlMode.Insert
            AddParams(command)
            ' A lambda inside a VB structure cannot use Me, so the structure is copied into a
            ' local and the lambda calls Update on that copy.
            Dim item As TCoords = Me
            command.ExecuteNonQuery(command.GetSql("Coords"), Function() item.Update(parentItem), result)
        End Using
        ' Registered for sync only when result is True; ID is not reset on failure.
        If result Then DataSyncHelper.RegisterInsert(Me, parentItem)
        Return result
    End Function

    Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim result As Boolean
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            ' The same parameter set as Insert, switched to update mode, with no lambda passed.
            command.SqlMode = CommandSqlMode.Update
            AddParams(command)
            command.ExecuteNonQuery(command.GetSql("Coords"), result)
        End Using
        If result Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return result
    End Function

#End Region

#Region "IHasId"

    ''' <summary>
    ''' This is private, so ID is exposed as Id only through IHasId.
    ''' </summary>
    Private ReadOnly Property HasID_Id() As Guid Implements IHasId.Id
        Get
            Return ID
        End Get
    End Property

#End Region

End Structure
