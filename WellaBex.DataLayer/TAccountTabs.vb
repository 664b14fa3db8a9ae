' Maps one row of the AccountTabs table to an object and runs its insert, update, delete and
' select statements through CommandHelper. Insert and Update read the instance fields, while
' Delete and the Select functions are shared and take a TabId. Each successful write is reported
' to DataSyncHelper. A delete is first cleared through DeleteHelper and then committed with the
' caller's DeleteArgs. The Select functions hand back an ExclusiveDataReader for the caller to
' read.
Option Explicit On
Option Strict On
Imports System.Data
Imports System.Data.SqlClient
Imports WellaBex.CommonData

Public NotInheritable Class TAccountTabs
	Implements IHasId

	Sub New()
	End Sub

#Region "Public Properties"
	''' <summary>
	''' Primary key. Insert clears it to Guid.Empty when the INSERT fails, and the private IHasId.Id
	''' returns it.
	''' </summary>
	Private _tabId As Guid
	Public Property TabId() As Guid
		Get
			Return _tabId
		End Get
		Set(ByVal value As Guid)
			_tabId = value
		End Set
	End Property

	Private _name As String
	Public Property Name() As String
		Get
			Return _name
		End Get
		Set(ByVal value As String)
			_name = value
		End Set
	End Property

	Private _column1 As String
	Public Property Column1() As String
		Get
			Return _column1
		End Get
		Set(ByVal value As String)
			_column1 = value
		End Set
	End Property
	Private _column2 As String
	Public Property Column2() As String
		Get
			Return _column2
		End Get
		Set(ByVal value As String)
			_column2 = value
		End Set
	End Property
	Private _column3 As String
	Public Property Column3() As String
		Get
			Return _column3
		End Get
		Set(ByVal value As String)
			_column3 = value
		End Set
	End Property
#End Region

#Region "CRUD Objects"
	Public Shared Function Delete(ByVal tabId As Guid, ByVal args As DeleteArgs) As Boolean
		' The DELETE runs only if DeleteHelper allows it. Commit and the sync delete follow only a
		' DELETE that reported success, so a refused or failed delete returns False with nothing
		' committed.
		Dim dh As DeleteHelper = DatabaseHelper.Instance.CheckAllowDeleteObj(tabId)
		If dh.Allowed Then
			Dim result As Boolean = False
			Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
				cmd.AddParameter("@i_TabId", tabId)
				' The success flag comes back through the result argument, not as a return value.
				cmd.ExecuteNonQuery("DELETE FROM [AccountTabs] WHERE [TabId]=@i_TabId", CommandType.Text, result)
			End Using
			If result Then
				dh.Commit(args)
				DataSyncHelper.RegisterDelete(GetType(TAccountTabs), tabId)
				Return True
			End If
		End If
		Return False
	End Function

	Public Function Insert(parentItem As IHasAuditInfo) As Boolean
		Dim result As Boolean = False
		Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
			' The key goes through AddID here, while Update passes it with plain AddParameter.
			cmd.AddID("@i_Id", _tabId)
			cmd.AddParameter("@i_Name", _name)
			' Column1 goes through AddParNText, unlike Name, Column2 and Column3, and Update does
			' the same, so keep the two methods in step when changing column types.
			cmd.AddParNText("@i_Column1", _column1)
			cmd.AddParameter("@i_Column2", _column2)
			cmd.AddParameter("@i_Column3", _column3)
			' One timestamp feeds both LastEditDate and CreationDate, so a new row starts with the
			' two equal.
			Dim t As DateTime = DateTime.UtcNow
			cmd.AddParameter("@LastEdit", t)
			cmd.AddParameter("@Creation", t)
			' A delegate calling Update with the same parentItem is handed to ExecuteNonQuery
			' along with the INSERT; CommandHelper decides when it runs.
			cmd.ExecuteNonQuery("INSERT INTO [AccountTabs] ([TabId],[Column1],[Column2],[Column3],[Name],[LastEditDate],[CreationDate]) VALUES (@i_Id,@i_Column1,@i_Column2,@i_Column3,@i_Name,@LastEdit,@Creation)", Function() Update(parentItem), result)
		End Using
		If Not result Then
			' Assigning Nothing to a Guid gives Guid.Empty, so a failed insert leaves the object
			' without a key.
			_tabId = Nothing
		Else
			DataSyncHelper.RegisterInsert(Me, parentItem)
		End If
		Return result
	End Function

	Public Shared Function SelectOne(ByVal tabId As Guid) As ExclusiveDataReader
		Dim result As Boolean = False
		Dim reader As ExclusiveDataReader
		Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
			cmd.AddParameter("@i_TabId", tabId)
			' ExecuteReader fills result, but only the reader is returned, so callers cannot see
			' that flag.
			reader = cmd.ExecuteReader("SELECT * FROM [AccountTabs] WHERE [TabId]=@i_TabId", CommandType.Text, result)
		End Using
		Return reader
	End Function

	Public Shared Function SelectAll() As ExclusiveDataReader
		Dim result As Boolean = False
		Dim reader As ExclusiveDataReader
		Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
			' Rows come back ordered by Name.
			reader = cmd.ExecuteReader("SELECT * FROM [AccountTabs] ORDER BY [Name]", CommandType.Text, result)
		End Using
		Return reader
	End Function

	Public Function Update(parentItem As IHasAuditInfo) As Boolean
		Dim result As Boolean = False
		Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
			cmd.AddParameter("@i_Id", _tabId)
			cmd.AddParameter("@i_Name", _name)
			cmd.AddParNText("@i_Column1", _column1)
			cmd.AddParameter("@i_Column2", _column2)
			cmd.AddParameter("@i_Column3", _column3)
			' AddTimestamp is the only call here that can supply the @LastEditDate named in the
			' UPDATE. CreationDate is not in the SET list, so it keeps the value Insert wrote.
			cmd.AddTimestamp()
			cmd.ExecuteNonQuery("UPDATE [AccountTabs] SET [Column1]=@i_Column1,[Column2]=@i_Column2,[Column3]=@i_Column3,[Name]=@i_Name,[LastEditDate]=@LastEditDate WHERE [TabId] = @i_Id", CommandType.Text, result)
		End Using
		If result Then DataSyncHelper.RegisterUpdate(Me, parentItem)
		Return result
	End Function
#End Region

	''' <summary>
	''' Being Private, Id can be reached only through an IHasId reference; it returns TabId.
	''' </summary>
	Private ReadOnly Property Id() As Guid Implements IHasId.Id
		Get
			Return TabId
		End Get
	End Property

End Class
