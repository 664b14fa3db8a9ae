' Data-access types for the NamedObjects, ObjectTypes, ObjectAttachments and ObjectDetailData
' tables. Each write opens a command from DatabaseHelper.Instance.CreateCommand inside a Using
' block, binds named parameters, runs the statement and returns the Boolean that ExecuteNonQuery
' fills in. Most select methods hand back an ExclusiveDataReader rather than built objects;
' TObjectTypes.SelectBy is the exception and reads its rows into structures itself. Every Delete
' first asks CheckAllowDelete and commits the returned DeleteHelper afterwards. Inserts, updates
' and deletes of named objects and attachments are also reported to DataSyncHelper. Detail-data
' rows are keyed by parent and field, and their Update turns into an Insert while no id is known.
Imports System
Imports System.Collections.Generic
Imports System.Text
Imports WellaBex.CommonData

''' <summary>
''' Wraps a CNamedObject and forwards every property except CommonObject to it. A default instance
''' has CommonObject set to Nothing, so its forwarding properties cannot be read or set; instances
''' meant for use come from CreateNew.
''' </summary>
<Serializable()> _
Public Structure TNamedObjects
    Implements WellaBex.IHasId

    Public Shared Function CreateNew() As TNamedObjects
        ' The object initializer sets CommonObject on the new value before it is returned, which
        ' gives the forwarding properties an object to read and write.
        Return New TNamedObjects With {.CommonObject = New CNamedObject}
    End Function

    Private _object As WellaBex.CommonData.CNamedObject
    Public Property CommonObject() As WellaBex.CommonData.CNamedObject
        Get
            Return _object
        End Get
        Set(ByVal value As WellaBex.CommonData.CNamedObject)
            _object = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return CommonObject.Name
        End Get
        Set(ByVal value As String)
            CommonObject.Name = value
        End Set
    End Property

    Public Property ID() As System.Guid
        Get
            Return CommonObject.Id
        End Get
        Set(ByVal value As System.Guid)
            CommonObject.Id = value
        End Set
    End Property

    Public Property ObjectTypeID() As System.Guid
        Get
            Return CommonObject.ObjectTypeId
        End Get
        Set(ByVal value As System.Guid)
            CommonObject.ObjectTypeId = value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return CommonObject.Description
        End Get
        Set(ByVal value As String)
            CommonObject.Description = value
        End Set
    End Property

    Public Property Order() As Int32
        Get
            Return CommonObject.Order
        End Get
        Set(ByVal value As Int32)
            ' The value is narrowed with CShort, so only Int16 values fit. For example, 1200 is
            ' stored unchanged, while 40000 lies outside -32768..32767 and cannot be stored.
            CommonObject.Order = CShort(value)
        End Set
    End Property

    Public Property Enabled() As Boolean
        Get
            Return CommonObject.Enabled
        End Get
        Set(ByVal value As Boolean)
            CommonObject.Enabled = value
        End Set
    End Property

    Public Property OwnerUserID() As Nullable(Of System.Guid)
        Get
            Return CommonObject.OwnerUserId
        End Get
        Set(ByVal value As Nullable(Of System.Guid))
            CommonObject.OwnerUserId = value
        End Set
    End Property

    Public Property SourceID() As String
        Get
            Return CommonObject.SourceId
        End Get
        Set(ByVal value As String)
            CommonObject.SourceId = value
        End Set
    End Property

    Public Property DeletedOn() As Nullable(Of System.DateTime)
        Get
            Return CommonObject.DeletedOn
        End Get
        Set(ByVal value As Nullable(Of System.DateTime))
            CommonObject.DeletedOn = value
        End Set
    End Property

    Public Property XmlData() As String
        Get
            Return CommonObject.XmlData
        End Get
        Set(ByVal value As String)
            CommonObject.XmlData = value
        End Set
    End Property

    Public Property Code() As String
        Get
            Return CommonObject.Code
        End Get
        Set(ByVal value As String)
            CommonObject.Code = value
        End Set
    End Property

    Public Property ParentObjectID() As Nullable(Of System.Guid)
        Get
            Return CommonObject.ParentObjectId
        End Get
        Set(ByVal value As Nullable(Of System.Guid))
            CommonObject.ParentObjectId = value
        End Set
    End Property

    '=============Insert,Update Function=============
    Public Shared Function Delete(ByVal id As System.Guid, ByVal args As DeleteArgs) As Boolean

        ' When the helper reports that the delete is not allowed, no command is opened and False
        ' is returned.
        Dim oDeleteHelper As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(id)
        If Not oDeleteHelper.Allowed Then Return False

        Dim result As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oDatabaseHelper.AddParameter("@id", id)
            ' result receives the outcome of the statement from ExecuteNonQuery and becomes the
            ' return value.
            oDatabaseHelper.ExecuteNonQuery("DELETE FROM [NamedObjects] WHERE [Id]=@Id", _
                                            CommandType.Text, result)
        End Using

        ' Commit and the sync registration run after the Using block has disposed the command,
        ' whatever result holds.
        oDeleteHelper.Commit(args)

        DataSyncHelper.RegisterDelete(GetType(TNamedObjects), id)

        Return result

    End Function

    ''' <summary>
    ''' Binds all twelve columns in one place, so Insert and Update send the same set. The key goes
    ''' through AddID, while the other columns use AddParameter.
    ''' </summary>
    Private Sub UpdateCommand(ByVal cmd As CommandHelper)
        cmd.AddID("@ID", Me.ID)
        cmd.AddParameter("@Name", Me.Name)
        cmd.AddParameter("@ObjectTypeID", Me.ObjectTypeID)
        cmd.AddParameter("@Description", Me.Description)
        cmd.AddParameter("@Order", Me.Order)
        cmd.AddParameter("@Enabled", Me.Enabled)
        cmd.AddParameter("@OwnerUserID", Me.OwnerUserID)
        cmd.AddParameter("@SourceID", Me.SourceID)
        cmd.AddParameter("@DeletedOn", Me.DeletedOn)
        cmd.AddParameter("@XmlData", Me.XmlData)
        cmd.AddParameter("@Code", Me.Code)
        cmd.AddParameter("@ParentObjectID", Me.ParentObjectID)
    End Sub

    ''' <summary>
    ''' The choice rests on a separate Exists query on ID. An ID already present in NamedObjects
    ''' goes to Update; any other ID goes to Insert. The check and the write run as two separate
    ''' commands.
    ''' </summary>
    Public Function Upsert(ByVal parentItem As WellaBex.CommonData.IHasAuditInfo) As Boolean
        If Exists(Me.ID) Then
            Return Update(parentItem)
        Else
            Return Insert(parentItem)
        End If
    End Function

    Public Function Insert(ByVal parentItem As WellaBex.CommonData.IHasAuditInfo) As Boolean

        Dim inserted As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oDatabaseHelper.SqlMode = CommandSqlMode.Insert
            UpdateCommand(oDatabaseHelper)
            oDatabaseHelper.AddTimestamp()
            ' Lambdas inside a structure cannot refer to Me, so the current value is copied into a
            ' local for the callback. The callback passed to ExecuteNonQuery calls Update with the
            ' same parentItem, using the field values as they stand at this point.
            Dim self As TNamedObjects = Me
            ' The statement text is requested from GetSql only after SqlMode, the column
            ' parameters and the timestamp are already on the command.
            oDatabaseHelper.ExecuteNonQuery(oDatabaseHelper.GetSql("NamedObjects"), _
                                            Function() self.Update(parentItem), _
                                            inserted)
        End Using
        ' RegisterInsert runs whatever inserted holds.
        DataSyncHelper.RegisterInsert(Me, parentItem)
        Return inserted

    End Function

    ''' <summary>
    ''' When the row is absent, ExecuteScalar yields no Guid, and the TypeOf test turns that into
    ''' False without a cast. A returned Guid is accepted only when it equals the requested id.
    ''' </summary>
    Public Shared Function Exists(ByVal id As System.Guid) As Boolean
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            oDatabaseHelper.AddParameter("@id", id)
            Dim result = oDatabaseHelper.ExecuteScalar("Select id from NamedObjects Where id=@id")
            Return TypeOf result Is System.Guid AndAlso CType(result, System.Guid) = id
        End Using
    End Function

    ''' <summary>
    ''' The reader is returned straight out of the Using block. Because the query uses SELECT *,
    ''' column positions follow the table definition.
    ''' </summary>
    Public Shared Function SelectOne(ByVal id As System.Guid) As ExclusiveDataReader

        Dim executionSucceeded As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oDatabaseHelper.AddParameter("@id", id)
            Return oDatabaseHelper.ExecuteReader("SELECT * FROM [NamedObjects] WHERE [id]=@id", _
                                                 CommandType.Text, executionSucceeded)
        End Using

    End Function

    Public Shared Function SelectAll(ByVal typeIDs() As System.Guid, ByVal sourceID As String, ByVal enabledOnly As Boolean) As ExclusiveDataReader

        Dim executionSucceeded As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim where As String = ""
            ' The type-id filter is appended by DatabaseHelper.AppendWhereIDs, and only when an
            ' array is passed.
            If Not typeIDs Is Nothing Then
                DatabaseHelper.AppendWhereIDs(where, "ObjectTypeID", typeIDs)
            End If
            If Not String.IsNullOrEmpty(sourceID) Then
                If (where.Length > 0) Then where &= " AND "
                where &= "SourceID=@SourceID"
                oDatabaseHelper.AddParameter("@SourceID", sourceID)
            End If
            If enabledOnly Then
                If (where.Length > 0) Then where &= " AND "
                where &= "Enabled<>0"
            End If
            If where.Length > 0 Then where = " WHERE " & where
            Return oDatabaseHelper.ExecuteReader("SELECT * FROM" + vbTab + "[NamedObjects]" + where, _
                                                 CommandType.Text, executionSucceeded)
        End Using

    End Function

    ''' <summary>
    ''' Switches the command to Update mode and binds the same parameter set as Insert. The sync
    ''' registration follows regardless of operationResult.
    ''' </summary>
    Public Function Update(ByVal parentItem As WellaBex.CommonData.IHasAuditInfo) As Boolean

        '---- perform operation -----
        Dim operationResult As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oDatabaseHelper.SqlMode = CommandSqlMode.Update
            UpdateCommand(oDatabaseHelper)
            oDatabaseHelper.AddTimestamp()
            oDatabaseHelper.ExecuteNonQuery(oDatabaseHelper.GetSql("NamedObjects"), _
                                                                CommandType.Text, _
                                                                operationResult)
        End Using
        DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return operationResult
    End Function

    ''' <summary>
    ''' This explicit private implementation of IHasId.Id returns ID, so code working through the
    ''' interface sees the same key.
    ''' </summary>
    Private ReadOnly Property IHasId_Id() As System.Guid Implements WellaBex.IHasId.Id
        Get
            Return Me.ID
        End Get
    End Property
