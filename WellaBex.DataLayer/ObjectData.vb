' Maps three database tables to value types that carry a row's fields and run their own SQL
' through CommandHelper commands from DatabaseHelper.Instance: object detail fields,
' object-to-feature links and object permissions. Each structure has shared Select methods that
' return a data reader or an ID list. Instance Insert, Update and Delete methods write the row and
' then report the change to DataSyncHelper, passing the parent audit item. Feature and permission
' rows follow one pattern: a private UpdateCmd binds every column, SqlMode picks the statement and
' GetSql builds it for the table name. Fetch fills a structure from a record, and each type
' exposes its key through a private IHasId.Id.
#Region "Imports"

Imports WellaBex.IntegrationServices
Imports WellaBex.CommonData
Imports WellaBex.CommonData.CommonExtensions

#End Region

''' <summary>
''' Data structure for the ObjectDetailField table 
''' </summary>
<Serializable()> _
Public Structure TObjectDetailFields
    Implements IHasId
#Region "Private Properties"
    ''' <summary>
    ''' Backing fields that Insert and Update bind straight into SQL parameters, so adding a column
    ''' means changing both statements.
    ''' </summary>
    Private _DetailFieldID As Guid
    Private _SourceObjectTypeID As Guid
    Private _dataType As String
    Private _dataFormat As String
    Private _dropDownValues As String
    Private _name As String
    Private _description As String
    Private _order As Integer
    Private _enabled As Boolean
#End Region

#Region "Public Properties"
    ''' <summary>
    ''' The attribute names ObjectDetailFieldId, the key column the SQL below uses, while the
    ''' property itself is called DetailFieldID.
    ''' </summary>
    <PacketObjectPropertyAttribute("ObjectDetailFieldId")> _
    Public Property DetailFieldID() As Guid
        Get
            Return _DetailFieldID
        End Get
        Set(ByVal value As Guid)
            _DetailFieldID = value
        End Set
    End Property
    ''' <summary>
    ''' Only Insert writes this column; the UPDATE statement leaves the stored SourceObjectTypeID
    ''' unchanged.
    ''' </summary>
    Public Property SourceObjectTypeID() As Guid
        Get
            Return _SourceObjectTypeID
        End Get
        Set(ByVal value As Guid)
            _SourceObjectTypeID = value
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
    Public Property DataType() As String
        Get
            Return _dataType
        End Get
        Set(ByVal value As String)
            _dataType = value
        End Set
    End Property
    Public Property DataFormat() As String
        Get
            Return _dataFormat
        End Get
        Set(ByVal value As String)
            _dataFormat = value
        End Set
    End Property
    Public Property DropDownValues() As String
        Get
            Return _dropDownValues
        End Get
        Set(ByVal value As String)
            _dropDownValues = value
        End Set
    End Property
    Public Property Description() As String
        Get
            Return _description
        End Get
        Set(ByVal value As String)
            _description = value
        End Set
    End Property
    ''' <summary>
    ''' Insert ignores this value and computes its own next order; Update writes it as is.
    ''' </summary>
    Public Property Order() As Integer
        Get
            Return _order
        End Get
        Set(ByVal value As Integer)
            _order = value
        End Set
    End Property
    Public Property Enabled() As Boolean
        Get
            Return _enabled
        End Get
        Set(ByVal value As Boolean)
            _enabled = value
        End Set
    End Property
#End Region

