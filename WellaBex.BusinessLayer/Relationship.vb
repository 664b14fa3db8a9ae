' Keeps two-sided links between stored objects, where each row holds a from-object and a to-object
' and a relationship type for each side. A Relationship is read from the point of view of the
' object whose Relationships list loaded it, so its entity is the other side. Relationships
' fetches these rows and hands its source object ID and type to each child as the child is built,
' so those values must be set before any row is read. RelationshipLoader syncs one object's links
' to a given ID set, NamedMoniker caches an entity's display name, and RelationshipType describes
' one side's role.
Imports Csla
Imports Csla.Data
Imports WellaBex.CommonData

<Serializable()> _
Partial Public NotInheritable Class Relationship
	Inherits CslaBusinessBase(Of Relationship)
	Implements ISubObject, WellaBex.IDetailData, IHasAuditInfo


	''' <summary>
	''' Copied from the parent list in the constructor; Nothing for a placeholder with no parent,
	''' which leaves this as Guid.Empty.
	''' </summary>
	Private ReadOnly _originalObjectID As Guid
	Private ReadOnly _originalObjectTypeID As ObjectTypeID
	Private _data As WellaBex.DataLayer.TRelationships = New DataLayer.TRelationships()
	''' <summary>
	''' Cached name and type of the other side; ClearRelationships empties it whenever a link field
	''' changes, so the next read looks them up again.
	''' </summary>
	Private _entityMoniker As NamedMoniker
	''' <summary>
	''' True only for the placeholder made by GetLoading.
	''' </summary>
	Private _isLoading As Boolean
#Region " Factory functions to tell whether a relationship is present "

	''' <summary>
	''' Loads every link of the contact from the database (isNew False forces a query) and reports
	''' whether any of them has objectID on its other side.
	''' </summary>
	Public Shared Function IsRelated(ByVal contactInfo As WellaBex.BusinessLayer.IContactObject, ByVal objectID As Guid) As Boolean
		Return (From x As Relationship In Relationships.FetchFromDatabase(contactInfo.ContactId, ObjectTypeID.ContactID, False) Where x.EntityObjectID = objectID).Any
	End Function
#End Region


	''' <summary>
	''' Parent list may be Nothing, as in GetLoading. isNew stamps both dates and a fresh ID; rows
	''' read from a reader get these from FetchObject instead.
	''' </summary>
	Friend Sub New(ByVal parent As WellaBex.BusinessLayer.Relationships, ByVal isNew As Boolean)
		If parent IsNot Nothing Then
			MarkAsChild()
			_originalObjectID = parent.SourceObjectID
			_originalObjectTypeID = parent.SourceObjectTypeID
		End If
		If isNew Then
			_creationDate = DateTime.Now
			_lastEditDate = DateTime.Now
			_data.ID = Guid.NewGuid
		End If
	End Sub

	Private _creationDate As DateTime
	Private _lastEditDate As DateTime

	Public Overrides ReadOnly Property Id As Guid
		Get
			Return _data.ID
		End Get
	End Property

	Public Property FromObjectID As Guid
		Get
			Return _data.FromObjectID
		End Get
		Set(ByVal value As Guid)
			' Any change to a link field also drops the cached moniker and raises change events
			' for the side-relative type properties that depend on it.
			If SetInnerProperty(_data.FromObjectID, value, "FromObjectID") Then ClearRelationships()
		End Set
	End Property

	Public Property ToObjectID As Guid
		Get
			Return _data.ToObjectID
		End Get
		Set(ByVal value As Guid)
			If SetInnerProperty(_data.ToObjectID, value, "ToObjectID") Then ClearRelationships()
		End Set
	End Property

	Public Property FromRelTypeID As Guid
		Get
			Return _data.FromRelTypeID
		End Get
		Set(ByVal value As Guid)
			If SetInnerProperty(_data.FromRelTypeID, value, "FromRelTypeID") Then ClearRelationships()
		End Set
	End Property

	''' <summary>
	''' Resets the cached entity name and type so EntityMoniker resolves them again.
	''' </summary>
	Private Sub ClearRelationships()
		_entityMoniker.Clear()
		OnPropertyChanged("RelationshipTypeID")
		OnPropertyChanged("OwnRelationshipTypeID")
	End Sub

	Public Property ToRelTypeID As Guid
		Get
			Return _data.ToRelTypeID
		End Get
		Set(ByVal value As Guid)
			If SetInnerProperty(_data.ToRelTypeID, value, "ToRelTypeID") Then ClearRelationships()
		End Set
	End Property

	Private ReadOnly Property OriginalObjectID As Guid Implements WellaBex.BusinessLayer.ISubObject.SourceObjectID
		Get
			Return _originalObjectID
		End Get
	End Property

	''' <summary>
	''' The type of the object whose list loaded this link (that of its parent list).
	''' </summary>
	Private ReadOnly Property OriginalObjectTypeID As ObjectTypeID Implements WellaBex.BusinessLayer.ISubObject.SourceObjectTypeID
		Get
			Return _originalObjectTypeID
		End Get
	End Property

	''' <summary>
	''' Type on the loading object's own side. Example: From=A, To=B, loaded for A gives
	''' FromRelTypeID; loaded for B gives ToRelTypeID; loaded for neither gives Guid.Empty. If From
	''' and To are both the loading object, the From branch wins.
	''' </summary>
	Public Property OriginalRelationshipTypeID As Guid
		Get
			If FromObjectID = OriginalObjectID Then
				Return FromRelTypeID
			ElseIf ToObjectID = OriginalObjectID Then
				Return ToRelTypeID
			Else
				Return Guid.Empty
			End If
		End Get
		Set(ByVal value As Guid)
			' Setting the value it already has is a no-op. When neither side is the loading
			' object, a real change throws InvalidOperationException.
			If value <> OriginalRelationshipTypeID Then
				If FromObjectID = OriginalObjectID Then
					FromRelTypeID = value
				ElseIf ToObjectID = OriginalObjectID Then
					ToRelTypeID = value
				Else
					Throw New InvalidOperationException
				End If
				PropertyHasChanged("OriginalRelationshipTypeID")
				ClearRelationships()
			End If
		End Set
	End Property

	''' <summary>
	''' Returns the same side's type as OriginalRelationshipTypeID's getter, but cannot be set.
	''' </summary>
	Public ReadOnly Property OwnRelationshipTypeID As Guid
		Get
			If FromObjectID = OriginalObjectID Then
				Return FromRelTypeID
			ElseIf ToObjectID = OriginalObjectID Then
				Return ToRelTypeID
			Else
				Return Guid.Empty
			End If
		End Get
	End Property

	''' <summary>
	''' Type on the entity's side, the opposite of OwnRelationshipTypeID: From=A, To=B, loaded for A
	''' gives ToRelTypeID.
	''' </summary>
	Public Property RelationshipTypeID() As Guid
		Get
			If FromObjectID = OriginalObjectID Then
				Return ToRelTypeID
			ElseIf ToObjectID = OriginalObjectID Then
				Return FromRelTypeID
			Else
				Return Guid.Empty
			End If
		End Get
		Set(ByVal value As Guid)
			' If neither side is the loading object, the InvalidOperationException is caught here
			' and logged, so the caller sees no error and nothing changes.
			Try
				If value <> RelationshipTypeID Then
					If FromObjectID = OriginalObjectID Then
						ToRelTypeID = value
					ElseIf ToObjectID = OriginalObjectID Then
						FromRelTypeID = value
					Else
						Throw New InvalidOperationException
					End If

					PropertyHasChanged("RelationshipTypeID")
				End If
			Catch ex As Exception
				GCF.LogService.Log(ex, "Relationship::set_RelationshipTypeID")
			End Try
		End Set
	End Property


	''' <summary>
	''' The ID on the other side from the loading object, or Guid.Empty when the link does not touch
	''' it; the setter moves only that side.
	''' </summary>
	Public Property EntityObjectID As Guid
		Get
			If FromObjectID = OriginalObjectID Then
				Return ToObjectID
			ElseIf ToObjectID = OriginalObjectID Then
				Return FromObjectID
			Else
				Return Guid.Empty
			End If
		End Get
		Set(ByVal value As Guid)
			If EntityObjectID <> value Then
				If FromObjectID = OriginalObjectID Then
					ToObjectID = value
				ElseIf ToObjectID = OriginalObjectID Then
					FromObjectID = value
				Else
					Throw New InvalidOperationException
				End If
				PropertyHasChanged("EntityObjectID")
				ClearRelationships()
			End If
		End Set
	End Property

	Public Property Entity As WellaBex.NameWithId
		Get
			Dim moniker As NamedMoniker
			' With no cached name, the read goes through EntityMoniker, which may look the name up
			' and cache it.
			If _entityMoniker.Name Is Nothing Then
				moniker = EntityMoniker
			Else
				moniker = _entityMoniker
			End If
			Dim name As New WellaBex.NameWithId(moniker.Name, EntityObjectID)
			Return name
		End Get
		Set(ByVal Value As WellaBex.NameWithId)
			If EntityObjectID <> Value.Id Then
				_entityMoniker.Name = Value.Name
				' An empty name is stored as Nothing so that EntityMoniker treats it as not yet
				' known.
				If String.IsNullOrEmpty(_entityMoniker.Name) Then
					_entityMoniker.Name = Nothing
				End If
				EntityObjectID = Value.Id
				PropertyHasChanged("Entity")
			Else
				' Same entity: only a non-empty name replaces the cached one; the ID is left
				' alone.
				If Not String.IsNullOrEmpty(Value.Name) Then _entityMoniker.Name = Value.Name
			End If
		End Set
	End Property

	''' <summary>
	''' The getter fills in the entity's id, its type (from the relationship type's source
	''' object type, when not set) and its name (looked up once when not yet known).
	''' </summary>
	Public Property EntityMoniker As NamedMoniker
		Get
			' NamedMoniker is a structure, so this is a copy; only the name and type written back
			' below reach the cache, not the ID.
			Dim moniker As NamedMoniker = _entityMoniker
			moniker.ID = EntityObjectID
			' The type comes from the cached RelationshipType whose Id matches the entity-side
			' type; it stays empty if none matches.
			If moniker.TypeID.IsEmpty Then
				Dim relType As RelationshipType = GlobalCache.Instance.GetRelationshipTypes.FirstOrDefault(Function(x) x.Id = RelationshipTypeID)
				If relType IsNot Nothing Then moniker.TypeID = CType(relType.SourceObjectTypeID, ObjectTypeID)
			End If
			' Looks the name up only when it is unknown and there is an entity. ResolveName turns
			' a missing name into "", so a failed lookup is not repeated.
			If moniker.Name Is Nothing AndAlso moniker.ID <> Guid.Empty Then
				moniker.ResolveName()
				_entityMoniker.Name = moniker.Name
				_entityMoniker.TypeID = moniker.TypeID
			End If
			Return moniker
		End Get
		Set(value As NamedMoniker)
			_entityMoniker = value
			EntityObjectID = value.ID
		End Set
	End Property

	Public Property Note As String
		Get
			Return _data.Note
		End Get
		Set(ByVal value As String)
			SetInnerProperty(_data.Note, value, "Note")
		End Set
	End Property

	Protected Overrides Sub DataPortal_DeleteSelf()
		' The delete arguments are built from the type of the object whose list loaded this link.
		_data.Delete(Settings.DelArgs(DirectCast(Me, ISubObject).SourceObjectTypeID))
	End Sub

	Protected Overrides Sub DataPortal_Insert()
		' A clean new object is not written.
		If IsDirty Then _data.Insert(Me)
	End Sub

	Protected Overrides Sub DataPortal_Update()
		If IsDirty Then
			' The edit time is stamped in memory before the row is written.
			_lastEditDate = Now
			_data.Update(Me)
		End If
	End Sub

	''' <summary>
	''' Builds an existing link from the current reader row; the parent must already carry its
	''' source ID and type, since the constructor copies them.
	''' </summary>
	Friend Shared Function GetRelationship(ByVal dr As SafeDataReader, ByVal parent As Relationships) As Relationship
		Dim obj As New Relationship(parent, False)
		obj.FetchObject(dr)
		Return obj
	End Function

	Private Sub FetchObject(ByVal dr As SafeDataReader)
		' Fields go straight into _data, bypassing the setters, so no change events fire and the
		' moniker cache is not cleared.
		_data.ID = dr.GetGuid("ID")
		_data.FromObjectID = dr.GetGuid("FromObjectID")
		_data.ToObjectID = dr.GetGuid("ToObjectID")
		_data.FromRelTypeID = dr.GetGuid("FromRelTypeID")
		_data.ToRelTypeID = dr.GetGuid("ToRelTypeID")
		_data.Note = dr.GetString("Note")
		' Stored times are read as UTC and kept in local time.
		_creationDate = dr.GetDateTimeUtc("CreationDate").ToLocalTime()
		_lastEditDate = dr.GetDateTimeUtc("LastEditDate").ToLocalTime()
		' Flags the object as already stored, so a later save updates rather than inserts.
		MarkOld(True)
	End Sub

	Public ReadOnly Property CreationDate As Date
		Get
			Return _creationDate
		End Get
	End Property

	Protected Overrides Function GetIdValue() As Object
		Return Id
	End Function

	''' <summary>
	''' Builds an unparented placeholder whose only content is the given display name.
	''' </summary>
	Friend Shared Function GetLoading(ByVal name As String) As Relationship
		Dim result As Relationship = New Relationship(Nothing, False)
		result._isLoading = True
		result._entityMoniker.Name = name
		Return result
	End Function

	Private ReadOnly Property IsLoading As Boolean Implements WellaBex.IDetailData.IsLoading
		Get
			Return _isLoading
		End Get
	End Property

	Private ReadOnly Property CreationDate1 As DateTime Implements IHasAuditInfo.CreationDate
		Get
			Return Me.CreationDate
		End Get
	End Property

	Public ReadOnly Property LastEditDate As Date Implements IHasAuditInfo.LastEditDate
		Get
			Return _lastEditDate
		End Get
	End Property
