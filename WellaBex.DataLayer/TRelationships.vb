Imports WellaBex.CommonData
Imports System.Data
Imports WellaBex.CommonData.Objects
Imports System

''' <summary>
''' A link between two objects. Each end has its own type: FromRelTypeID describes the FromObjectID
''' end and ToRelTypeID the ToObjectID end.
''' </summary>
<Serializable()> _
Public Structure TRelationships
    Implements IHasId

#Region "Instance variables"
	Private _ID	As Guid
	Private _FromObjectID	As Guid
	Private _FromRelTypeID	As Guid
	Private _ToObjectID	As Guid
	Private _ToRelTypeID	As Guid
	Private _Note	As string
#End Region

#Region "Properties"
	Public Property ID() As guid
		Get
			Return _ID
		End Get
		Set(ByVal Value As guid)
			_ID = Value
		End Set
	End Property
	Public Property FromObjectID() As guid 
		Get
			Return _FromObjectID
		End Get
		Set(ByVal Value As guid)
			_FromObjectID = Value
		End Set
	End Property
	Public Property FromRelTypeID() As Guid 
		Get
			Return _FromRelTypeID
		End Get
		Set(ByVal Value As Guid)
			_FromRelTypeID = Value
		End Set
	End Property
	Public Property ToObjectID() As guid 
		Get
			Return _ToObjectID
		End Get
		Set(ByVal Value As guid)
			_ToObjectID = Value
		End Set
	End Property
	Public Property ToRelTypeID() As guid 
		Get
			Return _ToRelTypeID
		End Get
		Set(ByVal Value As guid)
			_ToRelTypeID = Value
		End Set
	End Property
	Public Property Note() As string 
		Get
			Return _Note
		End Get
		Set(ByVal Value As string)
			_Note = Value
		End Set
	End Property


#End Region