#Region "Functions/Subs For ObjectDetailField data structure"

    ''' <summary>
    ''' Deletes by key alone and returns the flag that ExecuteNonQuery sets. The delete is
    ''' registered with DataSyncHelper whatever that flag is.
    ''' </summary>
    Public Shared Function Delete(ByVal detailFieldId As Guid) As Boolean
        Dim ret As Boolean
        Dim Deleted As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddParameter("@i_DetailFieldId", detailFieldId)
            cmd.ExecuteNonQuery("DELETE FROM [ObjectDetailFields] WHERE [ObjectDetailFieldId]=@i_DetailFieldId", _
                                CommandType.Text, Deleted)
            ret = Deleted
            DataSyncHelper.RegisterDelete(GetType(TObjectDetailFields), detailFieldId)
        End Using

        Return ret
    End Function

    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim executionSucceeded As Boolean = False
        ' Insert the detail field into the ObjectDetailFields table
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            ' MAX([Order]) plus one. If a type already has orders 1, 2 and 5, the new field gets
            ' 6.
            Dim NextOrder As Integer = 1
            cmd.AddParameter("@SourceObjectTypeID", SourceObjectTypeID)
            Dim currentOrder = cmd.ExecuteScalar("Select Max([Order]) FROM [ObjectDetailFields] Where SourceObjectTypeID=@SourceObjectTypeID", CommandType.Text, executionSucceeded)
            ' if current max order is not Database null 
            If currentOrder IsNot System.DBNull.Value Then
                NextOrder += CInt(currentOrder)
            End If
            cmd.AddID("@i_Id", _DetailFieldID)
            cmd.AddParameter("@i_Name", _name)
            cmd.AddParameter("@i_DataType", _dataType)
            cmd.AddParameter("@i_DataFormat", _dataFormat)
            cmd.AddParameter("@i_DropDownValues", _dropDownValues)
            cmd.AddParameter("@i_Description", _description)
            ' NextOrder is only bound as a parameter; Insert does not change the structure's own
            ' Order value.
            cmd.AddParameter("@i_Order", NextOrder)
            cmd.AddParameter("@i_Enabled", _enabled)
            Dim time As DateTime = DateTime.UtcNow
            cmd.AddParameter("@LastEdit", time)
            cmd.AddParameter("@Creation", time)
            ' A lambda in a structure method may not use Me, so a copy is captured and its Update
            ' is what ExecuteNonQuery receives alongside the insert SQL.
            Dim item As TObjectDetailFields = Me
            cmd.ExecuteNonQuery("INSERT INTO [ObjectDetailFields] ([ObjectDetailFieldId],[SourceObjectTypeID],[DataType],[DataFormat],[DropDownValues],[Name],[Description],[Order],[Enabled],[LastEditDate],[CreationDate])" & _
                " VALUES (@i_Id,@SourceObjectTypeID, @i_DataType,@i_DataFormat,@i_DropDownValues,@i_Name,@i_Description,@i_Order,@i_Enabled,@LastEdit,@Creation)", (Function() item.Update(parentItem)), executionSucceeded)
            ' Me in a structure instance method refers to the caller's variable, so on failure the
            ' caller's DetailFieldID is cleared. The insert is registered only on success.
            If Not executionSucceeded Then
                _DetailFieldID = Guid.Empty
            Else
                DataSyncHelper.RegisterInsert(Me, parentItem)
            End If
            Return executionSucceeded
        End Using
    End Function

    ''' <summary>
    ''' The caller owns the returned reader and must dispose it; the command's Using block ends when
    ''' the method returns.
    ''' </summary>
    Public Shared Function SelectOne(ByVal detailFieldId As Guid) As ExclusiveDataReader
        Dim executionSucceeded As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            cmd.AddParameter("@i_DetailFieldId", detailFieldId)
            Return cmd.ExecuteReader("SELECT * FROM [ObjectDetailFields] WHERE [ObjectDetailFieldId]=@i_DetailFieldId", CommandType.Text, executionSucceeded)
        End Using
    End Function

    Public Shared Function SelectAll(ByVal objectTypeID As Guid) As ExclusiveDataReader
        Dim executionSucceeded As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim where As String = ""
            ' Guid.Empty means no filter, so every detail field of every object type is returned.
            If objectTypeID <> Guid.Empty Then
                where = " WHERE SourceObjectTypeID=@SourceObjectTypeID"
                cmd.AddParameter("@SourceObjectTypeID", objectTypeID)
            End If
            Return cmd.ExecuteReader("SELECT * FROM [ObjectDetailFields]" & where, CommandType.Text, executionSucceeded)
        End Using
    End Function

    ''' <summary>
    ''' Rewrites every editable column of the row keyed by DetailFieldID. SourceObjectTypeID and
    ''' CreationDate keep their stored values.
    ''' </summary>
    Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim result As Boolean = False
        ' updates [ObjectDetailFields]
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddParameter("@i_Id", _DetailFieldID)
            cmd.AddParameter("@i_Name", _name)
            cmd.AddParameter("@i_DataType", _dataType)
            cmd.AddParameter("@i_DataFormat", _dataFormat)
            cmd.AddParameter("@i_DropDownValues", _dropDownValues)
            cmd.AddParameter("@i_Description", _description)
            cmd.AddParameter("@i_Order", _order)
            cmd.AddParameter("@i_Enabled", _enabled)
            ' The SQL refers to @LastEditDate, which only AddTimestamp supplies here.
            cmd.AddTimestamp()
            cmd.ExecuteNonQuery("UPDATE [ObjectDetailFields] SET [DataType]=@i_DataType,[DataFormat]=@i_DataFormat,[DropDownValues]=@i_DropDownValues,[Name]=@i_Name,[Description]=@i_Description,[Order]=@i_Order,[Enabled]=@i_Enabled,[LastEditDate]=@LastEditDate" & _
                " WHERE [ObjectDetailFieldId] = @i_Id", _
                                CommandType.Text, result)
            ' Registered even when the UPDATE reports failure.
            DataSyncHelper.RegisterUpdate(Me, parentItem)
            Return result
        End Using
    End Function