End Class

''' <summary>
''' Replaces the set of objects linked to one object by a fixed pair of relationship types, loading
''' the current set on demand.
''' </summary>
<Serializable()> _
Public Class RelationshipLoader
	''' <summary>
	''' _relFrom is the type on the _idFrom side and _relTo the type on the linked objects' side.
	''' </summary>
	Private _idFrom, _relFrom, _relTo As Guid
	Private _objectTypeID As ObjectTypeID
	Private _value As Guid()

	''' <summary>
	''' Registers the five relationship types used here, each with its source object type and name.
	''' </summary>
	Public Shared Sub Install()
		DataLayer.TRelationshipTypes.Install(DataLayer.TRelationshipTypes.RelType_UserGroup, ObjectTypeID.UserGroupID, "UserGroup")
		DataLayer.TRelationshipTypes.Install(DataLayer.TRelationshipTypes.RelType_GroupMemberOfGroup, ObjectTypeID.UserGroupID, "Member")
		DataLayer.TRelationshipTypes.Install(DataLayer.TRelationshipTypes.RelType_UserMemberOfGroup, ObjectTypeID.UserID, "Member")
		DataLayer.TRelationshipTypes.Install(DataLayer.TRelationshipTypes.RelType_ManagesGroup, ObjectTypeID.UserGroupID, "Manager")
		DataLayer.TRelationshipTypes.Install(DataLayer.TRelationshipTypes.RelType_ManagesUser, ObjectTypeID.UserID, "Manager")
	End Sub


	''' <summary>
	''' Each factory fixes which side's type the given ID uses and which type its linked objects
	''' use; for example, here the group side uses RelType_UserGroup and the users use
	''' RelType_UserMemberOfGroup.
	''' </summary>
	Public Shared Function CreateForUsersMembersOfGroup(ByVal groupId As Guid) As RelationshipLoader
		Return New RelationshipLoader(groupId, ObjectTypeID.UserGroupID, WellaBex.DataLayer.TRelationshipTypes.RelType_UserGroup, WellaBex.DataLayer.TRelationshipTypes.RelType_UserMemberOfGroup)
	End Function

	Public Shared Function CreateForGroupMemberOfGroup(ByVal groupId As Guid) As RelationshipLoader
		Return New RelationshipLoader(groupId, ObjectTypeID.UserGroupID, WellaBex.DataLayer.TRelationshipTypes.RelType_UserGroup, WellaBex.DataLayer.TRelationshipTypes.RelType_GroupMemberOfGroup)
	End Function

	Public Shared Function CreateForUserMemberOfGroups(ByVal userId As Guid) As RelationshipLoader
		Return New RelationshipLoader(userId, ObjectTypeID.UserID, WellaBex.DataLayer.TRelationshipTypes.RelType_UserMemberOfGroup, WellaBex.DataLayer.TRelationshipTypes.RelType_UserGroup)
	End Function

	Public Shared Function CreateForUserManagesGroups(ByVal userId As Guid) As RelationshipLoader
		Return New RelationshipLoader(userId, ObjectTypeID.UserID, WellaBex.DataLayer.TRelationshipTypes.RelType_UserID, WellaBex.DataLayer.TRelationshipTypes.RelType_ManagesGroup)
	End Function

	Public Shared Function CreateForUserManagesUsers(ByVal userId As Guid) As RelationshipLoader
		Return New RelationshipLoader(userId, ObjectTypeID.UserID, WellaBex.DataLayer.TRelationshipTypes.RelType_UserID, WellaBex.DataLayer.TRelationshipTypes.RelType_ManagesUser)
	End Function

	Friend Sub New(ByVal idFrom As Guid, ByVal objectTypeID As ObjectTypeID, ByVal relFrom As Guid, ByVal relTo As Guid)
		_idFrom = idFrom
		_objectTypeID = objectTypeID
		_relFrom = relFrom
		_relTo = relTo
	End Sub

	Public Property Value As Guid()
		Get
			' Loaded only on the first read; the setter replaces it without touching the database.
			If _value Is Nothing Then
				_value = WellaBex.DataLayer.TRelationships.ExtractIds(_idFrom, _relFrom, _relTo).ToArray
			End If
			Return _value
		End Get
		Set(ByVal value As Guid())
			_value = value
		End Set
	End Property

	''' <summary>
	''' Does nothing unless Value has been read or set. Example: Value {X, Y} and stored links to Y
	''' and Z add X, keep Y and delete Z.
	''' </summary>
	Public Sub UpdateDb()
		If _value IsNot Nothing Then
			Dim existing As Relationships = Relationships.FetchByRelTypeId(_idFrom, _relFrom)
			For Each id As Guid In Value
				' A local copy, so the query below captures this pass's ID rather than the loop
				' variable.
				Dim us As Guid = id
				If Not (From x As Relationship In existing Where x.EntityObjectID = us).Any Then
					' A new link is saved at once, from _idFrom with _relFrom to the missing ID
					' with _relTo.
					Dim rel As Relationship = existing.AddNew()
					rel.FromObjectID = _idFrom
					rel.FromRelTypeID = _relFrom
					rel.ToObjectID = us
					rel.ToRelTypeID = _relTo
					rel.SaveObject()
				End If
			Next
			' Only links whose entity-side type is _relTo are candidates for removal. ToArray
			' gives a fixed copy to loop over while links are deleted.
			For Each rel As Relationship In (From x As Relationship In existing Where x.RelationshipTypeID = _relTo).ToArray
				If Not Value.Contains(rel.EntityObjectID) Then rel.DeleteObject()
			Next
		End If
	End Sub
End Class

<Serializable()> _
Public Class Relationships
	Inherits CslaBusinessCollectionBase(Of Relationships, Relationship)
	Implements ISubObject


	''' <summary>
	''' Keeps the links whose entity-side type is a known relationship type with AccountID as its
	''' source object type. ToDictionary throws if the cache holds two types with the same Id.
	''' </summary>
	Public Function FilterByContactsToAccount() As Relationship()
		Dim relationshipTypes As Dictionary(Of Guid, RelationshipType) = GlobalCache.Instance.GetRelationshipTypes.ToDictionary(Function(x) x.Id)
		Return (From x As Relationship In Me Where relationshipTypes.ContainsKey(x.RelationshipTypeID) AndAlso relationshipTypes(x.RelationshipTypeID).SourceObjectTypeID = ObjectTypeID.AccountID).ToArray
	End Function

	''' <summary>
	''' Created on first read of Loading and then shared by every caller.
	''' </summary>
	Private Shared _loading As Relationships = Nothing
	Public Shared ReadOnly Property Loading As Relationships
		Get
			If _loading Is Nothing Then
				' A one-item list whose item reports IsLoading, for showing a loading row.
				_loading = New Relationships(New Relationship() {Relationship.GetLoading("..loading..")})
			End If
			Return _loading
		End Get
	End Property

	Private Sub New(ByVal list As IEnumerable(Of Relationship))
		Import(list, False)
	End Sub

