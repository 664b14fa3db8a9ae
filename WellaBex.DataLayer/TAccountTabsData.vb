' Maps one row of AccountTabsData to an object and runs its insert, update, delete and select
' statements through CommandHelper. Each row pairs a TabId and an ObjectId with three data
' strings. Update falls back to Insert when the key is Guid.Empty, so a new object can be saved
' through Update alone. Successful writes are reported to DataSyncHelper, and deletes pass through
' DeleteHelper, whose Commit receives the caller's DeleteArgs. SelectForObject returns the data
' rows for one ObjectId across every tab.
Option Explicit On
Option Strict On
Imports System.Data
Imports System.Data.SqlClient
Imports WellaBex.CommonData

Public NotInheritable Class TAccountTabsData
	Implements IHasId

	Sub New()
	End Sub

#Region "Public properties"
	''' <summary>
	''' Stored as TabDataId. Guid.Empty here makes Update insert instead of update.
	''' </summary>
	Private _dataId As Guid
	Public Property TabDataId() As Guid
		Get
			Return _dataId
		End Get
		Set(ByVal value As Guid)
			_dataId = value
		End Set
	End Property

	Private _tabId As Guid
	Public Property TabId() As Guid
		Get
			Return _tabId
		End Get
		Set(ByVal value As Guid)
			_tabId = value
		End Set
	End Property

	Private _objectId As Guid
	Public Property ObjectId() As Guid
		Get
			Return _objectId
		End Get
		Set(ByVal value As Guid)
			_objectId = value
		End Set
	End Property

	Private _data1 As String
	Public Property Data1() As String
		Get
			Return _data1
		End Get
		Set(ByVal value As String)
			_data1 = value
		End Set
	End Property
	Private _data2 As String
	Public Property Data2() As String
		Get
			Return _data2
		End Get
		Set(ByVal value As String)
			_data2 = value
		End Set
	End Property
	Private _data3 As String
	Public Property Data3() As String
		Get
			Return _data3
		End Get
		Set(ByVal value As String)
			_data3 = value
		End Set
	End Property
#End Region

#Region "CRUD Functions"
	''' <summary>
	''' Commit and the sync delete run only when the check allows and the DELETE reports success;
	''' result is returned.
	''' </summary>
	Public Shared Function Delete(ByVal dataId As Guid, ByVal args As DeleteArgs) As Boolean
		Dim dh As DeleteHelper = DatabaseHelper.Instance.CheckAllowDeleteObj(dataId)
		If dh.Allowed Then
			Dim result As Boolean = False
			Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
				cmd.AddParameter("@i_DataId", dataId)
				cmd.ExecuteNonQuery("DELETE FROM [AccountTabsData] WHERE [TabDataId]=@i_DataId", CommandType.Text, result)
				' Commit runs inside the Using block, before the command is disposed, whereas
				' TAccountTabs.Delete commits after its block.
				If result Then dh.Commit(args)
			End Using
			If result Then DataSyncHelper.RegisterDelete(GetType(TAccountTabsData), dataId)
			Return result
		End If
		Return False
	End Function

	Public Function Insert(parentItem As IHasAuditInfo) As Boolean
		Dim result As Boolean = False
		Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
			' The key goes through AddID here, while Update passes it with plain AddParameter.
			cmd.AddID("@i_DataId", _dataId)
			cmd.AddParameter("@i_TabId", _tabId)
			cmd.AddParameter("@i_ObjectId", _objectId)
			' Data1 goes through AddParNText, as it also does in Update, unlike Data2 and Data3.
			cmd.AddParNText("@i_Data1", _data1)
			cmd.AddParameter("@i_Data2", _data2)
			cmd.AddParameter("@i_Data3", _data3)
			' One timestamp feeds both LastEditDate and CreationDate, so a new row starts with the
			' two equal.
			Dim t As DateTime = DateTime.UtcNow
			cmd.AddParameter("@LastEdit", t)
			cmd.AddParameter("@Creation", t)
			' A delegate calling Update with the same parentItem is handed to ExecuteNonQuery
			' along with the INSERT; CommandHelper decides when it runs.
			cmd.ExecuteNonQuery("INSERT INTO [AccountTabsData] ([TabDataId],[TabId],[ObjectId],[Data1],[Data2],[Data3],[LastEditDate],[CreationDate]) VALUES (@i_DataId,@i_TabId,@i_ObjectId,@i_Data1,@i_Data2,@i_Data3,@LastEdit,@Creation)", Function() Update(parentItem), result)
		End Using
		If Not result Then
			' Resetting to Guid.Empty means a later Update call takes the Insert branch again.
			_dataId = Nothing
		Else
			DataSyncHelper.RegisterInsert(Me, parentItem)
		End If
		Return result
	End Function

	''' <summary>
	''' Despite its name, OptionDataId is matched against TabDataId.
	''' </summary>
	Public Shared Function SelectOne(ByVal OptionDataId As Guid) As ExclusiveDataReader
		Dim result As Boolean = False
		Dim reader As ExclusiveDataReader
		Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
			cmd.AddParameter("@i_DataId", OptionDataId)
			reader = cmd.ExecuteReader("SELECT * FROM AccountTabsData WHERE [TabDataId]=@i_DataId", CommandType.Text, result)
		End Using
		Return reader
	End Function

	Public Shared Function SelectForObject(ByVal objectId As Guid) As ExclusiveDataReader
		Dim result As Boolean = False
		Dim reader As ExclusiveDataReader
		Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
			cmd.AddParameter("@i_ObjectId", objectId)
			' There is no ORDER BY, so rows come in whatever order the server returns.
			reader = cmd.ExecuteReader("SELECT * FROM AccountTabsData WHERE [ObjectId]=@i_ObjectId", CommandType.Text, result)
		End Using
		Return reader
	End Function

	Public Function Update(parentItem As IHasAuditInfo) As Boolean
		' For example, a fresh instance, or one whose Insert failed and was reset, has a
		' Guid.Empty key and is routed to Insert. Insert in turn hands Update to ExecuteNonQuery
		' as its delegate.
		If _dataId = Nothing Then
			Return Insert(parentItem)
		End If
		Dim result As Boolean = False
		Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
			cmd.AddParameter("@i_DataId", _dataId)
			cmd.AddParameter("@i_TabId", _tabId)
			cmd.AddParameter("@i_ObjectId", _objectId)
			cmd.AddParNText("@i_Data1", _data1)
			cmd.AddParameter("@i_Data2", _data2)
			cmd.AddParameter("@i_Data3", _data3)
			cmd.AddTimestamp()
			' TabId and ObjectId are rewritten along with the data, so Update can also move a row
			' to another tab or object. LastEditDate comes from AddTimestamp.
			cmd.ExecuteNonQuery("UPDATE [AccountTabsData] SET [TabId] = @i_TabId,[ObjectId] = @i_ObjectId,[Data1] = @i_Data1,[Data2] = @i_Data2,[Data3] = @i_Data3,[LastEditDate]=@LastEditDate WHERE [TabDataId] = @i_DataId", CommandType.Text, result)
		End Using
		If result Then DataSyncHelper.RegisterUpdate(Me, parentItem)
		Return result
	End Function
#End Region

	''' <summary>
	''' Being Private, Id can be reached only through an IHasId reference; it returns TabDataId.
	''' </summary>
	Private ReadOnly Property Id() As Guid Implements IHasId.Id
		Get
			Return TabDataId
		End Get
	End Property

End Class
