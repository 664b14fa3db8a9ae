' Maps one row of ActionPlans to an object and runs its insert, update, delete and select
' statements through CommandHelper. ContactId and ActionPlanTypeId are held as nullable Guids, so
' a value that was never set reaches AddParameter without a value, while the getters report
' Guid.Empty. OwnerId goes through AddParameterNotNull. Every select shares one query shape that
' left-joins ActionPlanTypes and Contacts to add a Contact name and an ActionPlanType name, and
' the list selects sort by StartDate with the newest first. Successful writes are registered with
' DataSyncHelper, and deletes are first passed through DeleteHelper.
Option Explicit On
Option Strict On
Imports WellaBex.CommonData
Imports System.Data
Imports System.Data.SqlClient
Public NotInheritable Class TActionPlans
	Implements IHasId

	Sub New()
	End Sub

#Region "Public Properties"

	Private _actionPlanId As Guid
	Public Property ActionPlanId() As Guid
		Get
			Return _actionPlanId
		End Get
		Set(ByVal value As Guid)
			_actionPlanId = value
		End Set
	End Property

	''' <summary>
	''' This nullable backing field has no value until the setter runs. Meanwhile the getter returns
	''' Guid.Empty, so through the property an unset contact looks the same as Guid.Empty.
	''' </summary>
	Private _contactId As Guid?
	Public Property ContactId() As Guid
		Get
			Return _contactId.GetValueOrDefault()
		End Get
		Set(ByVal value As Guid)
			' Any assignment, Guid.Empty included, gives the field a value; the property offers no
			' way back to the unset state.
			_contactId = value
		End Set
	End Property

	Private _startDate As Date
	Public Property StartDate() As Date
		Get
			Return _startDate
		End Get
		Set(ByVal value As Date)
			_startDate = value
		End Set
	End Property

	''' <summary>
	''' Works the same way as _contactId: it stays unset until assigned, and the getter shows
	''' Guid.Empty meanwhile.
	''' </summary>
	Private _actionPlanTypeId As Guid?
	Public Property ActionPlanTypeId() As Guid
		Get
			Return _actionPlanTypeId.GetValueOrDefault()
		End Get
		Set(ByVal value As Guid)
			_actionPlanTypeId = value
		End Set
	End Property

	Private _ownerId As Guid
	Public Property OwnerId() As Guid
		Get
			Return _ownerId
		End Get
		Set(ByVal value As Guid)
			_ownerId = value
		End Set
	End Property
#End Region

