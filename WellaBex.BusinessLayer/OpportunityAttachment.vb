' Represents one file attachment of an opportunity as a CSLA business object, holding its id,
' owning opportunity, title, path and audit dates. It can be loaded from a reader row by the
' collection, fetched or deleted by id through DataPortal, or created through one of the
' NewOpportunityAttachment factories. Saving copies the fields into a TOpportunityAttachments
' table object through FillParameters. A text-only constructor builds the placeholder item that
' OpportunityAttachments.Loading shows.
Imports System
Imports WellaBex.CommonData
Imports WellaBex.DataLayer
Imports Csla
Imports Csla.Data
Imports Csla.Core
Imports Csla.Validation

<Serializable()> _
Public Class OpportunityAttachment
	Inherits CslaBusinessBase(Of OpportunityAttachment)
	Implements IAttachmentInfo
	Implements IDetailData
	Implements IHasAuditInfo

	#Region " Business Methods "

	''' <summary>
	''' A new Guid is assigned at construction, so even unsaved attachments have a non-empty id;
	''' fetch and insert overwrite it.
	''' </summary>
	Private _opportunityAttachmentId As Guid = Guid.NewGuid()
	Public ReadOnly Property OpportunityAttachmentId() As Guid
		Get
			Return _opportunityAttachmentId
		End Get
	End Property

	Public Overrides ReadOnly Property Id() As Guid
		Get
			Return OpportunityAttachmentId
		End Get
	End Property

	Private _opportunityId As Guid = Guid.Empty
	Public Property OpportunityId() As Guid
		Get
			Return _opportunityId
		End Get
		Set(value As Guid)
			If Not _opportunityId.Equals(value) Then
				_opportunityId = value
				PropertyHasChanged("OpportunityId")
			End If
		End Set
	End Property
	''' <summary>
	''' Returns the business object's unique identifier.
	''' </summary>
	''' <returns></returns>
	''' <remarks>This method should be overriden for all business object that use a non-integer object identifier</remarks>
	Protected Overrides Function GetIdValue() As Object
		' Gives the same value as Id and OpportunityAttachmentId, so CSLA identifies the object by
		' its attachment id.
		Return _opportunityAttachmentId
	End Function

	Public Property Title() As String Implements IAttachmentInfo.Title
		Get
			Return _title
		End Get
		Set(value As String)
			' Null becomes empty, so the comparison and the validation rules always see a string.
			If value Is Nothing Then
				value = String.Empty
			End If

			If _title <> value Then
				_title = value
				PropertyHasChanged("Title")
			End If
		End Set
	End Property
	Private _title As String = String.Empty
	Private _path As String = String.Empty
	''' <summary>
	''' New objects start with local time, matching the local-time conversion done for fetched rows
	''' in FetchObject.
	''' </summary>
	Private _creationDate As DateTime = DateTime.Now
	Private _lastEditDate As DateTime = DateTime.Now

	Public ReadOnly Property CreationDate() As DateTime Implements WellaBex.CommonData.IHasAuditInfo.CreationDate
		Get
			Return _creationDate
		End Get
	End Property
	Public ReadOnly Property LastEditDate() As DateTime Implements WellaBex.CommonData.IHasAuditInfo.LastEditDate
		Get
			Return _lastEditDate
		End Get
	End Property

	Public Property Path() As String Implements IAttachmentInfo.Path
		Get
			Return _path
		End Get
		Set(value As String)
			If value Is Nothing Then
				value = String.Empty
			End If

			If _path <> value Then
				_path = value
				PropertyHasChanged("Path")
			End If
		End Set
	End Property
	''' <summary>
	''' Make custom broken and shared rules here.
	''' </summary>
	Private Sub AddCustomRules()

	End Sub

	Private Sub AddSharedCustomRules()

	End Sub

	''' <summary>
	''' Override this method to add instance broken and shared rules
	''' </summary>
	''' <remarks>When creating a business object, always consider if you need to add custom business rules for your fields.</remarks>
	Protected Overrides Sub AddInstanceBusinessRules()
		AddCustomRules()
	End Sub

	''' <summary>
	''' Shared Business Rules for server and client add here all of your shared business rules
	''' </summary>
	Private Sub AddSharedCommonRules()
		' Title may be empty but is limited to 128 characters; Path must be non-empty and at most
		' 256 characters.
		ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Title", 128))
		ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "Path")
		ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Path", 256))

	End Sub
	''' <summary>
	''' Override this method to add broken rules here or shared rules that do not auto-generate
	''' </summary>
	''' <remarks>When creating a business object, always consider if you need to add custom business rules for your fields.</remarks>
	Protected Overrides Sub AddBusinessRules()
		AddSharedCommonRules()
		AddSharedCustomRules()
	End Sub

	#End Region

	#Region " Constructors "

	''' <summary>
	''' Objects built here stay root objects unless a later DataPortal_Create call marks them as
	''' children; DataPortal_Fetch does not.
	''' </summary>
	Private Sub New()
	End Sub
	Private Sub New(reader As SafeDataReader)
		MarkAsChild()
		FetchObject(reader)
	End Sub
	#End Region

	#Region " Data Access "

	Public Shared Function NewOpportunityAttachment() As OpportunityAttachment
		' The cast binds the call to the object-criteria overload, so the attachment starts as a
		' child with an empty OpportunityId.
		Return DataPortal.Create(Of OpportunityAttachment)(DirectCast(Nothing, Object))
	End Function
	Public Shared Function NewOpportunityAttachment(conactId As Guid) As OpportunityAttachment
		' An empty id is rejected before any DataPortal call is made.
		If conactId.Equals(Guid.Empty) Then
			Throw New ArgumentException("conactId")
		End If
		Dim crit As New RootCriteria(conactId)
		Return DataPortal.Create(Of OpportunityAttachment)(crit)
	End Function

	#Region " Data Access - Fetch "

	''' <summary>
	''' Used by the collection's Fetch; the reader constructor marks the item as a child and loads
	''' the current row.
	''' </summary>
	Friend Shared Function GetOpportunityAttachment(reader As SafeDataReader) As OpportunityAttachment
		Return New OpportunityAttachment(reader)
	End Function
	Public Shared Function GetOpportunityAttachment(opportunityAttachmentId As Guid) As OpportunityAttachment
		' If no row matches, DataPortal_Fetch reads nothing and the object keeps its constructor
		' defaults.
		Return DataPortal.Fetch(Of OpportunityAttachment)(New Criteria(opportunityAttachmentId))
	End Function

	#End Region

	#Region " Data Access - Delete "

	Public Shared Sub DeleteOpportunityAttachment(opportunityAttachmentId As Guid)
		DataPortal.Delete(New Criteria(opportunityAttachmentId))
	End Sub

	#End Region

	#Region " Data Access - Create "

	''' <summary>
	''' RunLocal keeps creation on the calling side, without a trip to the data portal server.
	''' </summary>
	<RunLocal()> _
	Protected Sub DataPortal_Create(criteria As Object)
		MarkAsChild()
	End Sub

	<RunLocal()> _
	Protected Sub DataPortal_Create(criteria As RootCriteria)
		_opportunityId = criteria.OpportunityId
		MarkAsChild()
	End Sub

	Private Sub DataPortal_Fetch(criteria As Criteria)

		Using dr As New SafeExclusiveDataReader(TOpportunityAttachments.SelectOne(criteria.OpportunityAttachmentId))
			' Only the first row is used, and a missing row leaves the object unchanged.
			If dr.Read() Then
				FetchObject(dr)
			End If
		End Using

	End Sub

	#End Region

	#End Region

	''' <summary>
	''' Builds the display-only placeholder; _isloading can be set here only because a ReadOnly
	''' field may be assigned in a constructor.
	''' </summary>
	Friend Sub New(text As String)
		_title = text
		_isloading = True
	End Sub


	#Region " IAttachmentInfo Members "

	Private ReadOnly _isloading As Boolean

	Public ReadOnly Property IsLoading() As Boolean Implements IDetailData.IsLoading
		Get
			Return _isloading
		End Get
	End Property

	Public ReadOnly Property IsAvailable() As Boolean Implements IAttachmentInfo.IsAvailable
		Get
			Return True
		End Get
	End Property

	#End Region

	Private Sub FetchObject(dr As SafeDataReader)

		_opportunityAttachmentId = dr.GetGuid("OpportunityAttachmentId")
		_opportunityId = dr.GetGuid("OpportunityId")
		_title = dr.GetString("Title")
		_path = dr.GetString("Path")
		' CreationDate and LastEditDate are converted to local time.
		_creationDate = dr.GetDateTimeUtc("CreationDate").ToLocalTime()
		_lastEditDate = dr.GetDateTimeUtc("LastEditDate").ToLocalTime()

		' Marks the object as existing and clean, so its next save goes to DataPortal_Update
		' rather than DataPortal_Insert.
		MarkOld(True)
	End Sub
	Protected Overrides Sub DataPortal_Insert()
		Dim opportunityAttachmentTable As New TOpportunityAttachments()
		FillParameters(opportunityAttachmentTable)
		opportunityAttachmentTable.Insert(Me)
		' The id is read back from the table object after insert, so the object carries whatever
		' id the insert left there.
		_opportunityAttachmentId = opportunityAttachmentTable.OpportunityAttachmentId
	End Sub

	Friend Sub SetParent(opportunity As Opportunity)
		' Assigns the field directly without PropertyHasChanged, so this alone does not mark the
		' object dirty.
		_opportunityId = opportunity.OpportunityID
	End Sub

	Protected Overrides Sub DataPortal_Update()
		Dim opportunityAttachmentTable As New TOpportunityAttachments()

		' A clean object sends no update.
		If IsDirty Then
			FillParameters(opportunityAttachmentTable)
			opportunityAttachmentTable.Update(Me)
		End If
	End Sub

	Protected Overrides Sub DataPortal_DeleteSelf()
		DataPortal_Delete(New Criteria(_opportunityAttachmentId))
	End Sub

	#Region " Data Access - Delete "

	Private Sub DataPortal_Delete(criteria As Criteria)

		TOpportunityAttachments.Delete(criteria.OpportunityAttachmentId, Settings.DelArgs(ObjectTypeID.Unknown))
	End Sub

	''' <summary>
	''' A saved attachment has its row deleted and is marked new, since it no longer has a stored
	''' row. The upload-queue entry is removed in either case, including for attachments that were
	''' never saved.
	''' </summary>
	Friend Sub DeleteSelf(opportunity As Opportunity)
		If Not Me.IsNew Then
			DataPortal_DeleteSelf()

			Me.MarkNew()
		End If

		AttachmentsHelper.DeleteFromUploadQueue(OpportunityAttachmentId)
	End Sub

	#End Region

	''' <summary>
	''' Copies only the four persisted fields; the audit dates are not passed to the table object.
	''' </summary>
	Private Sub FillParameters(opportunityAttachmentTable As TOpportunityAttachments)
		opportunityAttachmentTable.OpportunityAttachmentId = _opportunityAttachmentId
		opportunityAttachmentTable.OpportunityId = _opportunityId
		opportunityAttachmentTable.Title = _title
		opportunityAttachmentTable.Path = _path
	End Sub

	#Region " Criteria "

	#Region "Criteria"

	<Serializable()> _
	Protected Class Criteria
		Public OpportunityAttachmentId As Guid

		Public Sub New(opportunityAttachmentId As Guid)
			Me.OpportunityAttachmentId = opportunityAttachmentId
		End Sub
	End Class

	#End Region

	Protected Class RootCriteria
		Public OpportunityId As Guid

		Public Sub New(opportunityId As Guid)
			Me.OpportunityId = opportunityId
		End Sub
	End Class

	#End Region

End Class
