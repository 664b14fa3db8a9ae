' Maps one row of AccountTypes to an object and runs its insert, update, delete and select
' statements through CommandHelper. It also reads the AccountAccountTypes link table, which pairs
' accounts with types. Insert assigns Order itself from the highest stored value, while Update
' writes back whatever Order the object holds. Successful writes are registered with
' DataSyncHelper. The link-table reads return AccountId and AccountTypeId pairs for all accounts
' or for a given set of IDs, while SelectForAccount returns full type rows for one account.
Option Explicit On
Option Strict On
Imports WellaBex.CommonData
Imports System.Data
Imports System.Data.SqlClient
Public NotInheritable Class TAccountTypes
	Implements IHasId

	Public Sub New()
	End Sub

#Region " Public Properties "

	''' <summary>
	''' Primary key. Insert clears it to Guid.Empty when the INSERT fails, and the private IHasId.Id
	''' returns it.
	''' </summary>
	Private _accountTypeId As Guid
	Public Property AccountTypeId() As Guid
		Get
			Return _accountTypeId
		End Get
		Set(ByVal Value As Guid)
			_accountTypeId = Value
		End Set
	End Property

	Private _name As String
	Public Property Name() As String
		Get
			Return _name
		End Get
		Set(ByVal Value As String)
			_name = Value
		End Set
	End Property

	Private _description As String
	Public Property Description() As String
		Get
			Return _description
		End Get
		Set(ByVal Value As String)
			_description = Value
		End Set
	End Property

	''' <summary>
	''' Sort position. Insert overwrites it with the computed next order, so a value set before
	''' Insert is not stored.
	''' </summary>
	Private _order As Integer
	Public Property Order() As Integer
		Get
			Return _order
		End Get
		Set(ByVal Value As Integer)
			_order = Value
		End Set
	End Property

	Private _enabled As Boolean
	Public Property Enabled() As Boolean
		Get
			Return _enabled
		End Get
		Set(ByVal Value As Boolean)
			_enabled = Value
		End Set
	End Property

#End Region