End Structure

''' <summary>
''' Holds ObjectTypes rows. The properties are plain fields filled by Fetch, and in this type rows
''' are loaded only through SelectBy.
''' </summary>
Public Structure TObjectTypes
#Region "Structure Properties"
    ''' <summary>
    ''' Gets ID.
    ''' Sets ID. 
    ''' </summary>
    Public Property ID() As System.Guid
        Set(ByVal Value As System.Guid)
            _ID = Value
        End Set
        Get
            Return _ID
        End Get
    End Property
    Private _ID As System.Guid

    ''' <summary>
    ''' Gets Name.
    ''' Sets Name. 
    ''' </summary>
    Public Property Name() As String
        Set(ByVal Value As String)
            _Name = Value
        End Set
        Get
            Return _Name
        End Get
    End Property
    Private _Name As String

    Public Property ParentTypeID() As System.Guid
        Set(ByVal Value As System.Guid)
            _ParentTypeID = Value
        End Set
        Get
            Return _ParentTypeID
        End Get
    End Property
    Private _ParentTypeID As System.Guid

    Public Property ParentRelID() As System.Guid
        Set(ByVal Value As System.Guid)
            _ParentRelID = Value
        End Set
        Get
            Return _ParentRelID
        End Get
    End Property
    Private _ParentRelID As System.Guid

    Public Property MenuID() As String
        Set(ByVal Value As String)
            _MenuID = Value
        End Set
        Get
            Return _MenuID
        End Get
    End Property
    Private _MenuID As String

    Public Property DynamicMatchSqlQuery() As String
        Set(ByVal Value As String)
            _DynamicMatchSqlQuery = Value
        End Set
        Get
            Return _DynamicMatchSqlQuery
        End Get
    End Property
    Private _DynamicMatchSqlQuery As String