#Region "Methods"

	Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean
		Dim retCode As Boolean

		retCode  =  False
		Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddParameter("@ID",ID)
            cmd.AddParameter("@FromObjectID",FromObjectID)
            cmd.AddParameter("@FromRelTypeID", FromRelTypeID)
            cmd.AddParameter("@ToObjectID",ToObjectID)
            cmd.AddParameter("@ToRelTypeID",ToRelTypeID)
            ' Note is always written here, including when it is Nothing, unlike
            ' TRelationshipTypes.Update.
            cmd.AddParameter("@Note",Note)
            cmd.AddTimestamp()
			cmd.ExecuteNonQuery("UPDATE [Relationships] SET [FromObjectID] = @FromObjectID," + _
			                    "[FromRelTypeID] = @FromRelTypeID," + _
			                    "[ToObjectID] = @ToObjectID," + _
			                    "[ToRelTypeID] = @ToRelTypeID," + _
			                    "Note=@Note" + _
			                    ",[LastEditDate]=@LastEditDate" + _
			                    " WHERE ID=@ID",CommandType.Text,retCode)
		End Using
        If retCode Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return retCode
    End Function

    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
		Dim retCode As Boolean

		retCode = False
		Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
			cmd.AddID("@ID",ID)
			cmd.AddParameter("@FromObjectID",FromObjectID)
			cmd.AddParameter("@FromRelTypeID", FromRelTypeID)
			cmd.AddParameter("@ToObjectID",ToObjectID)
			cmd.AddParameter("@ToRelTypeID",ToRelTypeID)
			cmd.AddParameter("@Note",Note)
            cmd.AddParameter("@Date", Date.UtcNow)
            ' No fallback Update delegate is passed here, unlike TRelationshipTypes.Insert.
            cmd.ExecuteNonQuery("Insert Into [Relationships] (ID,FromObjectID,FromRelTypeID,ToObjectID,ToRelTypeID,Note,LastEditDate,CreationDate)" + _
			                    " Values (@ID,@FromObjectID,@FromRelTypeID,@ToObjectID,@ToRelTypeID,@Note,@Date,@Date)",CommandType.Text,retCode)
		End Using
        If retCode Then DataSyncHelper.RegisterInsert(Me, parentItem)
        Return retCode
    End Function

	Public Function Delete(ByVal args As DeleteArgs) As Boolean
        Dim res As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(ID)
        If Not res.Allowed Then Return False
        Dim retCode As Boolean

		Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddParameter("@id", ID)
			cmd.ExecuteNonQuery("Delete from [Relationships] where ID=@id",retCode)
		End Using
        If retCode Then
            res.Commit(args)
            DataSyncHelper.RegisterDelete(Me)
        End If
        Return retCode
    End Function

    ''' <summary>
    ''' Deferred: the query runs on the first MoveNext. The reader stays open until enumeration ends
    ''' or the enumerator is disposed. Yields the other end of each link with relTypeFrom on
    ''' idFrom's side and relTypeTo on the other, stored in either direction.
    ''' </summary>
    Public Shared Iterator Function ExtractIds(ByVal idFrom As Guid, ByVal relTypeFrom As Guid, ByVal relTypeTo As Guid) As IEnumerable(Of Guid)
        ' The rows are read by GetRelationshipsEnumerator (Helper.vb).
        For Each id As Guid In GetRelationshipsEnumerator(idFrom, relTypeFrom, relTypeTo)
            Yield id
        Next
    End Function
    
    ''' <summary>
    ''' Yields the end carrying targetType of every link SelectByObject returns for id and typeId,
    ''' leaving out ends that are id itself. Enumeration is deferred like ExtractIds.
    ''' </summary>
    Public Shared Iterator Function ExtractRelationships(ByVal id As Guid, ByVal typeId As Guid, ByVal targetType As Guid) As IEnumerable(Of Guid)
        ' The rows are read by GetRelationshipsEnumeratorDirect (Helper.vb).
        For Each otherId As Guid In GetRelationshipsEnumeratorDirect(id, typeId, targetType)
            Yield otherId
        Next
    End Function

    ' Selects Relationships For a given ID and RelTypeID
    ' If relTypeId = Guid.Empty,it returns all relationships related to the given Id
    Public Shared Function SelectByObjectAndRelType(ByVal id As Guid, ByVal relTypeId As Guid) As ExclusiveDataReader
        Dim res As ExclusiveDataReader
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            cmd.AddParameter("@id", id)
            Dim filter As String
            ' For a Guid, Nothing is Guid.Empty, so this is the same test as in SelectByObject.
            If relTypeId <> Nothing Then
                cmd.AddParameter("@rid", relTypeId)
                filter = "(FromObjectID=@id And FromRelTypeId=@rid) or (ToObjectID=@id And ToRelTypeId=@rid)"
            Else
                filter = "(FromObjectID=@id or ToObjectID=@id)"
            End If
            ' The caller owns the returned reader and must dispose it.
            res = cmd.ExecuteReader("Select * from Relationships Where " + filter)
        End Using
        Return res
    End Function
    'Selects relationships related with a given Id
    ' whose end at the given Id has a RelationshipType with the given SourceObjectTypeID.
    '          If typeID is Guid.Empty, it returns all rels related to the given Id
    Public Shared Function SelectByObject(ByVal id As Guid, ByVal typeID As Guid) As ExclusiveDataReader
        Dim res As ExclusiveDataReader
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim join As String = "[Relationships] As R"
            cmd.AddParameter("@id", id)
            Dim filter As String
            If typeID <> Guid.Empty Then
                cmd.AddParameter("@typeid", typeID)
                ' INNER JOIN on both ends drops links whose FromRelTypeID or ToRelTypeID has no
                ' RelationshipTypes row, even when the other end would match.
                join = "(" + join + " INNER JOIN [RelationshipTypes] As tFrom on R.FromRelTypeID=tFrom.ID) INNER JOIN [RelationshipTypes] As tTo on R.ToRelTypeID=tTo.ID"
                filter = "(FromObjectID=@id And tFrom.SourceObjectTypeID=@typeid)" _
                       & " or (ToObjectID=@id And tTo.SourceObjectTypeID=@typeid)"
            Else
                filter = "(FromObjectID=@id or ToObjectID=@id)"
            End If
            ' Only R's columns are selected, so both branches return rows of the same shape.
            res = cmd.ExecuteReader("Select R.* from  " + join + " WHERE " + filter)
        End Using
        Return res
    End Function

    Private ReadOnly Property IHasId_Id() As Guid Implements IHasId.Id
        Get
            Return ID
        End Get
    End Property

#End Region

End Structure