#End Region

    ''' <summary>
    ''' Private, so the key is reached only through IHasId, where it is DetailFieldID.
    ''' </summary>
    Private ReadOnly Property IHasId_Id() As System.Guid Implements IHasId.Id
        Get
            Return DetailFieldID
        End Get
    End Property
End Structure

''' <summary>
''' Provides the layer to interact with the ObjectFeatures table 
''' </summary>
<TableNameAttribute("ObjectFeatures")> _
Public Structure TObjectFeature
    Implements IHasId

#Region " U P D A T E   F R O M   S Q L   S E R V E R   P R O P E R T I E S "

    Private _ID As Guid
    Private _ObjectID As Guid
    Private _FeatureID As Guid
    Private _ObjectParamID As Guid
    Private _FeatureParamID As Guid

#End Region

#Region " P U B L I C   P R O P E R T I E S "

    ''' <summary>
    ''' The attribute gives the key column name ObjectFeatureID, which Delete, Fetch and SelectByID
    ''' also use.
    ''' </summary>
    <PacketObjectPropertyAttribute("ObjectFeatureID")> _
    Public Property ID() As Guid
        Get
            Return _ID
        End Get
        Set(ByVal Value As Guid)
            _ID = Value
        End Set
    End Property

    Public Property ObjectID() As Guid
        Get
            Return _ObjectID
        End Get
        Set(ByVal Value As Guid)
            _ObjectID = Value
        End Set
    End Property

    Public Property FeatureID() As Guid
        Get
            Return _FeatureID
        End Get
        Set(ByVal Value As Guid)
            _FeatureID = Value
        End Set
    End Property

    Public Property ObjectParamID() As Guid
        Get
            Return _ObjectParamID
        End Get
        Set(ByVal Value As Guid)
            _ObjectParamID = Value
        End Set
    End Property

    Public Property FeatureParamID() As Guid
        Get
            Return _FeatureParamID
        End Get
        Set(ByVal Value As Guid)
            _FeatureParamID = Value
        End Set
    End Property

    ''' <summary>
    ''' Always true.
    ''' </summary>
    Public Shared ReadOnly Property Supported() As Boolean
        Get
            Return True
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Makes the ObjectFeatures rows for object id match the features array: it removes links no
    ''' longer listed and inserts missing ones, with parentId and featureParentId on each new row.
    ''' Existing rows keep their stored parent values.
    ''' </summary>
    Public Shared Sub UpdateFeatures(ByVal id As Guid, ByVal features As Guid(), ByVal parentId As Guid, ByVal featureParentId As Guid)
        Dim deleted As Boolean = False

        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)

            cmd.AddParameter("@ID", id)

            ' A null or empty array clears every feature link of the object in one statement.
            If features Is Nothing OrElse Not features.Any Then
                cmd.ExecuteNonQuery("Delete From [ObjectFeatures] Where ObjectID=@ID", deleted)
            Else
                ' Starts with all wanted IDs, and duplicates in the array collapse. Each ID
                ' already stored is removed, so only the ones to insert are left.
                Dim newFeatures = New HashSet(Of Guid)(features)

                Dim existingFeatures = New HashSet(Of Guid)
                Dim existingId As Guid

                Using dr = cmd.ExecuteReader("Select FeatureID from [ObjectFeatures] Where ObjectID=@ID")
                    While dr.Reader.Read
                        existingId = dr.Reader.GetGuid(0)
                        ' Trace: stored A, B, C and features B, D. A and C go to existingFeatures
                        ' for deletion, B leaves newFeatures, and D alone is inserted.
                        If features.Contains(existingId) = False Then
                            existingFeatures.Add(existingId)
                        Else
                            newFeatures.Remove(existingId)
                        End If
                    End While
                End Using

                While existingFeatures.Any
                    ' Deletes in batches of at most 999 IDs per statement. Each batch is taken out
                    ' of the set so the loop ends.
                    Dim featureIdsToDelete = existingFeatures.Take(999).ToArray
                    For Each deleteId In featureIdsToDelete
                        existingFeatures.Remove(deleteId)
                    Next

                    Dim where As String = ""

                    ' Every statement reuses the @ID parameter bound above. An empty clause would
                    ' widen the delete to all of the object's rows, so it throws instead.
                    DatabaseHelper.AppendWhereIDs(where, "FeatureID", featureIdsToDelete)
                    If where.Length > 0 Then
                        cmd.ExecuteNonQuery("Delete from [ObjectFeatures] where ObjectID=@ID And " & where, deleted)
                    Else
                        Throw New InvalidOperationException
                    End If
                End While

                For Each newId In newFeatures
                    ' Nothing gives a zeroed structure. Only the link and parent columns are set
                    ' before it is inserted with no parent audit item.
                    Dim feature As TObjectFeature = Nothing
                    feature.ObjectID = id
                    feature.FeatureID = newId
                    feature.ObjectParamID = parentId
                    feature.FeatureParamID = featureParentId
                    feature.Insert(Nothing)
                Next
            End If
        End Using
        ' Reports the array as passed, which is Nothing when the caller passed Nothing.
        DataSyncHelper.RegisterSubObject("ObjectFeaturesIds", id, features)

    End Sub

