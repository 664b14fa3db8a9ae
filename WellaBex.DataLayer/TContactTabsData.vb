' Reads and writes rows of ContactTabsData, where each row holds up to three data values for one
' object on one tab. TabId links a row to a ContactTabs row, and ObjectId links it to the object
' that owns the values. Insert and Update write all fields, and Update falls back to Insert when
' the key is still empty. All three writes notify DataSyncHelper only on success. SelectForObject
' is the way to load every value an object has across its tabs.
Imports WellaBex.CommonData

Public NotInheritable Class TContactTabsData
    Implements IHasId

    Private _dataId As Guid
    Private _tabId As Guid
    Private _objectId As Guid
    Private _data1 As String
    Private _data2 As String
    Private _data3 As String

    Public Property TabDataId() As Guid
        Get
            Return _dataId
        End Get
        Set(ByVal value As Guid)
            _dataId = value
        End Set
    End Property

    Public Property TabId() As Guid
        Get
            Return _tabId
        End Get
        Set(ByVal value As Guid)
            _tabId = value
        End Set
    End Property

    Public Property ObjectId() As Guid
        Get
            Return _objectId
        End Get
        Set(ByVal value As Guid)
            _objectId = value
        End Set
    End Property

    Public Property Data1() As String
        Get
            Return _data1
        End Get
        Set(ByVal value As String)
            _data1 = value
        End Set
    End Property

    Public Property Data2() As String
        Get
            Return _data2
        End Get
        Set(ByVal value As String)
            _data2 = value
        End Set
    End Property

    Public Property Data3() As String
        Get
            Return _data3
        End Get
        Set(ByVal value As String)
            _data3 = value
        End Set
    End Property

#Region "Delete"

    ''' <summary>
    ''' Returns False before any SQL runs when CheckAllowDelete refuses. After the delete,
    ''' Commit and RegisterDelete run only if result is True.
    ''' </summary>
    Public Shared Function Delete(ByVal dataId As Guid, ByVal args As DeleteArgs) As Boolean
        Dim deleteCheck As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(dataId)
        If Not deleteCheck.Allowed Then
            Return False
        End If
        Dim result As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            command.AddParameter("@i_DataId", dataId)
            command.ExecuteNonQuery("DELETE FROM [ContactTabsData] WHERE [TabDataId]=@i_DataId", CommandType.Text, result)
        End Using
        If result Then deleteCheck.Commit(args)
        If result Then DataSyncHelper.RegisterDelete(GetType(TContactTabsData), dataId)
        Return result
    End Function

#End Region

#Region "Insert"

    ''' <summary>
    ''' The lambda passed with the INSERT calls Update on this object. Since Update falls back to
    ''' Insert only when _dataId is Guid.Empty, that path depends on the key value at the time the
    ''' helper calls it.
    ''' </summary>
    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim result As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            command.AddID("@i_DataId", _dataId)
            command.AddParameter("@i_TabId", _tabId)
            command.AddParameter("@i_ObjectId", _objectId)
            command.AddParNText("@i_Data1", _data1)
            command.AddParameter("@i_Data2", _data2)
            command.AddParameter("@i_Data3", _data3)
            ' A single timestamp fills both date columns, so they are equal on a new row.
            Dim utcNow As DateTime = Date.UtcNow
            command.AddParameter("@LastEdit", utcNow)
            command.AddParameter("@Creation", utcNow)
            command.ExecuteNonQuery(
                "INSERT INTO [ContactTabsData] " & _
                "([TabDataId],[TabId],[ObjectId],[Data1],[Data2],[Data3],[LastEditDate],[CreationDate]) " & _
                "VALUES (@i_DataId,@i_TabId,@i_ObjectId,@i_Data1,@i_Data2,@i_Data3,@LastEdit,@Creation)",
                Function() Update(parentItem), result)
        End Using
        ' Resetting the key on failure marks the object as not stored, so a later Update call
        ' attempts the insert again.
        If Not result Then
            _dataId = System.Guid.Empty
        Else
            DataSyncHelper.RegisterInsert(Me, parentItem)
        End If
        Return result
    End Function

#End Region

#Region "SelectOne"

    Public Shared Function SelectOne(ByVal OptionDataId As Guid) As ExclusiveDataReader
        Dim result As ExclusiveDataReader
        Dim executionSucceeded As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            command.AddParameter("@i_DataId", OptionDataId)
            ' executionSucceeded is not checked, so the reader is returned whether or not the call
            ' reported success.
            result = command.ExecuteReader("SELECT * FROM ContactTabsData WHERE [TabDataId]=@i_DataId", CommandType.Text, executionSucceeded)
        End Using
        Return result
    End Function

#End Region

#Region "SelectForObject"

    ''' <summary>
    ''' Returns every data row attached to one object, across all tabs, in no set order. An object
    ''' with no rows gives an empty reader.
    ''' </summary>
    Public Shared Function SelectForObject(ByVal objectId As Guid) As ExclusiveDataReader
        Dim result As ExclusiveDataReader
        Dim executionSucceeded As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            command.AddParameter("@i_ObjectId", objectId)
            result = command.ExecuteReader("SELECT * FROM ContactTabsData WHERE [ObjectId]=@i_ObjectId", CommandType.Text, executionSucceeded)
        End Using
        Return result
    End Function

#End Region

#Region "Update"

    Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean
        ' A Guid.Empty key means the row has not been stored, so Update turns into Insert. The
        ' result then comes from Insert, including its sync registration.
        If _dataId = Guid.Empty Then
            Return Insert(parentItem)
        End If

        Dim result As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            command.AddParameter("@i_DataId", _dataId)
            command.AddParameter("@i_TabId", _tabId)
            command.AddParameter("@i_ObjectId", _objectId)
            command.AddParNText("@i_Data1", _data1)
            command.AddParameter("@i_Data2", _data2)
            command.AddParameter("@i_Data3", _data3)
            command.AddTimestamp()
            ' TabId and ObjectId are rewritten as well, so an update can move a row to another tab
            ' or another object. CreationDate is left unchanged.
            command.ExecuteNonQuery(
                "UPDATE [ContactTabsData] SET " & _
                "[TabId] = @i_TabId," & _
                "[ObjectId] = @i_ObjectId," & _
                "[Data1] = @i_Data1," & _
                "[Data2] = @i_Data2," & _
                "[Data3] = @i_Data3," & _
                "[LastEditDate]=@LastEditDate " & _
                "WHERE [TabDataId] = @i_DataId", _
                CommandType.Text, result)
        End Using
        ' Only the update path registers here; a redirected call has already been registered
        ' inside Insert.
        If result Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return result
    End Function

#End Region

#Region "IHasId"

    ''' <summary>
    ''' This is private, so TabDataId is exposed as Id only through IHasId.
    ''' </summary>
    Private ReadOnly Property HasID_Id() As Guid Implements IHasId.Id
        Get
            Return TabDataId
        End Get
    End Property

#End Region

End Class
