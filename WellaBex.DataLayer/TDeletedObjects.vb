''' <summary>
''' Holds one record for the DeletedObjects table: the deleted object's id and type, a data string
''' and the user who deleted it. Insert writes it with the current UTC time as the deletion date and
''' then registers it with DataSyncHelper.
''' </summary>
Public Class TDeletedObjects
    Implements IHasId

    Private _ObjectID As Guid

    Public Property ObjectID() As Guid
        Get
            Return _ObjectID
        End Get
        Set(ByVal Value As Guid)
            _ObjectID = Value
        End Set
    End Property

    Private _ObjectTypeID As Guid

    Public Property ObjectTypeID() As Guid
        Get
            Return _ObjectTypeID
        End Get
        Set(ByVal Value As Guid)
            _ObjectTypeID = Value
        End Set
    End Property

    Private _Data As String

    Public Property Data() As String
        Get
            Return _Data
        End Get
        Set(ByVal Value As String)
            _Data = Value
        End Set
    End Property

    Private _UserID As Guid

    Public Property UserID() As Guid
        Get
            Return _UserID
        End Get
        Set(ByVal Value As Guid)
            _UserID = Value
        End Set
    End Property


    Public Sub Insert()
        Dim c As Boolean
        Using cmd = DatabaseHelper.Instance.CreateCommand(True)
            cmd.SqlMode = CommandSqlMode.Insert

            cmd.AddParameter("@ObjectID", ObjectID)
            cmd.AddParameterNotNull("@ObjectTypeID", ObjectTypeID)
            cmd.AddParameter("@Data", Data)
            cmd.AddParameter("@UserID", UserID)
            cmd.AddParameter("@DeletionDate", DateTime.UtcNow)
            cmd.AddTimestamp()
            ' With IgnoreErrors set and an empty Catch, a failed write raises nothing, and c is
            ' never examined, so the sync registration below runs either way.
            cmd.IgnoreErrors = True

            Try
                cmd.ExecuteNonQuery(cmd.GetSql("DeletedObjects"), c)
            Catch
            End Try

        End Using

        ' Id below is Guid.Empty, and DataSyncHelper drops Guid-keyed operations with an empty id,
        ' so this registration does not reach the upload service.
        DataSyncHelper.RegisterInsert(Me, CType(Nothing, CommonData.IContainsFields))

    End Sub


    ''' <summary>
    ''' Returns Nothing, which is Guid.Empty for a Guid; ObjectID does not serve as the IHasId id.
    ''' </summary>
    Private ReadOnly Property Id() As System.Guid Implements WellaBex.IHasId.Id
        Get
            Return Nothing
        End Get
    End Property
End Class