#End Region

    ''' <summary>
    ''' Reads by position, so the indexes must match the select list in SelectBy: ID, Name,
    ''' ParentTypeID, ParentRelID, MenuID, DynamicMatchSqlQuery. ID is read unconditionally. Any
    ''' other column holding NULL leaves its property at the default, which is Nothing for strings
    ''' and Guid.Empty for Guids.
    ''' </summary>
    Private Sub Fetch(ByVal dr As IDataReader)
        ID = dr.GetGuid(0)
        If Not dr.IsDBNull(1) Then Name = dr.GetString(1)
        If Not dr.IsDBNull(2) Then ParentTypeID = dr.GetGuid(2)
        If Not dr.IsDBNull(3) Then ParentRelID = dr.GetGuid(3)
        If Not dr.IsDBNull(4) Then MenuID = dr.GetString(4)
        If Not dr.IsDBNull(5) Then DynamicMatchSqlQuery = dr.GetString(5)
    End Sub

    Public Shared Function SelectBy(ByVal menuID As String, ByVal parentTypeID As System.Guid, ByVal parentRelTypeID As System.Guid) As TObjectTypes()
        Using helper = DatabaseHelper.Instance.CreateCommand(False)
            Dim where As String
            If String.IsNullOrEmpty(menuID) Then
                where = ""
            ElseIf menuID.Contains("%") Then
                where = " MenuID Like @s"
                helper.AddParameter("@s", menuID)
            Else
                where = " MenuID = @s"
                helper.AddParameter("@s", menuID)
            End If
            If parentTypeID <> Guid.Empty Then
                helper.AppendAnd(where, "ParentTypeID=@", "@t", parentTypeID)
                ' This check is nested inside the ParentTypeID check, so a relation id without a
                ' parent type id is ignored.
                If parentRelTypeID <> Guid.Empty Then _
                    helper.AppendAnd(where, "ParentRelID=@", "@r", parentRelTypeID)
            End If
            If where <> "" Then where = " WHERE " & where
            Dim result = New List(Of TObjectTypes)()
            Using rd = helper.ExecuteReader( _
                    "select ID,Name,ParentTypeID,ParentRelID,MenuID,DynamicMatchSqlQuery from ObjectTypes" & where)
                Dim dr = rd.Reader
                While dr.Read()
                    ' A fresh value is created for each row. Fetch is called on this local
                    ' variable, so it fills that variable, and Add stores a copy of it.
                    Dim o As New TObjectTypes()
                    o.Fetch(dr)
                    result.Add(o)
                End While
            End Using
            Return result.ToArray()
        End Using
    End Function