#Region " CRUD Methods "

	''' <summary>
	''' Has no delete check or DeleteArgs, unlike the other Delete methods; the sync delete is
	''' registered only when result is True.
	''' </summary>
	Public Shared Function Delete(ByVal accountTypeId As Guid) As Boolean
		Dim result As Boolean = False
		Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
			cmd.AddParameter("@i_AccountTypeId", accountTypeId)
			' This statement deletes only the AccountTypes row; AccountAccountTypes rows naming
			' the type are left as they are.
			cmd.ExecuteNonQuery("DELETE FROM [AccountTypes] WHERE [AccountTypeId]=@i_AccountTypeId", CommandType.Text, result)
		End Using
		If result Then DataSyncHelper.RegisterDelete(GetType(TAccountTypes), accountTypeId)
		Return result
	End Function

	Public Function Insert(parentItem As IHasAuditInfo) As Boolean
		Dim result As Boolean = False
		Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
			' A new type always gets MAX(Order) + 1, e.g. existing orders 1, 2 and 5 give 6; an
			' empty table yields DBNull and the type gets 1. The Order property is not read here,
			' but is set to that value.
			Dim highestOrder As Integer = 1 'reserver first order for Unassigned
			' ExecuteScalar also fills result, but the INSERT below overwrites it, so the return
			' value reflects only the INSERT.
			Dim field As Object = cmd.ExecuteScalar("SELECT MAX([Order]) FROM [AccountTypes]", CommandType.Text, result)
			If field IsNot DBNull.Value Then
				highestOrder += CInt(field)
			End If
			cmd.AddID("@i_Id", _accountTypeId)
			cmd.AddParameter("@i_Name", _name)
			cmd.AddParameter("@i_Description", _description)
			' This is set before the INSERT runs, so _order keeps the new value even when the
			' INSERT fails and the key is cleared.
			_order = highestOrder
			cmd.AddParameter("@i_Order", highestOrder)
			cmd.AddParameter("@i_Enabled", _enabled)
			Dim t As DateTime = DateTime.UtcNow
			cmd.AddParameter("@LastEdit", t)
			cmd.AddParameter("@Creation", t)
			' A delegate calling Update with the same parentItem is handed to ExecuteNonQuery
			' along with the INSERT; CommandHelper decides when it runs.
			cmd.ExecuteNonQuery("INSERT INTO [AccountTypes] ([AccountTypeId],[Name],[Description],[Order],[Enabled],[LastEditDate],[CreationDate]) VALUES (@i_Id,@i_Name,@i_Description,@i_Order,@i_Enabled,@LastEdit,@Creation)", Function() Update(parentItem), result)
		End Using
		If Not result Then
			' Assigning Nothing to a Guid gives Guid.Empty, so a failed insert leaves the object
			' without a key.
			_accountTypeId = Nothing
		Else
			DataSyncHelper.RegisterInsert(Me, parentItem)
		End If
		Return result
	End Function

	Public Shared Function SelectAll() As ExclusiveDataReader
		Dim result As Boolean = False
		Dim reader As ExclusiveDataReader
		Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
			' Unlike SelectOne and SelectForAccount, this also returns CreationDate and
			' LastEditDate. Rows are ordered by Name, not by Order.
			reader = cmd.ExecuteReader("SELECT [AccountTypeId],[Name],[Description],[Order],[Enabled],CreationDate,LastEditDate FROM [AccountTypes] ORDER BY [Name]", CommandType.Text, result)
		End Using
		Return reader
	End Function

	Public Shared Function SelectAccountTypeIDWithAccountID() As ExclusiveDataReader
		Dim result As Boolean = False
		Dim reader As ExclusiveDataReader
		Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
			' Reads every account-to-type link row without a filter, with AccountId in the first
			' column.
			reader = cmd.ExecuteReader("SELECT [AccountId], [AccountTypeId] FROM [AccountAccountTypes]", CommandType.Text, result)
		End Using
		Return reader
	End Function

	Public Shared Function SelectForAccount(ByVal accountId As Guid) As ExclusiveDataReader
		Dim result As Boolean = False
		Dim reader As ExclusiveDataReader
		Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
			cmd.AddParameter("@i_AccountId", accountId)
			' The IN subquery picks types linked to the account through AccountAccountTypes, so a
			' type listed twice for the account still appears once. An account with no links gives
			' an empty reader.
			reader = cmd.ExecuteReader("SELECT [AccountTypeId],[Name],[Description],[Order], [Enabled] FROM [AccountTypes] WHERE [AccountTypeId] IN (SELECT AccountAccountTypes.AccountTypeId FROM AccountAccountTypes WHERE [AccountId] = @i_AccountId)", CommandType.Text, result)
		End Using
		Return reader
	End Function

	Public Shared Function SelectOne(ByVal accountTypeId As Guid) As ExclusiveDataReader
		Dim result As Boolean = False
		Dim reader As ExclusiveDataReader
		Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
			cmd.AddParameter("@i_AccountTypeId", accountTypeId)
			reader = cmd.ExecuteReader("SELECT [AccountTypeId],[Name],[Description],[Order],[Enabled] FROM [AccountTypes] WHERE [AccountTypeId]=@i_AccountTypeId", CommandType.Text, result)
		End Using
		Return reader
	End Function

	Public Function Update(parentItem As IHasAuditInfo) As Boolean
		Dim result As Boolean = False
		Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
			cmd.AddParameter("@i_AccountTypeId", _accountTypeId)
			cmd.AddParameter("@i_Name", _name)
			cmd.AddParameter("@i_Description", _description)
			' Writes the in-memory Order, which Insert sets to the stored value.
			cmd.AddParameter("@i_Order", _order)
			cmd.AddParameter("@i_Enabled", _enabled)
			' AddTimestamp is the only call here that can supply the @LastEditDate named in the
			' UPDATE. CreationDate is left as Insert wrote it.
			cmd.AddTimestamp()
			cmd.ExecuteNonQuery("UPDATE [AccountTypes] SET [Name]=@i_Name,[Description]=@i_Description,[Order]=@i_Order,[Enabled]=@i_Enabled,[LastEditDate]=@LastEditDate WHERE [AccountTypeId] = @i_AccountTypeId", CommandType.Text, result)
		End Using
		If result Then
			DataSyncHelper.RegisterUpdate(Me, parentItem)
		End If
		Return result
	End Function

#End Region

	''' <summary>Wraps default behaviour with version that will read all the account IDs to avoid running out of sql expressions</summary>
	Public Shared Function SelectAllWithAccounts(ByVal ids As HashSet(Of Guid)) As ExclusiveDataReader
		Try
			Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
				Dim sql As String = ""
				' sql is handed to AppendWhereIDs to receive a condition on [AccountId] for the
				' given ids. If it comes back empty, no WHERE is added and every link row is read.
				DatabaseHelper.AppendWhereIDs(sql, "[AccountId]", ids)
				If sql.Length > 0 Then sql = " WHERE " & sql
				' The column order here is AccountTypeId then AccountId, the reverse of
				' SelectAccountTypeIDWithAccountID, so readers must go by column name or by this
				' order.
				Return cmd.ExecuteReader("SELECT [AccountTypeId],[AccountId] FROM [AccountAccountTypes]" & sql)
			End Using
		Catch ex As AccessViolationException When Not ex Is Nothing
			' On an AccessViolationException, the query is retried by calling this function again
			' with Nothing in place of ids.
			Return SelectAllWithAccounts(Nothing)
		End Try
	End Function

	''' <summary>
	''' Being Private, Id can be reached only through an IHasId reference; it returns AccountTypeId.
	''' </summary>
	Private ReadOnly Property Id() As Guid Implements IHasId.Id
		Get
			Return AccountTypeId
		End Get
	End Property
End Class