#Region " Data Access "

	''' <summary>
	''' The ID is set before Fetch because each child copies it from this list while being built.
	''' </summary>
	Private Sub New(ByVal parentObjectId As Guid, ByVal dr As SafeDataReader)
		_OriginalObjectID = parentObjectId
		Fetch(dr)
	End Sub

	Private Overloads Sub Fetch(ByVal dr As SafeDataReader)
		' Each row becomes a child of this list; StartFetch and EndFetch bracket the whole read.
		StartFetch()
		While dr.Read
			Me.Add(Relationship.GetRelationship(dr, Me))
		End While
		EndFetch()
	End Sub

#End Region

	Private Sub New()
		MarkAsChild()
	End Sub

	''' <summary>
	''' A new link starts from this list's object, so its other side is the entity.
	''' </summary>
	Protected Overrides Function DataPortalCreate() As Relationship
		' A new link starts from this list's object, so its To side is the entity.
		Dim item As New Relationship(Me, True)
		item.FromObjectID = SourceObjectID
		Return item
	End Function

	Public ReadOnly Property SourceObjectID As Guid Implements WellaBex.BusinessLayer.ISubObject.SourceObjectID
		Get
			Return _OriginalObjectID
		End Get
	End Property
	Private _OriginalObjectID As Guid

	Public Shared ReadOnly Property Supported As Boolean
		Get
			Return True
		End Get
	End Property

	Public ReadOnly Property SourceObjectTypeID As ObjectTypeID Implements WellaBex.BusinessLayer.ISubObject.SourceObjectTypeID
		Get
			Return _OriginalObjectTypeID
		End Get
	End Property
	Private _OriginalObjectTypeID As ObjectTypeID

	''' <summary>
	''' Clears the list, then reloads every link of SourceObjectID and SourceObjectTypeID.
	''' </summary>
	Public Shadows Sub Requery()
		ClearItems()
		Using dr As SafeExclusiveDataReader = New SafeExclusiveDataReader(DataLayer.TRelationships.SelectByObject(SourceObjectID, SourceObjectTypeID))
			Fetch(dr)
		End Using
	End Sub

	''' <summary>
	''' Loads only the links where objectID uses relTypeId. SourceObjectTypeID is left at its
	''' default, and children take that value too.
	''' </summary>
	Public Shared Function FetchByRelTypeId(ByVal objectID As Guid, ByVal relTypeId As Guid) As Relationships
		Using exdr As WellaBex.DataLayer.ExclusiveDataReader = WellaBex.DataLayer.TRelationships.SelectByObjectAndRelType(objectID, relTypeId)
			Using dr As New SafeDataReader(exdr.Reader)
				Dim result As New Relationships(objectID, dr)
				result._OriginalObjectID = objectID
				result.MarkAsChild()
				Return result
			End Using
		End Using
	End Function

	''' <summary>
	''' isNew returns an empty list without querying; otherwise the ID and type are set before
	''' Requery, so the children receive them.
	''' </summary>
	Public Shared Function FetchFromDatabase(ByVal objectID As Guid, ByVal objectTypeID As ObjectTypeID, ByVal isNew As Boolean) As Relationships
		Dim result As New Relationships
		result.MarkAsChild()
		result._OriginalObjectID = objectID
		result._OriginalObjectTypeID = objectTypeID
		If Not isNew Then
			result.Requery()
		End If
		Return result
	End Function


End Class


<Serializable()>
Public Structure NamedMoniker
	Public Name As String
	Public ID As Guid
	Public TypeID As ObjectTypeID

	Public Sub Clear()
		Name = Nothing
		ID = Nothing
		TypeID = CType(Guid.Empty, ObjectTypeID)
	End Sub

	Public Sub New(ByVal n As String, ByVal g As Guid, ByVal t As ObjectTypeID)
		Name = n
		ID = g
		TypeID = t
	End Sub

	''' <summary>
	''' Looks the name up in the global cache; a missing name becomes "" so it counts as resolved.
	''' </summary>
	Public Sub ResolveName()
		Name = GlobalCache.Instance.GetEntityName(ID, TypeID)
		If Name Is Nothing Then Name = ""
	End Sub