End Structure

''' <summary>
''' Holds attachment metadata tied to a source object and its type. Because this is a class, the
''' Insert callback can capture Me directly. FileName and Title are cut to their length limits on
''' assignment, and Update changes only Title, Note and the edit date.
''' </summary>
Public NotInheritable Class TObjectAttachments
#Region "Structure Properties"
    Implements IHasId

    Public Sub New()
        'for FromXml.UnpackItem
    End Sub

    Private _attachmentID As System.Guid
    ''' <summary>
    ''' Gets AttachmentID.
    ''' Sets AttachmentID. 
    ''' </summary>
    Public Property AttachmentID() As System.Guid
        Get
            Return Me._attachmentID
        End Get
        Set(ByVal Value As System.Guid)
            Me._attachmentID = Value
        End Set
    End Property

    Private _sourceObjectID As System.Guid
    Public Property SourceObjectID() As System.Guid
        Get
            Return _sourceObjectID
        End Get
        Set(ByVal value As System.Guid)
            _sourceObjectID = value
        End Set
    End Property

    Private _sourceObjectTypeID As System.Guid
    Public Property SourceObjectTypeID() As System.Guid
        Get
            Return _sourceObjectTypeID
        End Get
        Set(ByVal value As System.Guid)
            _sourceObjectTypeID = value
        End Set
    End Property

    Private _fileName As String
    Public Property FileName() As String
        Get
            Return _fileName
        End Get
        Set(ByVal value As String)
            ' Nothing and values of up to 256 characters are stored as given. For example, a
            ' 300-character file name keeps its first 256 characters.
            If value Is Nothing OrElse value.Length <= 256 Then
                _fileName = value
            Else : _fileName = value.Substring(0, 256)
            End If
        End Set
    End Property

    Private _title As String
    Public Property Title() As String
        Get
            Return _title
        End Get
        Set(ByVal value As String)
            ' Same rule with a limit of 128: a 130-character title keeps its first 128 characters.
            If value Is Nothing OrElse value.Length <= 128 Then
                _title = value
            Else : _title = value.Substring(0, 128)
            End If
        End Set
    End Property

    Private _note As String
    Public Property Note() As String
        Get
            Return _note
        End Get
        Set(ByVal value As String)
            _note = value
        End Set
    End Property
#End Region

    Public Shared Function Delete(ByVal attachmentID As System.Guid, ByVal args As DeleteArgs) As Boolean

        ' A refused delete returns False before any command is opened.
        Dim oDeleteHelper As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(attachmentID)
        If Not oDeleteHelper.Allowed Then Return False

        Dim ResultOK As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oDatabaseHelper.AddParameter("@i_ID", attachmentID)
            oDatabaseHelper.ExecuteNonQuery("DELETE FROM [ObjectAttachments] WHERE [AttachmentID]=@i_ID", _
                                            CommandType.Text, ResultOK)
        End Using

        ' Commit and RegisterDelete run after the command is disposed, regardless of ResultOK.
        oDeleteHelper.Commit(args)

        DataSyncHelper.RegisterDelete(GetType(TObjectAttachments), attachmentID)

        Return ResultOK

    End Function

    Public Function Insert(ByVal parentItem As WellaBex.CommonData.IHasAuditInfo) As Boolean

        Dim ResultOK As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oDatabaseHelper.AddID("@i_Id", Me._attachmentID)
            oDatabaseHelper.AddParameter("@sourceObjectID", Me.SourceObjectID)
            oDatabaseHelper.AddParameter("@sourceObjectTypeID", Me.SourceObjectTypeID)
            oDatabaseHelper.AddParameter("@FileName", Me.FileName)
            oDatabaseHelper.AddParameter("@Title", Me.Title)
            oDatabaseHelper.AddParameter("@Note", Me.Note)

            ' A single UtcNow value feeds both dates, so a new row's creation and last-edit times
            ' are identical.
            Dim oDateTimeNowUtc As System.DateTime = System.DateTime.UtcNow
            oDatabaseHelper.AddParameter("@LastEdit", oDateTimeNowUtc)
            oDatabaseHelper.AddParameter("@Creation", oDateTimeNowUtc)
            ' The callback given after the statement calls Update with the same parentItem.
            ' ExecuteNonQuery decides whether to invoke it.
            oDatabaseHelper.ExecuteNonQuery("INSERT INTO [ObjectAttachments] ([AttachmentID],[SourceObjectID],[SourceObjectTypeID],[FileName],[Title],[Note],[LastEditDate],[CreationDate]) VALUES (@i_Id,@sourceObjectID,@sourceObjectTypeID,@FileName,@Title,@Note,@LastEdit,@Creation)", _
                                            Function() Me.Update(parentItem), _
                                            ResultOK)
        End Using
        DataSyncHelper.RegisterInsert(Me, parentItem)
        Return ResultOK

    End Function

    ''' <summary>
    ''' Filters on AttachmentId using SELECT *, so column positions follow the table definition.
    ''' </summary>
    Public Shared Function SelectOne(ByVal accountAttachmentId As System.Guid) As ExclusiveDataReader

        Dim executionSucceeded As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            oDatabaseHelper.AddParameter("@i_AccountAttachmentId", accountAttachmentId)
            Return oDatabaseHelper.ExecuteReader("SELECT * FROM [ObjectAttachments] WHERE [AttachmentId]=@i_AccountAttachmentId", _
                                                 CommandType.Text, executionSucceeded)
        End Using

    End Function

    ''' <summary>
    ''' Always filters on the source object. The type filter is added only when objectTypeID is not
    ''' Guid.Empty, so passing Guid.Empty returns the object's attachments of every type.
    ''' </summary>
    Public Shared Function SelectAllByObject(ByVal objectID As System.Guid, ByVal objectTypeID As System.Guid) As ExclusiveDataReader
        Dim executionSucceeded As Boolean = False
        Using helper = DatabaseHelper.Instance.CreateCommand(False)
            Dim where = "SourceObjectID=@sourceID"
            helper.AddParameter("@sourceID", objectID)
            If objectTypeID <> Guid.Empty Then
                helper.AddParameter("@sourceTypeID", objectTypeID)
                where &= " And SourceObjectTypeID=@sourceTypeID"
            End If
            Return helper.ExecuteReader("SELECT * FROM [ObjectAttachments] WHERE " & where, CommandType.Text, executionSucceeded)
        End Using
    End Function

    Public Function Update(ByVal parentItem As WellaBex.CommonData.IHasAuditInfo) As Boolean

        Dim executionSucceeded As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oDatabaseHelper.AddParameter("@id", AttachmentID)
            oDatabaseHelper.AddParameter("@Title", Me.Title)
            oDatabaseHelper.AddParameter("@Note", Me.Note)

            oDatabaseHelper.AddTimestamp()
            oDatabaseHelper.ExecuteNonQuery("UPDATE [ObjectAttachments] SET [Title]=@Title,[Note]=@Note,[LastEditDate]=@LastEditDate WHERE [AttachmentID] = @id", _
                                            CommandType.Text, executionSucceeded)
        End Using
        DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return executionSucceeded

    End Function

    Public Shared ReadOnly Property SUPPORTED_UPLOAD_STATUS() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Requests at most one matching row and returns True as soon as the reader yields one, leaving
    ''' the reader and the command to their Using blocks. If no row comes back, the result is False.
    ''' </summary>
    Public Shared Function ExistsByParent(ByVal parentId As Guid, ByVal parentTypeId As Guid) As Boolean
        Dim result As Boolean = False
        Using helper = DatabaseHelper.Instance.CreateCommand(False)
            helper.AddParameter("@objectid", parentId)
            helper.AddParameter("@typeid", parentTypeId)
            Using rd = helper.ExecuteReader( _
                "select top (1) AttachmentID From ObjectAttachments where " & _
                    "SourceObjectID=@objectid and SourceObjectTypeID=@typeid")
                If rd.Reader.Read() Then Return True
            End Using
        End Using
        Return False
    End Function

    ''' <summary>
    ''' This private explicit IHasId.Id implementation returns AttachmentID.
    ''' </summary>
    Private ReadOnly Property Id() As System.Guid Implements WellaBex.IHasId.Id
        Get
            Return Me.AttachmentID
        End Get
    End Property
End Class

' Helper class to read and update data. 
<Serializable()> _
Public Structure TObjectDetailData
#Region "Structure Properties"
    ''' <summary>
    ''' Gets DetailDataID.
    ''' Sets DetailDataID. 
    ''' </summary>
    <PacketObjectPropertyAttribute("ObjectDetailDataId")> _
    Public Property DetailDataID() As System.Guid
        Set(ByVal Value As System.Guid)
            _DetailDataID = Value
        End Set
        Get
            Return _DetailDataID
        End Get
    End Property
    Private _DetailDataID As System.Guid

    ''' <summary>
    ''' Gets DetailFieldID.
    ''' Sets DetailFieldID. 
    ''' </summary>
    <PacketObjectPropertyAttribute("ObjectDetailFieldId")> _
    Public Property FieldID() As System.Guid
        Set(ByVal Value As System.Guid)
            _FieldID = Value
        End Set
        Get
            Return _FieldID
        End Get
    End Property
    Private _FieldID As System.Guid

    Public Property ParentID() As System.Guid
        Set(ByVal Value As System.Guid)
            _ParentID = Value
        End Set
        Get
            Return _ParentID
        End Get
    End Property
    Private _ParentID As System.Guid


    ''' <summary>
    ''' DateData, NumericData and Data are the three value slots of a detail row, and insert and
    ''' update write all three each time.
    ''' </summary>
    Public Property DateData() As Nullable(Of System.DateTime)
        Set(ByVal Value As Nullable(Of System.DateTime))
            _DateData = Value
        End Set
        Get
            Return _DateData
        End Get
    End Property
    Private _DateData As Nullable(Of System.DateTime)

    Public Property NumericData() As Nullable(Of Decimal)
        Set(ByVal Value As Nullable(Of Decimal))
            _NumericData = Value
        End Set
        Get
            Return _NumericData
        End Get
    End Property
    Private _NumericData As Nullable(Of Decimal)

    ''' <summary>
    ''' Gets Data.
    ''' Sets Data. 
    ''' </summary>
    Public Property Data() As String
        Set(ByVal Value As String)
            _data = Value
        End Set
        Get
            ' Both Nothing and an empty string come back as "", so this property never returns
            ' Nothing even though the backing field may hold it.
            If String.IsNullOrEmpty(_data) Then Return ""
            Return _data
        End Get
    End Property
    Private _data As String
#End Region


#Region "Get,Select,Delete DB Function"
    ' ATTENTION: Preserve this order of columns because otherwise Detail/Custom Field reports break!!!
    ' If you have any changes to this query, then backup your database and doublecheck everything!
    Private Const SQL_SELECT_BASE As String = "SELECT d.ObjectDetailDataId, d.ParentID, d.Data, d.ObjectDetailFieldId,d.Notes,d.DateData,d.NumericData,d.CreationDate,d.LastEditDate FROM ObjectDetailData  as d"

    ''' <summary>
    ''' Unlike the other deletes, Commit runs inside the Using block before the command is disposed,
    ''' and no DataSyncHelper registration follows.
    ''' </summary>
    Public Shared Function Delete(ByVal DetailDataId As System.Guid, ByVal args As DeleteArgs) As Boolean

        Dim oDeleteHelper As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(DetailDataId)
        If Not oDeleteHelper.Allowed Then Return False

        Dim resultOK As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oDatabaseHelper.AddParameter("@i_DetailDataId", DetailDataId)
            oDatabaseHelper.ExecuteNonQuery("DELETE FROM [ObjectDetailData] WHERE [ObjectDetailDataId]=@i_DetailDataId", _
                                            CommandType.Text, resultOK)
            oDeleteHelper.Commit(args)
            ' Assigning to the function name sets the value returned when the function ends.
            Delete = resultOK
        End Using

    End Function

    ''' <summary>
    ''' When no id is set, Insert first looks up a row with the same ParentID and FieldID and, if
    ''' one exists, updates it instead of adding a second row. Otherwise the current id is used as
    ''' the new key.
    ''' </summary>
    Public Function Insert(ByVal parentItem As WellaBex.CommonData.IHasAuditInfo) As Boolean

        Dim ResultOK As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oDatabaseHelper.AddParameter("@i_DetailFieldId", Me.FieldID)
            ' The parent id is bound under @i_QuotationId, and both the lookup and the INSERT use
            ' that name for ParentId.
            oDatabaseHelper.AddParameter("@i_QuotationId", Me.ParentID)
            If Me._DetailDataID = Guid.Empty Then
                ' A found id is written into the structure itself, so the caller's variable keeps
                ' it after this call.
                Me._DetailDataID = oDatabaseHelper.ExecuteScalar("Select ObjectDetailDataId from ObjectDetailData Where ParentId=@i_QuotationId And ObjectDetailFieldId=@i_DetailFieldId")
                If Me._DetailDataID <> Guid.Empty Then
                    Return UpdateInner(oDatabaseHelper)
                End If
            End If
            oDatabaseHelper.AddID("@i_Id", Me._DetailDataID)
            oDatabaseHelper.AddParameterNotNull("@i_Data", Me.Data)
            oDatabaseHelper.AddParameter("@i_DateData", Me.DateData)
            oDatabaseHelper.AddParameter("@i_NumericData", Me.NumericData)


            Dim oDateTimeNowUtc As System.DateTime = System.DateTime.UtcNow
            oDatabaseHelper.AddParameter("@LastEdit", oDateTimeNowUtc)
            oDatabaseHelper.AddParameter("@Creation", oDateTimeNowUtc)
            oDatabaseHelper.ExecuteNonQuery("INSERT INTO [ObjectDetailData] ([ObjectDetailDataId],[ObjectDetailFieldId],[ParentId],[Data],[DateData],[NumericData],[LastEditDate],[CreationDate]) VALUES (@i_Id,@i_DetailFieldId,@i_QuotationId,@i_Data,@i_DateData,@i_NumericData,@LastEdit,@Creation)", _
                                            CommandType.Text, ResultOK)
            ' A failed insert clears the id, including one set by the caller. A later Update then
            ' sees Guid.Empty and routes back through Insert instead of updating a row that was
            ' never written.
            If Not ResultOK Then Me._DetailDataID = Guid.Empty
            Return ResultOK
        End Using

    End Function

    Public Shared Function SelectOne(ByVal DetailDataId As System.Guid) As ExclusiveDataReader

        Dim executionSucceeded As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            oDatabaseHelper.AddParameter("@i_DetailDataId", DetailDataId)
            Return oDatabaseHelper.ExecuteReader(SQL_SELECT_BASE & " WHERE (d.[ObjectDetailDataId]=@i_DetailDataId)", _
                                                 CommandType.Text, executionSucceeded)
        End Using

    End Function

    ''' <summary>
    ''' Returns only rows with non-null Notes among the given ids. If AppendWhereIDs reports
    ''' anything other than AllAppended, no query runs and InvalidOperationException is thrown.
    ''' </summary>
    Public Shared Function SelectNotes(ByVal ids As IEnumerable(Of Guid)) As ExclusiveDataReader
        Using helper = DatabaseHelper.Instance.CreateCommand(False)
            Dim where As String = ""
            If DatabaseHelper.AppendWhereIDs(where, "ObjectDetailDataId", ids) <> AppendIdsResult.AllAppended Then _
                Throw New InvalidOperationException()
            Return helper.ExecuteReader( _
                "Select ObjectDetailDataId, Notes From ObjectDetailData Where not Notes is null and " & where, CommandType.Text, False)
        End Using
    End Function

    ''' <summary>
    ''' Writes Notes alone; LastEditDate and the other columns are left untouched.
    ''' </summary>
    Public Shared Sub UpdateNote(ByVal id As Guid, ByVal note As String)
        Using helper = DatabaseHelper.Instance.CreateCommand(True)
            helper.AddID("@id", id)
            helper.AddParameter("@note", note)
            helper.ExecuteNonQuery("Update ObjectDetailData set Notes=@note where ObjectDetailDataId=@id")
        End Using
    End Sub

    ''' <summary>
    ''' This overload has no field filter and passes Nothing as fieldIds.
    ''' </summary>
    Public Shared Function SelectAll(ByVal ids As IEnumerable(Of Guid), _
        ByVal parentTable As String, ByVal parentIdField As String, ByVal ObjectTypeId As Guid) As ExclusiveDataReader
        Return SelectAll(ids, parentTable, parentIdField, Nothing, ObjectTypeId)
    End Function

    ' Gets data values for all the field values of a quotation.
    Public Shared Function SelectAll(ByVal ids As IEnumerable(Of Guid), _
       ByVal parentTable As String, ByVal parentIdField As String, ByVal fieldIds() As Guid, ByVal ObjectTypeId As Guid) As ExclusiveDataReader

        Dim executionSucceeded As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            ' The parameters fieldIds, sourceObjectType are optional on purpose. Beware.
            ' This is used by CSV Custom Field export in the UI.
            Dim where As String = ""
            ' The query starts from SQL_SELECT_BASE, so the reader's column order stays fixed
            ' whichever joins are appended.
            Dim sqlSelect As String = SQL_SELECT_BASE

            DatabaseHelper.AppendWhereIDs(where, "d.ParentID", ids)
            ' The parent-table join is added only when the id filter produced no clause and both
            ' parentTable and parentIdField are given. It then limits details to parents present
            ' in that table. For example, with where still empty, "P" and "K" append " INNER JOIN
            ' P as j on d.ParentId=j.K".
            If String.IsNullOrEmpty(where) AndAlso Not _
                String.IsNullOrEmpty(parentTable) AndAlso _
                Not String.IsNullOrEmpty(parentIdField) Then _
                sqlSelect &= " INNER JOIN " & parentTable & " as j on d.ParentId=j." & parentIdField
            ' Field ids, when given, are added to the same where text through AppendWhereIDs.
            DatabaseHelper.AppendWhereIDs(where, "d.ObjectDetailFieldId", fieldIds)
            ' The colon keeps both statements inside the single-line If. The ObjectDetailFields
            ' join and its SourceObjectTypeID condition are therefore added together, and only for
            ' a non-empty ObjectTypeId. The Guid is written into the SQL text in its hyphenated D
            ' format.
            If ObjectTypeId <> Guid.Empty Then _
                sqlSelect &= " INNER JOIN ObjectDetailFields as f on d.ObjectDetailFieldId=f.ObjectDetailFieldId" : _
                    DatabaseHelper.AddWhereAnd(where, String.Format("f.SourceObjectTypeID='{0}'", ObjectTypeId.ToString("D")))
            ' WHERE is prefixed only when some filter was added. With no filter, every detail row
            ' is returned, or every row the joins match.
            If where.Length > 0 Then where = " WHERE " & where
            Return oDatabaseHelper.ExecuteReader(sqlSelect & where, _
                                                 CommandType.Text, executionSucceeded)
        End Using

    End Function

    Public Shared Function SelectForParent(ByVal parentID As Guid) As ExclusiveDataReader
        Return SelectForParent(parentID, Guid.Empty)
    End Function

    ''' <summary>
    ''' Filters on ParentID and narrows to one field when fieldId is not Guid.Empty. The
    ''' one-argument overload passes Guid.Empty and so returns all fields of the parent.
    ''' </summary>
    Public Shared Function SelectForParent(ByVal parentID As Guid, ByVal fieldId As Guid) As ExclusiveDataReader
        Dim result As Boolean = False
        Using helper = DatabaseHelper.Instance.CreateCommand(False)
            helper.AddParameter("@ParentID", parentID)
            Dim where = " WHERE d.ParentID = @ParentID"
            If fieldId <> Guid.Empty Then
                helper.AddParameter("@FieldID", fieldId)
                where &= " and d.ObjectDetailFieldId=@FieldID"
            End If
            Return helper.ExecuteReader(SQL_SELECT_BASE & where, CommandType.Text, result)
        End Using
    End Function

    ''' <summary>
    ''' An empty id means no row is known yet, so the call becomes an Insert. That Insert may still
    ''' find and update an existing row for the same parent and field.
    ''' </summary>
    Public Function Update(ByVal parentItem As WellaBex.CommonData.IHasAuditInfo) As Boolean
        If Me._DetailDataID = Guid.Empty Then Return Insert(parentItem)
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            Update = UpdateInner(oDatabaseHelper)
        End Using
    End Function

    ''' <summary>
    ''' Used both by Update and by Insert's lookup path. The statement sets Data, NumericData,
    ''' DateData and LastEditDate on the row matched by ObjectDetailDataId; it does not change the
    ''' row's field or parent.
    ''' </summary>
    Private Function UpdateInner(ByVal oDatabaseHelper As CommandHelper) As Boolean
        Dim executionSucceeded As Boolean = False
        oDatabaseHelper.AddParameter("@i_DetailDataId", Me._DetailDataID)
        oDatabaseHelper.AddParameter("@i_DetailFieldId", Me.FieldID)
        oDatabaseHelper.AddParameter("@i_ParentID", Me.ParentID)
        oDatabaseHelper.AddParameterNotNull("@i_Data", Me.Data)

        oDatabaseHelper.AddParameter("@i_DateData", Me.DateData)
        oDatabaseHelper.AddParameter("@i_NumericData", Me.NumericData)

        ' AddTimestamp supplies the @LastEditDate used in the SET clause.
        oDatabaseHelper.AddTimestamp()
        oDatabaseHelper.ExecuteNonQuery("UPDATE [ObjectDetailData] SET [Data] = @i_Data,[NumericData]=@i_NumericData,[DateData]=@i_DateData,[LastEditDate]=@LastEditDate WHERE [ObjectDetailDataId] = @i_DetailDataId", _
                                        CommandType.Text, executionSucceeded)
        Return executionSucceeded
    End Function
#End Region
End Structure
