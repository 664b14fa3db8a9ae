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
        DataSyncHelper.RegisterUpdate(Me, parentItem)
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
        ' Registered for sync whatever retCode holds.
        DataSyncHelper.RegisterInsert(Me, parentItem)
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
        res.Commit(args)
        DataSyncHelper.RegisterDelete(Me)
        Return retCode
    End Function

    ''' <summary>
    ''' Deferred: the query runs on the first MoveNext. The reader stays open until enumeration ends
    ''' or the enumerator is disposed. When relTypeFrom is Guid.Empty the query returns every link
    ''' touching idFrom, and the check below alone decides.
    ''' </summary>
    Public Shared Iterator Function ExtractIds(ByVal idFrom As Guid, ByVal relTypeFrom As Guid, ByVal relTypeTo As Guid) As IEnumerable(Of Guid)
        Using rel As ExclusiveDataReader = TRelationships.SelectByObjectAndRelType(idFrom, relTypeFrom)
            Do While rel.Read()
                Dim r As TRelationships = rel.CurrentObject
                ' A row is kept only when an end holding idFrom carries relTypeTo.
                If (r.ToObjectID = idFrom AndAlso r.ToRelTypeID = relTypeTo) OrElse (r.FromObjectID = idFrom AndAlso r.FromRelTypeID = relTypeTo) Then
                    ' Yields the id at the opposite end. A link whose two ends are both idFrom
                    ' yields idFrom itself.
                    Yield If(r.FromObjectID = idFrom, r.ToObjectID, r.FromObjectID)
                End If
            Loop
        End Using
    End Function
    
    ''' <summary>
    ''' Yields the opposite end of every link SelectByObject returns for id and typeId. Enumeration
    ''' is deferred like ExtractIds.
    ''' </summary>
    Public Shared Iterator Function ExtractRelationships(ByVal id As Guid, ByVal typeId As Guid, ByVal targetType As Guid) As IEnumerable(Of Guid)
        Using rel As ExclusiveDataReader = TRelationships.SelectByObject(id, typeId)
            Do While rel.Read()
                Dim r As TRelationships = rel.CurrentObject
                Yield If((r.FromObjectID = id), r.ToObjectID, r.FromObjectID)
            Loop
        End Using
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
