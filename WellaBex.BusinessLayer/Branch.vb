' Branch is a CSLA-based editable business object for one branch of an account. It is loaded as a
' child row from a reader another object already holds (through the Friend GetBranch), or as a
' root through DataPortal.Fetch by branch id or by parent account id. Most string setters turn
' Nothing into empty text and raise change notification only when the value really differs, and
' the shared validation rules cap field lengths. Writes copy the fields into a TBranches table
' object through FillParameters. The Friend Insert, Update and DeleteSelf methods take the owning
' Account and stamp its id into _accountId before running the data-portal routines.
Imports System.Runtime.CompilerServices
Imports WellaBex.DataLayer
Imports Csla
Imports Csla.Data
Imports Csla.Validation
Imports WellaBex.CommonData
Imports WellaBex.DAL
Imports System.Data

<Serializable()> _
Public Class Branch
	Inherits CslaBusinessBase(Of Branch)
	Implements IAccountRefObject, WellaBex.IDetailData, IHasAuditInfo

	Private _branchId As Guid = Guid.Empty
	Private _name As String = String.Empty
	Private _address1 As String = String.Empty
	Private _address2 As String = String.Empty
	Private _city As String = String.Empty
	Private _state As String = String.Empty
	Private _zipcode As String = String.Empty
	Private _phone As String = String.Empty
	Private _primary As Boolean = False
	''' <summary>
	''' Friend so that the Branches collection can stamp its parent id straight into each item in
	''' PrepareItem, without going through a setter.
	''' </summary>
	Friend _accountId As Guid = Guid.Empty
	''' <summary>
	''' Unlike the other strings this starts as Nothing, and its setter does not normalize Nothing.
	''' </summary>
	Private _country As String
	Private _countryName As String
	Private _creationDate As Date
	Private _lastEditDate As Date
	Private _detailsStamp As Date
	''' <summary>
	''' Set to True only by the public name constructor, which builds a placeholder row.
	''' </summary>
	Private _isLoading As Boolean

#Region " Properties "

	Public Overrides ReadOnly Property Id As Guid
		Get
			Return _branchId
		End Get
	End Property

	<System.ComponentModel.DataObjectField(True, True)> _
	Public ReadOnly Property BranchId() As Guid
		Get
			Return _branchId
		End Get
	End Property

	Public Property Name() As String
		Get
			Return _name
		End Get
		Set(ByVal value As String)
			' Normalizing keeps _name from ever being Nothing through this setter, so a Nothing
			' assignment over empty text raises no change.
			If value Is Nothing Then value = String.Empty
			If _name <> value Then
				_name = value
				PropertyHasChanged("Name")
				' NameOrAccountName is derived from Name, so bound views must be told it changed
				' as well.
				PropertyHasChanged("NameOrAccountName")
			End If
		End Set
	End Property

	Public Property Address1() As String
		Get
			Return _address1
		End Get
		Set(ByVal value As String)
			If value Is Nothing Then value = String.Empty
			If _address1 <> value Then
				_address1 = value
				PropertyHasChanged("Address1")
			End If
		End Set
	End Property

	Public Property Address2() As String
		Get
			Return _address2
		End Get
		Set(ByVal value As String)
			If value Is Nothing Then value = String.Empty
			If _address2 <> value Then
				_address2 = value
				PropertyHasChanged("Address2")
			End If
		End Set
	End Property

	Public Property City() As String
		Get
			Return _city
		End Get
		Set(ByVal value As String)
			If value Is Nothing Then value = String.Empty
			If _city <> value Then
				_city = value
				PropertyHasChanged("City")
			End If
		End Set
	End Property

	Public Property State() As String
		Get
			Return _state
		End Get
		Set(ByVal value As String)
			If value Is Nothing Then value = String.Empty
			If _state <> value Then
				_state = value
				PropertyHasChanged("State")
			End If
		End Set
	End Property

	Public Property Zipcode() As String
		Get
			Return _zipcode
		End Get
		Set(ByVal value As String)
			If value Is Nothing Then value = String.Empty
			If _zipcode <> value Then
				_zipcode = value
				PropertyHasChanged("Zipcode")
			End If
		End Set
	End Property

	Public Property Phone() As String
		Get
			Return _phone
		End Get
		Set(ByVal value As String)
			If value Is Nothing Then value = String.Empty
			If _phone <> value Then
				_phone = value
				PropertyHasChanged("Phone")
			End If
		End Set
	End Property

	Public Property [Primary]() As Boolean
		Get
			Return _primary
		End Get
		Set(ByVal value As Boolean)
			If _primary <> value Then
				_primary = value
				PropertyHasChanged("Primary")
			End If
		End Set
	End Property

	Public Property Country() As String
		Get
			Return _country
		End Get
		Set(ByVal value As String)
			' VB string comparison treats Nothing as empty text, so assigning Nothing when the
			' field is "" raises no change.
			If _country <> value Then
				_country = value
				PropertyHasChanged("Country")
			End If
		End Set
	End Property

	Public Property CountryName() As String
		Get
			Return _countryName
		End Get
		Set(ByVal value As String)
			If _countryName <> value Then
				_countryName = value
				PropertyHasChanged("CountryName")
			End If
		End Set
	End Property

	Public ReadOnly Property AccountId() As Guid Implements IAccountRefObject.AccountId
		Get
			Return _accountId
		End Get
	End Property

	Public ReadOnly Property NameOrAccountName() As String
		Get
			' Fallback chain: a blank Name such as "  " goes to the cached account's name, and if
			' that is also blank or the account is not cached the result is "(default)".
			If Not String.IsNullOrWhiteSpace(Name) Then Return Name
			Dim act As AccountInfo = GlobalCache.Instance.GetAccountInfo(_accountId)
			If act IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(act.Name) Then Return act.Name
			Return "(default)"
		End Get
	End Property