#Region " D A T A B A S E   A C C E S S "

    ''' <summary>
    ''' Deletes this single link by its own ObjectFeatureID. It returns False without touching the
    ''' table when CheckAllowDelete refuses.
    ''' </summary>
    Public Function Delete(ByVal args As DeleteArgs) As Boolean

        Dim DeleteHelper As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(ID)
        If Not DeleteHelper.Allowed Then
            Return False
        End If

        Dim Ret As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddParameter("@ID", Me.ID)
            cmd.ExecuteNonQuery("Delete From [ObjectFeatures] Where ObjectFeatureID=@ID", Ret)
            ' Commit runs after the DELETE, whatever flag it set, inside the command's scope. The
            ' sync registration follows after the command is disposed.
            DeleteHelper.Commit(args)
        End Using

        DataSyncHelper.RegisterDelete(GetType(TObjectFeature), Me.ID)
        Return Ret
    End Function

    ''' <summary>
    ''' Binds every column for both Insert and Update. Insert and Update first set SqlMode and then
    ''' have GetSql build the matching statement for ObjectFeatures.
    ''' </summary>
    Private Sub UpdateCmd(ByVal cmd As CommandHelper)
        cmd.AddID("@ObjectFeatureID", ID)
        cmd.AddParameter("@ObjectID", ObjectID)
        cmd.AddParameter("@FeatureID", FeatureID)
        cmd.AddParameter("@ObjectParamID", ObjectParamID)
        cmd.AddParameter("@FeatureParamID", FeatureParamID)
        cmd.AddTimestamp()
    End Sub

    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.SqlMode = CommandSqlMode.Insert
            Call UpdateCmd(cmd)
            ' The function's own return variable is passed as the flag that ExecuteNonQuery sets,
            ' so that flag becomes the result.
            Insert = Nothing
            ' Copied because a lambda in a structure cannot use Me; the copy's Update goes to
            ' ExecuteNonQuery with the insert SQL.
            Dim item As TObjectFeature = Me
            cmd.ExecuteNonQuery(cmd.GetSql("ObjectFeatures"), (Function() item.Update(parentItem)), Insert)
        End Using
        ' Registered whether or not the insert succeeded.
        DataSyncHelper.RegisterInsert(Me, parentItem)
    End Function

    Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.SqlMode = CommandSqlMode.Update
            Call UpdateCmd(cmd)
            Update = Nothing
            cmd.ExecuteNonQuery(cmd.GetSql("ObjectFeatures"), Update)
        End Using
        DataSyncHelper.RegisterUpdate(Me, parentItem)
    End Function

    ''' <summary>
    ''' There is no DBNull check, so each of these five columns must hold a value or GetGuid throws.
    ''' </summary>
    Public Sub Fetch(ByVal dr As System.Data.IDataRecord)
        ID = dr.GetGuid(dr.GetOrdinal("ObjectFeatureID"))
        ObjectID = dr.GetGuid(dr.GetOrdinal("ObjectID"))
        FeatureID = dr.GetGuid(dr.GetOrdinal("FeatureID"))
        ObjectParamID = dr.GetGuid(dr.GetOrdinal("ObjectParamID"))
        FeatureParamID = dr.GetGuid(dr.GetOrdinal("FeatureParamID"))
    End Sub

    ''' <summary>
    ''' Builds an AND filter from whichever IDs are given, and the caller must dispose the reader.
    ''' With none given, every row is returned.
    ''' </summary>
    Public Shared Function SelectByID(ByVal ID As Guid?, ByVal ObjectID As Guid?, ByVal FeatureID As Guid?, ByVal ObjectParamID As Guid?, ByVal FeatureParamID As Guid?) As ExclusiveDataReader
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim where As String = ""
            ' A row ID takes precedence, and the other filters are then ignored. That is why @id
            ' can also serve ObjectID in the other branch.
            If ID.HasValue Then
                cmd.AddParameter("@id", ID.Value)
                where = "ObjectFeatureID=@id"
            Else
                If ObjectID.HasValue Then
                    cmd.AddParameter("@id", ObjectID.Value)
                    where = "ObjectID=@id"
                End If
                If FeatureID.HasValue Then
                    cmd.AddParameter("@fid", FeatureID.Value)
                    If Not String.IsNullOrEmpty(where) Then
                        where &= " AND "
                    End If
                    where &= " FeatureID=@fid"
                End If
                If ObjectParamID.HasValue Then
                    cmd.AddParameter("@pid", ObjectParamID.Value)
                    If Not String.IsNullOrEmpty(where) Then
                        where &= " AND "
                    End If
                    where &= " ObjectParamID=@pid"
                End If
                If FeatureParamID.HasValue Then
                    cmd.AddParameter("@fpid", FeatureParamID.Value)
                    If Not String.IsNullOrEmpty(where) Then
                        where &= " AND "
                    End If
                    where &= " FeatureParamID=@fpid"
                End If
            End If
            ' FeatureID and ObjectParamID alone produce " WHERE  FeatureID=@fid AND
            ' ObjectParamID=@pid"; the extra spaces are harmless in SQL.
            If Not String.IsNullOrEmpty(where) Then
                where = " WHERE " & where
            End If
            Return cmd.ExecuteReader("SELECT * FROM [ObjectFeatures] " & where, CommandType.Text, False)
        End Using
    End Function

    ''' <summary>
    ''' Returns the distinct FeatureIDs linked to an object and/or parent; the result is an empty
    ''' array when nothing matches.
    ''' </summary>
    Public Shared Function SelectIds(ByVal objectID As Guid?, ByVal objectParamID As Guid?) As Guid()
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim where As String = ""

            If objectID.HasValue Then
                cmd.AddParameter("@id", objectID.Value)
                where = "ObjectID=@id"
            End If

            If objectParamID.HasValue Then
                cmd.AddParameter("@fid", objectParamID.Value)
                If Not String.IsNullOrEmpty(where) Then
                    where &= " AND "
                End If
                where &= " ObjectParamID=@fid"
            End If

            ' At least one filter is required, so the query never lists the whole table.
            If where.Length = 0 Then
                Throw New ArgumentNullException
            End If

            ' A HashSet drops FeatureIDs repeated across rows, and the reader is fully read before
            ' it is disposed.
            Dim objList As New HashSet(Of Guid)
            Using dr = cmd.ExecuteReader("Select FeatureID From [ObjectFeatures] Where " & where)
                While dr.Reader.Read
                    objList.Add(dr.Reader.GetGuid(0))
                End While
            End Using
            Return objList.ToArray
        End Using
    End Function

#End Region

    ''' <summary>
    ''' Private, so the key is reached only through IHasId.
    ''' </summary>
    Private ReadOnly Property IHasId_Id() As System.Guid Implements IHasId.Id
        Get
            Return Me.ID
        End Get
    End Property