End Structure

''' <summary>
''' Describes one side's role in a link, tied to the object type it applies to.
''' </summary>
<Serializable()> _
Public Class RelationshipType
	Inherits CslaBusinessBase(Of RelationshipType)
	Implements WellaBex.IHasName, WellaBex.CommonData.IHasAuditInfo

	Private _data As DataLayer.TRelationshipTypes
	Private _creationDate As DateTime
	Private _lastEditDate As DateTime

	Private Sub New()
	End Sub


	Public Overrides ReadOnly Property Id As Guid
		Get
			Return _data.ID
		End Get
	End Property

	Public ReadOnly Property SourceObjectTypeID() As Guid
		Get
			Return _data.SourceObjectTypeID
		End Get
	End Property

	Public Property Name() As String
		Get
			Return _data.Name
		End Get
		Set(ByVal value As String)
			SetInnerProperty(_data.Name, value, "Name")
		End Set
	End Property

	Public Property Note() As String
		Get
			Return _data.Note
		End Get
		Set(ByVal value As String)
			SetInnerProperty(_data.Note, value, "Note")
		End Set
	End Property

	Protected Overrides Sub DataPortal_DeleteSelf()
		_data.Delete(Settings.DelArgs(SourceObjectTypeID))
	End Sub

	Protected Overrides Sub DataPortal_Insert()
		If IsDirty Then _data.Insert(Me)
	End Sub

	Protected Overrides Sub DataPortal_Update()
		If IsDirty Then _data.Update(Me)
	End Sub

	Public Shared Function GetRelationshipType(ByVal dr As SafeDataReader, ByVal isChild As Boolean) As RelationshipType
		Dim obj As New RelationshipType
		If isChild Then obj.MarkAsChild()
		obj.FetchObject(dr)
		Return obj
	End Function

	Public ReadOnly Property CreationDate As Date Implements WellaBex.CommonData.IHasAuditInfo.CreationDate
		Get
			Return _creationDate
		End Get
	End Property

	Public ReadOnly Property LastEditDate As Date Implements WellaBex.CommonData.IHasAuditInfo.LastEditDate
		Get
			Return _lastEditDate
		End Get
	End Property

	Private Sub FetchObject(ByVal dr As SafeDataReader)
		_data.ID = dr.GetGuid("ID")
		_data.SourceObjectTypeID = dr.GetGuid("SourceObjectTypeID")
		_data.Name = dr.GetString("Name")
		_data.Note = dr.GetString("Note")
		' Dates are kept as GetDateTimeUtc returns them, with no local conversion.
		_lastEditDate = dr.GetDateTimeUtc("LastEditDate")
		_creationDate = dr.GetDateTimeUtc("CreationDate")
		MarkOld(True)
	End Sub

	Protected Overrides Function GetIdValue() As Object
		Return Id
	End Function

	Public Overrides Function ToString() As String
		Return Name
	End Function

	''' <summary>
	''' An empty source type ID is rejected; the new type gets a fresh ID and, when child is True,
	''' is marked as a child.
	''' </summary>
	Friend Overloads Shared Function CreateNew(ByVal sourceTypeID As Guid, ByVal child As Boolean) As RelationshipType
		If sourceTypeID.Equals(Guid.Empty) Then Throw New ArgumentException("sourceTypeID")

		Dim result As New RelationshipType
		If child Then result.MarkAsChild()

		result._data.SourceObjectTypeID = sourceTypeID

		result._data.ID = Guid.NewGuid()
		Return result
	End Function

	Private ReadOnly Property IHasName_Name As String Implements WellaBex.IHasName.Name
		Get
			Return Name
		End Get
	End Property
End Class