#Region "CRUD Methods"
	''' <summary>
	''' Uses CheckAllowDelete rather than CheckAllowDeleteObj. Only a refusal returns early;
	''' Commit and the sync delete follow only a successful DELETE.
	''' </summary>
	Public Shared Function Delete(ByVal actionPlanId As Guid, ByVal args As DeleteArgs) As Boolean
		Dim dh As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(actionPlanId)
		If Not dh.Allowed Then Return False
		Dim result As Boolean = False
		Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
			cmd.AddParameter("@i_ActionPlanId", actionPlanId)
			cmd.ExecuteNonQuery("DELETE FROM [ActionPlans] WHERE [ActionPlanId]=@i_ActionPlanId", CommandType.Text, result)
		End Using
		If result Then dh.Commit(args)
		If result Then DataSyncHelper.RegisterDelete(GetType(TActionPlans), actionPlanId)
		Return result
	End Function

	Public Function Insert(parentItem As IHasAuditInfo) As Boolean
		Dim result As Boolean = False
		Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
			' The key goes through AddID here, while Update passes it with plain AddParameter.
			cmd.AddID("@i_Id", _actionPlanId)
			cmd.AddParameter("@i_StartDate", _startDate)
			' The nullable fields are passed directly, not through the getters, which would turn
			' an unset value into Guid.Empty.
			cmd.AddParameter("@i_ActionPlanTypeId", _actionPlanTypeId)
			cmd.AddParameter("@i_ContactId", _contactId)
			' OwnerId is a plain Guid and goes through AddParameterNotNull, here and in Update
			' alike.
			cmd.AddParameterNotNull("@i_OwnerId", _ownerId)
			' One timestamp feeds both LastEditDate and CreationDate, so a new row starts with the
			' two equal.
			Dim t As DateTime = DateTime.UtcNow
			cmd.AddParameter("@LastEdit", t)
			cmd.AddParameter("@Creation", t)
			' A delegate calling Update with the same parentItem is handed to ExecuteNonQuery
			' along with the INSERT; CommandHelper decides when it runs.
			cmd.ExecuteNonQuery("INSERT INTO [ActionPlans] ([ActionPlanId],[StartDate],[ContactId],[ActionPlanTypeId],[OwnerId],[LastEditDate],[CreationDate]) VALUES (@i_Id,@i_StartDate,@i_ContactId,@i_ActionPlanTypeId,@i_OwnerId,@LastEdit,@Creation)", Function() Update(parentItem), result)
		End Using
		If Not result Then
			' Assigning Nothing to a Guid gives Guid.Empty, so a failed insert leaves the object
			' without a key.
			_actionPlanId = Nothing
		Else
			DataSyncHelper.RegisterInsert(Me, parentItem)
		End If
		Return result
	End Function

	Public Shared Function SelectOne(ByVal actionPlanId As Guid) As ExclusiveDataReader
		Dim result As Boolean = False
		Dim reader As ExclusiveDataReader
		Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
			cmd.AddParameter("@i_ActionPlanId", actionPlanId)
			' The LEFT OUTER JOINs keep plans that have no type or contact, and for those plans
			' ActionPlanType and Contact come back NULL. Contact is FirstName, a space and
			' LastName; under SQL Server's default setting, a NULL in either part makes the whole
			' name NULL.
			reader = cmd.ExecuteReader("SELECT ActionPlans.*, Contacts.FirstName + ' ' + Contacts.LastName AS Contact, ActionPlanTypes.Name AS ActionPlanType FROM ActionPlans LEFT OUTER JOIN ActionPlanTypes ON ActionPlans.ActionPlanTypeId = ActionPlanTypes.ActionPlanTypeId LEFT OUTER JOIN Contacts ON ActionPlans.ContactId = Contacts.ContactId WHERE (ActionPlans.ActionPlanId = @i_ActionPlanId)", CommandType.Text, result)
		End Using
		Return reader
	End Function

	Public Shared Function SelectAllByContact(ByVal contactId As Guid) As ExclusiveDataReader
		Dim result As Boolean = False
		Dim reader As ExclusiveDataReader
		Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
			cmd.AddParameter("@i_ContactId", contactId)
			' Uses the same query shape as SelectOne, filtered by ContactId and sorted with the
			' newest StartDate first.
			reader = cmd.ExecuteReader("SELECT ActionPlans.*, Contacts.FirstName + ' ' + Contacts.LastName AS Contact, ActionPlanTypes.Name AS ActionPlanType FROM ActionPlans LEFT OUTER JOIN ActionPlanTypes ON ActionPlans.ActionPlanTypeId = ActionPlanTypes.ActionPlanTypeId LEFT OUTER JOIN Contacts ON ActionPlans.ContactId = Contacts.ContactId WHERE (ActionPlans.ContactId = @i_ContactId) ORDER BY ActionPlans.StartDate DESC", CommandType.Text, result)
		End Using
		Return reader
	End Function

	Public Shared Function SelectAll() As ExclusiveDataReader
		Dim result As Boolean = False
		Dim reader As ExclusiveDataReader
		Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
			' Returns every plan without a filter, sorted with the newest StartDate first.
			reader = cmd.ExecuteReader("SELECT ActionPlans.*, Contacts.FirstName + ' ' + Contacts.LastName AS Contact, ActionPlanTypes.Name AS ActionPlanType FROM ActionPlans LEFT OUTER JOIN ActionPlanTypes ON ActionPlans.ActionPlanTypeId = ActionPlanTypes.ActionPlanTypeId LEFT OUTER JOIN Contacts ON ActionPlans.ContactId = Contacts.ContactId ORDER BY ActionPlans.StartDate DESC", CommandType.Text, result)
		End Using
		Return reader
	End Function

	''' <summary>
	''' This overload filters by OwnerId instead of contact and keeps the same columns and ordering.
	''' </summary>
	Public Shared Function SelectAll(ByVal ownerId As Guid) As ExclusiveDataReader
		Dim result As Boolean = False
		Dim reader As ExclusiveDataReader
		Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
			cmd.AddParameter("@i_OwnerId", ownerId)
			reader = cmd.ExecuteReader("SELECT ActionPlans.*, Contacts.FirstName + ' ' + Contacts.LastName AS Contact, ActionPlanTypes.Name AS ActionPlanType FROM ActionPlans LEFT OUTER JOIN ActionPlanTypes ON ActionPlans.ActionPlanTypeId = ActionPlanTypes.ActionPlanTypeId LEFT OUTER JOIN Contacts ON ActionPlans.ContactId = Contacts.ContactId WHERE (ActionPlans.OwnerId = @i_OwnerId) ORDER BY ActionPlans.StartDate DESC", CommandType.Text, result)
		End Using
		Return reader
	End Function

	Public Function Update(parentItem As IHasAuditInfo) As Boolean
		Dim result As Boolean = False
		Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
			cmd.AddParameter("@i_StartDate", _startDate)
			cmd.AddParameter("@i_ActionPlanId", _actionPlanId)
			cmd.AddParameter("@i_ActionPlanTypeId", _actionPlanTypeId)
			cmd.AddParameterNotNull("@i_OwnerId", _ownerId)
			cmd.AddParameter("@i_ContactId", _contactId)
			' AddTimestamp is the only call here that can supply the @LastEditDate named in the
			' UPDATE.
			cmd.AddTimestamp()
			' CreationDate is not in the SET list, so it keeps the value Insert wrote. The
			' nullable ContactId and ActionPlanTypeId are written back as held.
			cmd.ExecuteNonQuery("UPDATE [ActionPlans] SET [StartDate]=@i_StartDate,[ContactId] = @i_ContactId,[ActionPlanTypeId] = @i_ActionPlanTypeId,[OwnerId] = @i_OwnerId,[LastEditDate]=@LastEditDate WHERE [ActionPlanId] = @i_ActionPlanId", CommandType.Text, result)
		End Using
		If result Then DataSyncHelper.RegisterUpdate(Me, parentItem)
		Return result
	End Function

#End Region

	''' <summary>
	''' Being Private, Id can be reached only through an IHasId reference; it returns ActionPlanId.
	''' </summary>
	Private ReadOnly Property Id() As System.Guid Implements IHasId.Id
		Get
			Return ActionPlanId
		End Get
	End Property

End Class