End Structure


''' <summary>
''' Provides the layer to interact with the ObjectPermissions table
''' </summary>
<Serializable()> _
Public Structure TObjectPermissions
    Implements IHasId

    ''' <summary>
    ''' All row values live in this CObjectPermission; every property below reads and writes it, so
    ''' it must be set before any of them is used.
    ''' </summary>
    Private _data As CObjectPermission

    Public Property CommonData() As CObjectPermission
        Get
            Return _data
        End Get
        Set(ByVal value As CObjectPermission)
            _data = value
        End Set
    End Property

    ''' <summary>
    ''' Sets CommonData at creation. The IDataRecord constructor is the other way shown here to do
    ''' that.
    ''' </summary>
    Public Shared Function CreateNew() As TObjectPermissions

        Return New TObjectPermissions With {.CommonData = New CObjectPermission}

    End Function

    Public Property ID() As Guid
        Get
            Return Me.CommonData.Id
        End Get
        Set(ByVal value As Guid)
            Me.CommonData.Id = value
        End Set
    End Property

    Public Property ObjectID() As Guid
        Get
            Return Me.CommonData.ObjectId
        End Get
        Set(ByVal value As Guid)
            Me.CommonData.ObjectId = value
        End Set
    End Property

    Public Property PermissionID() As Guid
        Get
            Return Me.CommonData.PermissionId
        End Get
        Set(ByVal value As Guid)
            Me.CommonData.PermissionId = value
        End Set
    End Property

    ''' <summary>
    ''' A null ArgumentId reads as Guid.Empty, so UpdateCmd binds Guid.Empty rather than a null.
    ''' </summary>
    Public Property ArgumentID() As Guid
        Get
            Return Me.CommonData.ArgumentId.GetValueOrDefault
        End Get
        Set(ByVal value As Guid)
            Me.CommonData.ArgumentId = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as a byte; SelectPermitted counts only rows where it equals 1.
    ''' </summary>
    Public Property Enabled() As Byte
        Get
            Return CommonData.Enabled
        End Get
        Set(ByVal value As Byte)
            CommonData.Enabled = value
        End Set
    End Property

    Public Property UserID() As Guid
        Get
            Return Me.CommonData.UserId
        End Get
        Set(ByVal value As Guid)
            Me.CommonData.UserId = value
        End Set
    End Property

    Public Shared ReadOnly Property Supported() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Deletes by ID with no CheckAllowDelete step, and registers the delete whatever flag the
    ''' statement set.
    ''' </summary>
    Public Function Delete() As Boolean

        Dim Ret As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddParameter("@ID", Me.ID)
            cmd.ExecuteNonQuery("Delete From [ObjectPermissions] Where ID=@ID", Ret)
        End Using

        DataSyncHelper.RegisterDelete(GetType(TObjectPermissions), Me.ID)
        Return Ret
    End Function

    ''' <summary>
    ''' Checks the id given, not this row's own ID. Upsert passes Me.ID.
    ''' </summary>
    Public Function Exists(ByVal id As Guid) As Boolean
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Return cmd.CheckExists("ObjectPermissions", "ID", id)
        End Using
    End Function

    ''' <summary>
    ''' Picks UPDATE or INSERT from a separate existence check on the key.
    ''' </summary>
    Public Function Upsert(ByVal parentItem As IHasAuditInfo) As Boolean
        If Exists(Me.ID) Then
            Return Update(parentItem)
        Else
            Return Insert(parentItem)
        End If
    End Function

    ''' <summary>
    ''' Binds every column for both Insert and Update, with the ArgumentID and Enabled values as the
    ''' getters return them.
    ''' </summary>
    Private Sub UpdateCmd(ByVal cmd As CommandHelper)
        cmd.AddID("@ID", ID)
        cmd.AddParameter("@ObjectID", ObjectID)
        cmd.AddParameter("@PermissionID", PermissionID)
        cmd.AddParameter("@ArgumentID", ArgumentID)
        cmd.AddParameter("@Enabled", Enabled)
        cmd.AddParameter("@UserID", UserID)
        cmd.AddTimestamp()
    End Sub

    ''' <summary>
    ''' The return variable doubles as the flag for ExecuteNonQuery. The copy in item is needed
    ''' because a lambda in a structure cannot use Me.
    ''' </summary>
    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.SqlMode = CommandSqlMode.Insert
            Call UpdateCmd(cmd)
            Insert = Nothing
            Dim item As TObjectPermissions = Me
            cmd.ExecuteNonQuery(cmd.GetSql("ObjectPermissions"), (Function() item.Update(parentItem)), Insert)
        End Using
        ' Registered whether or not the insert succeeded.
        DataSyncHelper.RegisterInsert(Me, parentItem)
    End Function

    Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.SqlMode = CommandSqlMode.Update
            Call UpdateCmd(cmd)
            Update = Nothing
            cmd.ExecuteNonQuery(cmd.GetSql("ObjectPermissions"), Update)
        End Using
        DataSyncHelper.RegisterUpdate(Me, parentItem)
    End Function

    ''' <summary>
    ''' Creates the backing object before Fetch, because Fetch writes every value through the
    ''' CommonData properties.
    ''' </summary>
    Public Sub New(ByVal dr As IDataRecord)
        _data = New CObjectPermission
        Fetch(dr)
    End Sub

    ''' <summary>
    ''' ID, ObjectID, PermissionID and UserID must be non-null, while a null ArgumentID or Enabled
    ''' is read as Guid.Empty or 0.
    ''' </summary>
    Public Sub Fetch(ByVal dr As System.Data.IDataRecord)
        ID = dr.GetGuid(dr.GetOrdinal("ID"))
        ObjectID = dr.GetGuid(dr.GetOrdinal("ObjectID"))
        PermissionID = dr.GetGuid(dr.GetOrdinal("PermissionID"))
        Dim tmp As Integer = dr.GetOrdinal("ArgumentID")
        If dr.IsDBNull(tmp) Then
            ArgumentID = Guid.Empty
        Else
            ArgumentID = dr.GetGuid(tmp)
        End If
        tmp = dr.GetOrdinal("Enabled")
        If dr.IsDBNull(tmp) Then
            Enabled = 0
        Else
            Enabled = dr.GetByte(tmp)
        End If
        UserID = dr.GetGuid(dr.GetOrdinal("UserID"))
    End Sub

    ''' <summary>
    ''' Returns each ObjectID with an enabled permission row for PermissionID. Given a UserID, rows
    ''' belonging to that user are left out of the search.
    ''' </summary>
    Public Shared Function SelectPermitted(ByVal PermissionID As Guid, ByVal UserID As Guid?) As IEnumerable(Of Guid)

        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)

            ' With a user the filter is "Enabled=1 AND  PermissionID=@pid AND  UserID<>@uid";
            ' GROUP BY then yields each ObjectID once.
            Dim where As String = "Enabled=1"
            cmd.AddParameter("@pid", PermissionID)
            If Not String.IsNullOrEmpty(where) Then
                where &= " AND "
            End If
            where &= " PermissionID=@pid"
            If UserID.HasValue Then
                cmd.AddParameter("@uid", UserID.Value)
                If Not String.IsNullOrEmpty(where) Then
                    where &= " AND "
                End If
                where &= " UserID<>@uid"
            End If
            If Not String.IsNullOrEmpty(where) Then
                where = " WHERE " & where
            End If

            ' The IDs are copied into a list before the reader and command are disposed, so the
            ' result stays usable after the method returns.
            Dim ret = New List(Of Guid)
            Using dr As ExclusiveDataReader = cmd.ExecuteReader("SELECT ObjectID FROM [ObjectPermissions] " & where & " GROUP BY ObjectID", CommandType.Text, False)
                While dr.Reader.Read
                    ret.Add(dr.Reader.GetGuid(0))
                End While
            End Using

            Return ret
        End Using

    End Function

    ''' <summary>
    ''' Filters by row ID alone, or ANDs ObjectID, PermissionID and a set of user IDs, and the
    ''' caller must dispose the reader.
    ''' </summary>
    Public Shared Function SelectByID(ByVal ID As Guid?, ByVal ObjectID As Guid?, ByVal PermissionID As Guid?, ByVal UserIDs() As Guid) As ExclusiveDataReader
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim where As String = ""
            If ID.HasValue Then
                cmd.AddParameter("@id", ID.Value)
                where = "ID=@id"
            Else
                If ObjectID.HasValue Then
                    cmd.AddParameter("@id", ObjectID.Value)
                    where = "ObjectID=@id"
                End If
                If PermissionID.HasValue Then
                    cmd.AddParameter("@pid", PermissionID.Value)
                    If Not String.IsNullOrEmpty(where) Then
                        where &= " AND "
                    End If
                    where &= " PermissionID=@pid"
                End If
                ' AppendWhereIDs adds the UserID condition to where. When it reports too many IDs,
                ' the method throws instead of querying.
                Dim IdsResult As AppendIdsResult = DatabaseHelper.AppendWhereIDs(where, "UserID", UserIDs)
                If IdsResult = AppendIdsResult.TooManyIds Then
                    Throw New InvalidOperationException
                End If
            End If
            If Not String.IsNullOrEmpty(where) Then
                where = " WHERE " & where
            End If
            Return cmd.ExecuteReader("SELECT * FROM [ObjectPermissions] " & where, CommandType.Text, False)
        End Using
    End Function

    ''' <summary>
    ''' Private, so the key is reached only through IHasId.
    ''' </summary>
    Private ReadOnly Property IHasId_Id() As System.Guid Implements IHasId.Id
        Get
            Return Me.ID
        End Get
    End Property
End Structure