#End Region

#Region " Business Methods "

	''' <summary>
	''' CSLA uses this value as the object's identity, so it must stay the branch id.
	''' </summary>
	Protected Overrides Function GetIdValue() As Object
		Return _branchId
	End Function

	Private Sub AddCustomRules()
	End Sub

	Private Sub AddSharedCustomRules()
	End Sub

	Protected Overrides Sub AddInstanceBusinessRules()
		'Put Rules Here that should only fire on the client (e.g. change an OtherText property). 
		' If you want the same rules to fire on both server and client, put the rules in AddBusinessRules()
		AddCustomRules()
	End Sub

	Private Sub AddSharedCommonRules()
		'Put Rules Here that should fire on both client and server
		ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "Name")
		ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Name", 64))
		ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Address1", 64))
		ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Address2", 64))
		ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("City", 64))
		ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("State", 64))
		' Zipcode is limited to 10 characters and Phone to 32. The other text fields allow 64.
		ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Zipcode", 10))
		ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Phone", 32))
	End Sub

	Protected Overrides Sub AddBusinessRules()
		AddSharedCommonRules()
		AddSharedCustomRules()
	End Sub


#End Region

#Region " Factory Methods "

	Private Sub New()
		MyBase.New()
		' Prevent direct creation
	End Sub

	''' <summary>
	''' Marked as a child before loading, so the owning collection saves this item rather than the
	''' data portal treating it as a root.
	''' </summary>
	Private Sub New(ByVal reader As SafeDataReader, ByVal fillRecords As FillRecordParameters)
		MarkAsChild()
		FetchObject(reader, fillRecords)
	End Sub

	Friend Shared Function GetBranch(ByVal reader As SafeDataReader, ByVal fillRecords As FillRecordParameters) As Branch
		Return New Branch(reader, fillRecords)
	End Function


	Public Shared Function GetBranch(ByVal branchId As Guid) As Branch
		Dim crit As New CriteriaWithID(branchId)
		Return DataPortal.Fetch(Of Branch)(crit)
	End Function

	Public Shared Sub DeleteBranch(ByVal branchId As Guid)
		Dim crit As New CriteriaWithID(branchId)
		DataPortal.Delete(crit)
	End Sub


	''' <summary>
	''' RunLocal keeps creation on the client. A supplied id is kept, for example to match an id
	''' chosen by the caller, and Guid.Empty produces a fresh id.
	''' </summary>
	<RunLocal()> Protected Sub DataPortal_Create(ByVal criteria As CriteriaWithID)
		If criteria.ObjectID <> Guid.Empty Then
			_branchId = criteria.ObjectID
		Else
			_branchId = Guid.NewGuid
		End If
		MarkAsChild()
	End Sub

	''' <summary>
	''' The branch always gets a new id. The account link is set only when a non-empty parent id is
	''' given, otherwise it stays Guid.Empty.
	''' </summary>
	<RunLocal()> Protected Sub DataPortal_Create(ByVal criteria As CriteriaWithParent)
		_branchId = Guid.NewGuid
		If criteria.ParentID <> Guid.Empty Then
			_accountId = criteria.ParentID
		End If

		MarkAsChild()
	End Sub

	Private Sub DataPortal_Fetch(ByVal criteria As CriteriaWithID)
		Dim fillRecords As FillRecordParameters = FillRecordParameters.Full
		Using dr As New SafeExclusiveDataReader(TBranches.SelectOne(criteria.ObjectID))
			dr.Read()
			' Full mode loads every column, and CheckRules then makes the broken-rule state
			' reflect the loaded data.
			FetchObject(dr, fillRecords)
			ValidationRules.CheckRules()
		End Using
	End Sub

	''' <summary>
	''' Loads the first branch row that SelectByAccount returns for the account. An account with no
	''' branch row raises DataException.
	''' </summary>
	Private Sub DataPortal_Fetch(ByVal criteria As CriteriaWithParent)
		Dim fillRecords As FillRecordParameters = FillRecordParameters.Full
		Using rdr As New SafeExclusiveDataReader(TBranches.SelectByAccount(criteria.ParentID))
			If rdr.Read() Then
				FetchObject(rdr, fillRecords)
				ValidationRules.CheckRules()
			Else
				Throw New DataException()
			End If
		End Using
	End Sub

	Public ReadOnly Property CreationDate As Date Implements IHasAuditInfo.CreationDate
		Get
			Return _creationDate
		End Get
	End Property

	Public ReadOnly Property LastEditDate As Date Implements IHasAuditInfo.LastEditDate
		Get
			Return _lastEditDate
		End Get
	End Property

	''' <summary>
	''' In BranchConstruct mode only the id is read, and every other field keeps its current value.
	''' Column names here must match the query, note "ZipCode" against the field _zipcode.
	''' </summary>
	Private Sub FetchObject(ByVal dr As SafeDataReader, ByVal fillRecords As FillRecordParameters)
		_branchId = dr.GetGuid("BranchId")
		If fillRecords.Mode <> GetRecordsMode.BranchConstruct Then
			_name = dr.GetString("Name")
			_address1 = dr.GetString("Address1")
			_address2 = dr.GetString("Address2")
			_city = dr.GetString("City")
			_state = dr.GetString("State")
			_zipcode = dr.GetString("ZipCode")
			_phone = dr.GetString("Phone")
			_primary = dr.GetBoolean("Primary")
			_accountId = dr.GetGuid("AccountId")
			_country = dr.GetString("Country")
			_countryName = dr.GetString("CountryName")
			_lastEditDate = dr.GetDateTimeUtc("LastEditDate")
			_creationDate = dr.GetDateTimeUtc("CreationDate")
		End If

		' Marks the object as existing and clean, so a later save updates instead of inserting.
		MarkOld(True)
	End Sub

	Protected Overrides Sub DataPortal_Insert()
		Dim branchTable As New TBranches
		FillParameters(branchTable)
		branchTable.Insert(Me)
		' The id is read back from the table object after the insert, so any key the table layer
		' sets is reflected in this object.
		_branchId = branchTable.BranchId
	End Sub

	''' <summary>
	''' The account id is stamped first, so the inserted row always points at the account passed in,
	''' whatever _accountId held before.
	''' </summary>
	Friend Sub Insert(ByVal account As Account)
		_accountId = account.AccountId
		SaveObject()
	End Sub

	Protected Overrides Sub DataPortal_Update()
		' Clean objects skip the database round trip.
		If Not IsDirty Then Return

		Dim branchTable As New TBranches
		FillParameters(branchTable)
		branchTable.Update(Me)
	End Sub

	Friend Sub Update(ByVal account As Account)
		_accountId = account.AccountId
		' Calls the portal routine directly instead of saving through the portal, then MarkOld
		' clears the dirty state afterwards.
		DataPortal_Update()
		MarkOld(True)
	End Sub

	Protected Overrides Sub DataPortal_DeleteSelf()
		DataPortal_Delete(New CriteriaWithID(_branchId))
	End Sub

	Private Sub DataPortal_Delete(ByVal criteria As CriteriaWithID)
		' Delete arguments come from Settings for the branch object type.
		TBranches.Delete(criteria.ObjectID, Settings.DelArgs(ObjectTypeID.BranchID))
	End Sub

	Friend Sub DeleteSelf(ByVal account As Account)
		' A new object was never written, so there is nothing to delete.
		If IsNew Then Return
		DataPortal_DeleteSelf()
		' After deletion the object counts as new again, so saving it once more would insert a
		' fresh row.
		MarkNew()
	End Sub

	''' <summary>
	''' Copies every persisted field except the audit dates. Any column added to FetchObject needs a
	''' matching line here to be saved.
	''' </summary>
	Private Sub FillParameters(ByVal branchTable As TBranches)
		branchTable.BranchId = _branchId
		branchTable.Name = _name
		branchTable.Address1 = _address1
		branchTable.Address2 = _address2
		branchTable.City = _city
		branchTable.State = _state
		branchTable.ZipCode = _zipcode
		branchTable.Phone = _phone
		branchTable.Primary = _primary
		branchTable.AccountId = _accountId
		branchTable.Country = _country
		branchTable.CountryName = _countryName
	End Sub

	Public Overrides Sub SetUpdated(ByVal scope As UpdateScope)
		' Raising a property change through CSLA marks the object dirty and re-runs the Address1
		' rules, so the next update is not skipped.
		_detailsStamp = scope.Stamp
		'It's no longer a lightweight object
		PropertyHasChanged("Address1")
	End Sub


#End Region

	''' <summary>
	''' Builds a display placeholder, such as the "Loading" row used by Branches. MarkOld keeps it
	''' from counting as new, and _name is set directly so no notification or rule check fires.
	''' </summary>
	Public Sub New(ByVal name As String)
		_isLoading = True
		MarkOld()
		_name = name
	End Sub


	Public ReadOnly Property IsLoading As Boolean Implements IDetailData.IsLoading
		Get
			Return _isLoading
		End Get
	End Property
End Class

#Region " CriteriaWithParent "

''' <summary>
''' Selects a branch by its owning account. The one-argument constructor leaves Standalone False.
''' </summary>
<Serializable()> _
Public Structure CriteriaWithParent
	Public ParentID As Guid
	Public Standalone As Boolean
	Public Sub New(ByVal id As Guid)
		Me.New(id, False)
	End Sub

	Public Sub New(ByVal id As Guid, ByVal lone As Boolean)
		ParentID = id
		Standalone = lone
	End Sub
End Structure

#End Region

#Region " CriteriaWithID "

''' <summary>
''' Selects a single branch by its own id, for fetch and delete.
''' </summary>
<Serializable()> _
Public Structure CriteriaWithID
	Public ObjectID As Guid

	Public Sub New(ByVal id As Guid)
		ObjectID = id
	End Sub

End Structure

#End Region
