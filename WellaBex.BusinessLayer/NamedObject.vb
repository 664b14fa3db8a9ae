Imports WellaBex.DataLayer
Imports WellaBex.CommonData
Imports Csla
Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' One entry of a lookup list (countries, lead sources, sale regions, ...), stored in the
''' NamedObjects table. ObjectTypeID tells which list it belongs to. XmlData holds any extra data
''' a screen keeps for the entry (see ReadData and SaveData).
''' </summary>
<Serializable()> _
Public Class NamedObject
	Inherits CslaBusinessBase(Of NamedObject)
	Implements IRefreshableObject, IHasName, IHasParentID, IOrderedEditableDetail

	''' <summary>
	''' Database option that holds the default country code.
	''' </summary>
	Private Shared ReadOnly PROP_DEFAULT_COUNTRY As New Guid("E25A6A96-B0B2-4831-88CC-B601F717BFF9")

#Region " Business Methods "

	Private _data As CNamedObject = New CNamedObject With {.Enabled = True}

	<ComponentModel.DataObjectField(True, True)> _
	Public Overrides ReadOnly Property Id() As Guid
		Get
			Return _data.Id
		End Get
	End Property

	Public Property Name() As String Implements IHasName.Name
		Get
			Return _data.Name
		End Get
		Set(ByVal value As String)
			If value Is Nothing Then value = String.Empty
			If _data.Name <> value Then
				_data.Name = value
				PropertyHasChanged("Name")
			End If
		End Set
	End Property

	Public Property Code() As String
		Get
			Return _data.Code
		End Get
		Set(ByVal value As String)
			If _data.Code <> value Then
				_data.Code = value
				PropertyHasChanged("Code")
			End If
		End Set
	End Property

	Public Property Description() As String Implements IOrderedEditableDetail.Description
		Get
			Return _data.Description
		End Get
		Set(ByVal value As String)
			If _data.Description <> value Then
				_data.Description = value
				PropertyHasChanged("Description")
			End If
		End Set
	End Property

	Public Property ObjectTypeID() As Guid
		Get
			Return _data.ObjectTypeId
		End Get
		Set(ByVal value As Guid)
			If _data.ObjectTypeId <> value Then
				_data.ObjectTypeId = value
				PropertyHasChanged("ObjectTypeID")
			End If
		End Set
	End Property

	Public Property Order() As Integer Implements IOrderedEditableDetail.Order
		Get
			Return _data.Order
		End Get
		Set(ByVal value As Integer)
			If _data.Order <> value Then
				_data.Order = CShort(value)
				PropertyHasChanged("Order")
			End If
		End Set
	End Property

	Public Property Enabled() As Boolean Implements IOrderedEditableDetail.Enabled
		Get
			Return _data.Enabled
		End Get
		Set(ByVal value As Boolean)
			If _data.Enabled <> value Then
				_data.Enabled = value
				PropertyHasChanged("Enabled")
			End If
		End Set
	End Property

	Public Property SourceID() As String
		Get
			Return _data.SourceId
		End Get
		Set(ByVal value As String)
			If _data.SourceId <> value Then
				_data.SourceId = value
				PropertyHasChanged("SourceID")
			End If
		End Set
	End Property

	Public Property ParentObjectID() As Guid
		Get
			Return _data.ParentObjectId.GetValueOrDefault()
		End Get
		Set(ByVal value As Guid)
			If ParentObjectID <> value Then
				_data.ParentObjectId = If(value = Guid.Empty, CType(Nothing, Guid?), value)
				PropertyHasChanged("ParentObjectID")
			End If
		End Set
	End Property

	''' <summary>
	''' The entry above this one in a hierarchical list; Guid.Empty at the top.
	''' </summary>
	Private ReadOnly Property ParentID() As Guid Implements IHasParentID.ParentID
		Get
			Return ParentObjectID
		End Get
	End Property

	Public Property XmlData() As String
		Get
			Return _data.XmlData
		End Get
		Set(ByVal value As String)
			If _data.XmlData <> value Then
				_data.XmlData = value
				PropertyHasChanged("XmlData")
			End If
		End Set
	End Property

	''' <summary>
	''' Fills data from XmlData. An entry without XmlData leaves data as it is.
	''' </summary>
	Public Sub ReadData(Of T)(ByRef data As T)
		If String.IsNullOrEmpty(XmlData) Then Return
		Dim xs As New XmlSerializer(GetType(T))
		Using reader As New StringReader(XmlData)
			data = CType(xs.Deserialize(reader), T)
		End Using
	End Sub

	''' <summary>
	''' Stores data as XmlData; SaveObject writes it.
	''' </summary>
	Public Sub SaveData(Of T)(ByVal data As T)
		Dim xs As New XmlSerializer(GetType(T))
		Using writer As New StringWriter
			xs.Serialize(writer, data)
			XmlData = writer.ToString()
		End Using
	End Sub

	''' <summary>
	''' The entry as a CommonData object: the entry's own data, so an editor that keeps it (the
	''' access profile editor) changes the entry its caller saves.
	''' </summary>
	Public Function ToCommonData() As CNamedObject
		Return _data
	End Function

	''' <summary>
	''' The country code new addresses get, kept as a database option. Blank when unset.
	''' </summary>
	Public Shared Property DefaultCountryCode() As String
		Get
			Return If(GlobalCache.Instance.GetOption(PROP_DEFAULT_COUNTRY).ValueString, String.Empty)
		End Get
		Set(ByVal value As String)
			Dim dbValue As New TOption
			dbValue.ID = PROP_DEFAULT_COUNTRY
			dbValue.ValueType = DAL.DatabaseFieldTypes.String
			dbValue.ValueString = value
			dbValue.Update()
			GlobalCache.Update(dbValue)
		End Set
	End Property

	''' <summary>
	''' An entry with no name and an empty id, for "none" rows of drop-down lists.
	''' </summary>
	Public Shared ReadOnly Property Empty() As NamedObject
		Get
			Dim result As New NamedObject()
			result._data.Name = String.Empty
			result.MarkOld()
			Return result
		End Get
	End Property

#End Region

#Region " Business Rules "

	Protected Overrides Function GetIdValue() As Object
		Return _data.Id
	End Function

	Protected Overrides Sub AddBusinessRules()
		ValidationRules.AddRule(AddressOf Csla.Validation.CommonRules.StringRequired, "Name")
	End Sub

#End Region

#Region " Constructors "

	Private Sub New()
	End Sub

	Private Sub New(ByVal reader As Csla.Data.SafeDataReader)
		' Loaded as a child of NamedObjects, so it is saved through that list.
		Me.MarkAsChild()
		FetchObject(reader)
	End Sub

	Public Shared Function NewNamedObject() As NamedObject
		Return NewNamedObject(Guid.NewGuid())
	End Function

	''' <summary>
	''' A new entry with the given id (Guid.Empty is kept).
	''' </summary>
	Public Shared Function NewNamedObject(ByVal id As Guid) As NamedObject
		Dim result As New NamedObject()
		result._data.Id = id
		result.MarkNew()
		Return result
	End Function

	Friend Shared Function GetNamedObject(ByVal reader As Csla.Data.SafeDataReader) As NamedObject
		Return New NamedObject(reader)
	End Function

	''' <summary>
	''' The stored entry with this id, or Nothing when there is none.
	''' </summary>
	Public Shared Function GetNamedObject(ByVal id As Guid) As NamedObject
		If id = Guid.Empty Then Return Nothing
		Using reader As New SafeExclusiveDataReader(TNamedObjects.SelectOne(id))
			If reader.Read Then
				Dim result As New NamedObject()
				result.FetchObject(reader)
				Return result
			End If
		End Using
		Return Nothing
	End Function

#End Region

#Region " Data Access "

	Private Sub FetchObject(ByVal dr As Csla.Data.SafeDataReader)
		_data = New CNamedObject With {
			.Id = dr.GetGuid("ID"),
			.Name = dr.GetString("Name"),
			.ObjectTypeId = dr.GetGuid("ObjectTypeID"),
			.Description = dr.GetString("Description"),
			.Order = CShort(If(dr.IsDBNull("Order"), 0, Convert.ToInt32(dr.GetValue("Order")))),
			.Enabled = dr.GetBoolean("Enabled"),
			.SourceId = dr.GetString("SourceID"),
			.XmlData = dr.GetString("XmlData"),
			.Code = dr.GetString("Code")}
		If Not dr.IsDBNull("OwnerUserID") Then _data.OwnerUserId = dr.GetGuid("OwnerUserID")
		If Not dr.IsDBNull("ParentObjectID") Then _data.ParentObjectId = dr.GetGuid("ParentObjectID")
		If Not dr.IsDBNull("DeletedOn") Then _data.DeletedOn = dr.GetDateTime("DeletedOn")
		MarkOld(True)
	End Sub

	Private Function ToTable() As TNamedObjects
		Return New TNamedObjects With {.CommonObject = _data.Clone()}
	End Function

	''' <summary>
	''' A new entry (NamedObjects.CreateNew) gets its key at once, as a new group does, so
	''' permissions can be stored against it before its first save.
	''' </summary>
	<RunLocal()> _
	Protected Overloads Sub DataPortal_Create(ByVal criteria As Object)
		If _data.Id = Guid.Empty Then _data.Id = Guid.NewGuid()
	End Sub

	Protected Overrides Sub DataPortal_Insert()
		If _data.Id = Guid.Empty Then _data.Id = Guid.NewGuid()
		ToTable().Insert(Nothing)
	End Sub

	''' <summary>
	''' Always written: editors that hold the entry's data (ToCommonData) change it without
	''' marking the entry dirty.
	''' </summary>
	Protected Overrides Sub DataPortal_Update()
		ToTable().Update(Nothing)
	End Sub

	Protected Overrides Sub DataPortal_DeleteSelf()
		If Not IsNew Then
			TNamedObjects.Delete(_data.Id, Settings.DelArgs(ObjectTypeID))
		End If
	End Sub

#End Region

#Region " Refresh "

	Public Function Refresh(ByVal sourceCopy As Object, ByVal options As RefreshObjectOptions) As Boolean Implements IRefreshableObject.Refresh
		Return Refresh(sourceCopy)
	End Function

	''' <summary>
	''' Takes the values of another copy of the same entry; False when sourceCopy is no NamedObject.
	''' </summary>
	Public Function Refresh(ByVal sourceCopy As Object) As Boolean Implements IRefreshableObject.Refresh
		Dim source = TryCast(sourceCopy, NamedObject)
		If source Is Nothing Then Return False
		_data = source._data.Clone()
		MarkOld(True)
		Return True
	End Function

	Private Function RefreshSubObject(ByVal sourceCopy As Object) As Boolean Implements IRefreshableObject.RefreshSubObject
		Return Refresh(sourceCopy)
	End Function

#End Region

	Public Overrides Function ToString() As String
		Return Name
	End Function

End Class
