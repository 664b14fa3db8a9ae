' Maps several database tables to in-memory records: option fields and their per-opportunity
' values, tabs and their per-object data, and stored option values, plus a search-criteria
' structure. Each record class keeps its columns in private fields and writes them through
' parameterized SQL on a CommandHelper from DatabaseHelper.Instance. After a successful write, it
' registers the change with DataSyncHelper, passing the parent audit item along for inserts and
' updates. Deletes are shared functions that first ask DatabaseHelper for permission and commit
' the returned DeleteHelper only after the row is gone. Reads hand back an ExclusiveDataReader for
' the caller to consume, except in TOption, which reads its own rows into TOption instances.
Imports WellaBex.DAL
Imports WellaBex.CommonData

''' <summary>
''' One stored value of an option field for one opportunity. It is a row of OpportunityOptionData,
''' linked to OpportunityOptionFields by the field id and to an opportunity by OpportunityId. Update
''' doubles as save: a record with an empty key is inserted instead.
''' </summary>
Public NotInheritable Class TOpportunityOptionData
    Implements IHasId
    ''' <summary>
    ''' Row key. Guid.Empty marks an instance that is not yet stored; Update routes it to Insert,
    ''' and Insert puts this value back after a failed write.
    ''' </summary>
    Private _optionDataId As Guid
    Private _optionFieldId As Guid
    Private _opportunityId As Guid
    ''' <summary>
    ''' The value is kept and written as a plain string; this class does no conversion based on the
    ''' field's DataType.
    ''' </summary>
    Private _data As String

    Public Property OpportunityOptionDataId() As Guid
        Get
            Return _optionDataId
        End Get
        Set(ByVal value As Guid)
            _optionDataId = value
        End Set
    End Property

    Public Property OpportunityOptionFieldId() As Guid
        Get
            Return _optionFieldId
        End Get
        Set(ByVal value As Guid)
            _optionFieldId = value
        End Set
    End Property

    Public Property OpportunityId() As Guid
        Get
            Return _opportunityId
        End Get
        Set(ByVal value As Guid)
            _opportunityId = value
        End Set
    End Property

    Public Property Data() As String
        Get
            Return _data
        End Get
        Set(ByVal value As String)
            _data = value
        End Set
    End Property

    ''' <summary>
    ''' Removes one value row by key. It returns False both when CheckAllowDelete refuses and when
    ''' the DELETE reports failure, so the caller cannot tell the two cases apart from the result.
    ''' </summary>
    Public Shared Function Delete(ByVal OptionDataId As Guid, ByVal args As DeleteArgs) As Boolean
        Dim Result As Boolean

        ' Permission is checked before any SQL runs, so a refusal leaves the table untouched.
        Dim deleteHelper As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(OptionDataId)
        If Not deleteHelper.Allowed Then
            Return False
        End If

        Result = False
        Using Command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            Command.AddParameter("@i_OptionDataId", OptionDataId)
            Command.ExecuteNonQuery("DELETE FROM [OpportunityOptionData] WHERE [OpportunityOptionDataId]=@i_OptionDataId", CommandType.Text, Result)
        End Using

        ' Commit and sync registration run once the delete was allowed and Result reports success.
        If Result Then
            deleteHelper.Commit(args)

            DataSyncHelper.RegisterDelete(GetType(TOpportunityOptionData), OptionDataId)
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Writes this instance as a new row. LastEditDate and CreationDate both come from a single
    ''' UtcNow read, so a freshly inserted row has equal timestamps.
    ''' </summary>
    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim Result As Boolean

        Result = False
        Using Command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            ' The key is bound with AddID rather than AddParameter, the form every Insert in this
            ' file uses for a new row's key.
            Command.AddID("@i_Id", _optionDataId)
            Command.AddParameter("@i_OptionFieldId", _optionFieldId)
            Command.AddParameter("@i_OpportunityId", _opportunityId)
            Command.AddParameter("@i_Data", _data)

            Dim Now As DateTime = DateTime.UtcNow
            Command.AddParameter("@LastEdit", Now)
            Command.AddParameter("@Creation", Now)

            Command.ExecuteNonQuery("INSERT INTO [OpportunityOptionData] ([OpportunityOptionDataId],[OpportunityOptionFieldId],[OpportunityId],[Data],[LastEditDate],[CreationDate]) VALUES (@i_Id,@i_OptionFieldId,@i_OpportunityId,@i_Data,@LastEdit,@Creation)", Result)
        End Using

        ' Clearing the key after a failed insert makes the next Update call take the Insert path
        ' again, instead of updating a row that was never written.
        If Not Result Then
            _optionDataId = Guid.Empty
        Else
            DataSyncHelper.RegisterInsert(Me, parentItem)
        End If

        Return Result
    End Function

    ''' <summary>
    ''' Returns a reader over the field's columns joined with this one value row. Because of the
    ''' INNER JOIN, a value row whose field row is absent yields no rows at all.
    ''' </summary>
    Public Shared Function SelectOne(ByVal OptionDataId As Guid) As ExclusiveDataReader
        Dim Result As Boolean

        Result = False
        Using Command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Command.AddParameter("@i_OptionDataId", OptionDataId)
            Return Command.ExecuteReader("SELECT OpportunityOptionFields.*, OpportunityOptionData.OpportunityOptionDataId, OpportunityOptionData.OpportunityId, OpportunityOptionData.Data FROM OpportunityOptionFields INNER JOIN OpportunityOptionData ON OpportunityOptionFields.OpportunityOptionFieldId = OpportunityOptionData.OpportunityOptionFieldId WHERE (OpportunityOptionData.[OpportunityOptionDataId]=@i_OptionDataId)", CommandType.Text, Result)
        End Using
    End Function


    ''' <summary>
    ''' The opportunity filter sits in the ON clause rather than a WHERE, so every field row comes
    ''' back at least once, sorted by field name. The data columns are NULL where the opportunity
    ''' has no value. Example: three fields with a value stored for only one gives three rows, two
    ''' of them with NULL OpportunityOptionDataId.
    ''' </summary>
    Public Shared Function SelectForOpportunity(ByVal opportunityId As Guid) As ExclusiveDataReader
        Dim Result As Boolean

        Result = False
        Using Command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Command.AddParameter("@i_OpportunityId", opportunityId)
            Return Command.ExecuteReader("SELECT OpportunityOptionFields.*, OpportunityOptionData.OpportunityOptionDataId, OpportunityOptionData.OpportunityId, OpportunityOptionData.Data FROM OpportunityOptionFields LEFT OUTER JOIN OpportunityOptionData ON OpportunityOptionFields.OpportunityOptionFieldId = OpportunityOptionData.OpportunityOptionFieldId AND OpportunityOptionData.OpportunityId = @i_OpportunityId ORDER BY OpportunityOptionFields.[Name]", CommandType.Text, Result)
        End Using
    End Function

    ''' <summary>
    ''' Acts as save. An empty key routes to Insert; otherwise every column except CreationDate is
    ''' rewritten by key and LastEditDate is refreshed.
    ''' </summary>
    Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean
        If _optionDataId = Guid.Empty Then
            Return Insert(parentItem)
        End If

        Dim Result As Boolean
        Result = False
        Using Command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            Command.AddParameter("@i_OptionDataId", _optionDataId)
            Command.AddParameter("@i_OptionFieldId", _optionFieldId)
            Command.AddParameter("@i_OpportunityId", _opportunityId)
            Command.AddParameter("@i_Data", _data)
            ' The UPDATE refers to @LastEditDate, and AddTimestamp is the only call here that can
            ' supply it, so it must stay before ExecuteNonQuery.
            Command.AddTimestamp()
            Command.ExecuteNonQuery("UPDATE [OpportunityOptionData] SET [OpportunityOptionFieldId] = @i_OptionFieldId,[Data] = @i_Data,[OpportunityId] = @i_OpportunityId,[LastEditDate]=@LastEditDate WHERE [OpportunityOptionDataId] = @i_OptionDataId", CommandType.Text, Result)
        End Using

        ' RegisterUpdate runs only when Result reports success; a failed update registers nothing
        ' and leaves the key unchanged.
        If Result Then DataSyncHelper.RegisterUpdate(Me, parentItem)

        Return Result
    End Function

    ''' <summary>
    ''' Private explicit IHasId implementation, reached only through the interface; it returns the
    ''' same key as OpportunityOptionDataId.
    ''' </summary>
    Private ReadOnly Property IHasId_Id() As Guid Implements IHasId.Id
        Get
            Return OpportunityOptionDataId
        End Get
    End Property
End Class

''' <summary>
''' Definition of one option field, stored in OpportunityOptionFields: its name, type and format
''' text, drop-down list text, description, display order and enabled flag.
''' </summary>
Public NotInheritable Class TOpportunityOptionFields
    Implements IHasId
    Private _optionFieldId As Guid
    Private _dataType As String
    Private _dataFormat As String
    Private _dropDownValues As String
    Private _name As String
    Private _description As String
    ''' <summary>
    ''' Update writes _order to the table, but Insert ignores it and computes the stored order
    ''' itself.
    ''' </summary>
    Private _order As Integer
    Private _enabled As Boolean

    Public Property OpportunityOptionFieldId() As Guid
        Get
            Return _optionFieldId
        End Get
        Set(ByVal value As Guid)
            _optionFieldId = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property

    Public Property DataType() As String
        Get
            Return _dataType
        End Get
        Set(ByVal value As String)
            _dataType = value
        End Set
    End Property

    Public Property DataFormat() As String
        Get
            Return _dataFormat
        End Get
        Set(ByVal value As String)
            _dataFormat = value
        End Set
    End Property

    Public Property DropDownValues() As String
        Get
            Return _dropDownValues
        End Get
        Set(ByVal value As String)
            _dropDownValues = value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return _description
        End Get
        Set(ByVal value As String)
            _description = value
        End Set
    End Property

    Public Property Order() As Integer
        Get
            Return _order
        End Get
        Set(ByVal value As Integer)
            _order = value
        End Set
    End Property

    Public Property Enabled() As Boolean
        Get
            Return _enabled
        End Get
        Set(ByVal value As Boolean)
            _enabled = value
        End Set
    End Property

    ''' <summary>
    ''' Deletes the field definition only; OpportunityOptionData rows pointing at this field id are
    ''' not removed by this function.
    ''' </summary>
    Public Shared Function Delete(ByVal optionFieldId As Guid, ByVal args As DeleteArgs) As Boolean
        Dim Result As Boolean

        Dim deleteHelper As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(optionFieldId)
        If Not deleteHelper.Allowed Then
            Return False
        End If

        Result = False
        Using Command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            Command.AddParameter("@i_OptionFieldId", optionFieldId)
            Command.ExecuteNonQuery("DELETE FROM [OpportunityOptionFields] WHERE [OpportunityOptionFieldId]=@i_OptionFieldId", CommandType.Text, Result)
        End Using

        ' Commit and sync registration run once the delete was allowed and Result reports success.
        If Result Then
            deleteHelper.Commit(args)

            DataSyncHelper.RegisterDelete(GetType(TOpportunityOptionFields), optionFieldId)
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Inserts the field with Order set to one past the highest Order currently in the table.
    ''' </summary>
    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim Result As Boolean

        Result = False
        Using Command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            Dim order As Integer = 1
            ' The scalar query runs before any parameter is added and needs none. Its success flag
            ' in Result is overwritten by the later INSERT, so only the INSERT decides the return
            ' value.
            Dim dbres As Object = Command.ExecuteScalar("Select Max([Order]) FROM [OpportunityOptionFields]", CommandType.Text, Result)
            ' MAX over an empty table returns NULL, which arrives as DBNull and leaves order at 1;
            ' with a current maximum of 4, the new field gets 5. The computed value is not copied
            ' back into _order.
            If dbres IsNot DBNull.Value Then
                order += CInt(dbres)
            End If

            Command.AddID("@i_Id", _optionFieldId)
            Command.AddParameter("@i_Name", _name)
            Command.AddParameter("@i_DataType", _dataType)
            Command.AddParameter("@i_DataFormat", _dataFormat)
            Command.AddParameter("@i_DropDownValues", _dropDownValues)
            Command.AddParameter("@i_Description", _description)
            Command.AddParameter("@i_Order", order)
            Command.AddParameter("@i_Enabled", _enabled)

            Dim Now As DateTime = DateTime.UtcNow
            Command.AddParameter("@LastEdit", Now)
            Command.AddParameter("@Creation", Now)

            Command.ExecuteNonQuery("INSERT INTO [OpportunityOptionFields] ([OpportunityOptionFieldId],[DataType],[DataFormat],[DropDownValues],[Name],[Description],[Order],[Enabled],[LastEditDate],[CreationDate]) VALUES (@i_Id,@i_DataType,@i_DataFormat,@i_DropDownValues,@i_Name,@i_Description,@i_Order,@i_Enabled,@LastEdit,@Creation)", Result)
        End Using

        ' A failed insert clears the key here too, though Update in this class does not check for
        ' an empty key.
        If Not Result Then
            _optionFieldId = Guid.Empty
        Else
            DataSyncHelper.RegisterInsert(Me, parentItem)
        End If

        Return Result
    End Function

    ''' <summary>
    ''' Reader over every column of the one field row with this key; it yields zero rows when none
    ''' matches.
    ''' </summary>
    Public Shared Function SelectOne(ByVal optionFieldId As Guid) As ExclusiveDataReader
        Dim Result As Boolean

        Result = False
        Using Command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Command.AddParameter("@i_OptionFieldId", optionFieldId)
            Return Command.ExecuteReader("SELECT * FROM [OpportunityOptionFields] WHERE [OpportunityOptionFieldId]=@i_OptionFieldId", CommandType.Text, Result)
        End Using
    End Function


    ''' <summary>
    ''' Reader over all field definitions, enabled or not, ordered by Name rather than by Order.
    ''' </summary>
    Public Shared Function SelectAll() As ExclusiveDataReader
        Dim Result As Boolean

        Result = False
        Using Command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Return Command.ExecuteReader("SELECT * FROM [OpportunityOptionFields] ORDER BY [Name]", CommandType.Text, Result)
        End Using
    End Function
    ''' <summary>
    ''' Rewrites every editable column by key, including Order from _order, so reordering fields
    ''' means setting Order and calling Update. Unlike the value classes, an empty key is not
    ''' redirected to Insert; the UPDATE is run with Guid.Empty like any other key.
    ''' </summary>
    Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim Result As Boolean

        Result = False
        Using Command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            Command.AddParameter("@i_Id", _optionFieldId)
            Command.AddParameter("@i_Name", _name)
            Command.AddParameter("@i_DataType", _dataType)
            Command.AddParameter("@i_DataFormat", _dataFormat)
            Command.AddParameter("@i_DropDownValues", _dropDownValues)
            Command.AddParameter("@i_Description", _description)
            Command.AddParameter("@i_Order", _order)
            Command.AddParameter("@i_Enabled", _enabled)
            ' Supplies the @LastEditDate that the UPDATE statement refers to.
            Command.AddTimestamp()

            Command.ExecuteNonQuery("UPDATE [OpportunityOptionFields] SET [DataType]=@i_DataType,[DataFormat]=@i_DataFormat,[DropDownValues]=@i_DropDownValues,[Name]=@i_Name,[Description]=@i_Description,[Order]=@i_Order,[Enabled]=@i_Enabled,[LastEditDate]=@LastEditDate WHERE [OpportunityOptionFieldId] = @i_Id", CommandType.Text, Result)
        End Using

        If Result Then DataSyncHelper.RegisterUpdate(Me, parentItem)

        Return Result
    End Function

    Private ReadOnly Property IHasId_Id() As Guid Implements IHasId.Id
        Get
            Return OpportunityOptionFieldId
        End Get
    End Property
End Class

''' <summary>
''' A tab definition stored in OpportunityTabs: a name plus three column strings.
''' </summary>
Public NotInheritable Class TOpportunityTabs
    Implements IHasId
    Private _tabId As Guid
    Private _column1 As String
    Private _column2 As String
    Private _column3 As String
    Private _name As String

    Public Property TabId() As Guid
        Get
            Return _tabId
        End Get
        Set(ByVal value As Guid)
            _tabId = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property

    Public Property Column1() As String
        Get
            Return _column1
        End Get
        Set(ByVal value As String)
            _column1 = value
        End Set
    End Property

    Public Property Column2() As String
        Get
            Return _column2
        End Get
        Set(ByVal value As String)
            _column2 = value
        End Set
    End Property

    Public Property Column3() As String
        Get
            Return _column3
        End Get
        Set(ByVal value As String)
            _column3 = value
        End Set
    End Property

    ''' <summary>
    ''' Same permission-then-delete sequence as the other Delete functions. Only the OpportunityTabs
    ''' row is removed; OpportunityTabsData rows carrying this TabId are not touched here.
    ''' </summary>
    Public Shared Function Delete(ByVal tabId As Guid, ByVal args As DeleteArgs) As Boolean
        Dim Result As Boolean

        Dim deleteHelper As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(tabId)
        If Not deleteHelper.Allowed Then
            Return False
        End If

        Result = False
        Using Command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            Command.AddParameter("@i_TabId", tabId)
            Command.ExecuteNonQuery("DELETE FROM [OpportunityTabs] WHERE [TabId]=@i_TabId", CommandType.Text, Result)
        End Using

        ' Commit and sync registration run once the delete was allowed and Result reports success.
        If Result Then
            deleteHelper.Commit(args)

            DataSyncHelper.RegisterDelete(GetType(TOpportunityTabs), tabId)
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Inserts the tab with equal LastEditDate and CreationDate, and clears TabId if the insert
    ''' fails.
    ''' </summary>
    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim Result As Boolean

        Result = False
        Using Command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            Command.AddID("@i_Id", _tabId)
            Command.AddParameter("@i_Name", _name)
            ' Column1 is bound with AddParNText, while Column2 and Column3 use AddParameter.
            ' Update binds them the same way, and the two methods must stay matching.
            Command.AddParNText("@i_Column1", _column1)
            Command.AddParameter("@i_Column2", _column2)
            Command.AddParameter("@i_Column3", _column3)

            Dim Now As DateTime = DateTime.UtcNow
            Command.AddParameter("@LastEdit", Now)
            Command.AddParameter("@Creation", Now)

            Command.ExecuteNonQuery("INSERT INTO [OpportunityTabs] ([TabId],[Column1],[Column2],[Column3],[Name],[LastEditDate],[CreationDate]) VALUES (@i_Id,@i_Column1,@i_Column2,@i_Column3,@i_Name,@LastEdit,@Creation)", Result)
        End Using

        If Not Result Then
            _tabId = Guid.Empty
        Else
            DataSyncHelper.RegisterInsert(Me, parentItem)
        End If

        Return Result
    End Function

    Public Shared Function SelectOne(ByVal tabId As Guid) As ExclusiveDataReader
        Dim Result As Boolean

        Result = False
        Using Command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Command.AddParameter("@i_TabId", tabId)
            Return Command.ExecuteReader("SELECT * FROM [OpportunityTabs] WHERE [TabId]=@i_TabId", CommandType.Text, Result)
        End Using
    End Function


    ''' <summary>
    ''' Reader over every tab, ordered by Name.
    ''' </summary>
    Public Shared Function SelectAll() As ExclusiveDataReader
        Dim Result As Boolean

        Result = False
        Using Command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Return Command.ExecuteReader("SELECT * FROM [OpportunityTabs] ORDER BY [Name]", CommandType.Text, Result)
        End Using
    End Function
    ''' <summary>
    ''' Rewrites the name and columns by TabId and refreshes LastEditDate. An empty TabId is not
    ''' redirected to Insert here, unlike in TOpportunityTabsData.Update.
    ''' </summary>
    Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim Result As Boolean

        Result = False
        Using Command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            Command.AddParameter("@i_Id", _tabId)
            Command.AddParameter("@i_Name", _name)
            Command.AddParNText("@i_Column1", _column1)
            Command.AddParameter("@i_Column2", _column2)
            Command.AddParameter("@i_Column3", _column3)
            Command.AddTimestamp()

            Command.ExecuteNonQuery("UPDATE [OpportunityTabs] SET [Column1]=@i_Column1,[Column2]=@i_Column2,[Column3]=@i_Column3,[Name]=@i_Name,[LastEditDate]=@LastEditDate WHERE [TabId] = @i_Id", CommandType.Text, Result)
        End Using

        If Result Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return Result
    End Function

    Private ReadOnly Property IHasId_Id() As Guid Implements IHasId.Id
        Get
            Return TabId
        End Get
    End Property
End Class

''' <summary>
''' Per-object content for one tab: Data1 to Data3 stored against a TabId and an ObjectId in
''' OpportunityTabsData. It is saved through Update, which inserts when the key is empty.
''' </summary>
Public NotInheritable Class TOpportunityTabsData
    Implements IHasId
    ''' <summary>
    ''' Row key; Guid.Empty marks an unsaved instance and sends Update to Insert.
    ''' </summary>
    Private _dataId As Guid
    Private _tabId As Guid
    ''' <summary>
    ''' The column SelectForObject filters on; no object type is stored alongside it.
    ''' </summary>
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

    Public Shared Function Delete(ByVal dataId As Guid, ByVal args As DeleteArgs) As Boolean
        Dim Result As Boolean

        Dim deleteHelper As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(dataId)
        If Not deleteHelper.Allowed Then
            Return False
        End If

        Result = False
        Using Command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            Command.AddParameter("@i_DataId", dataId)
            Command.ExecuteNonQuery("DELETE FROM [OpportunityTabsData] WHERE [TabDataId]=@i_DataId", CommandType.Text, Result)
        End Using

        ' Commit and sync registration run once the delete was allowed and Result reports success.
        If Result Then
            deleteHelper.Commit(args)

            DataSyncHelper.RegisterDelete(GetType(TOpportunityTabsData), dataId)
        End If
        Return Result
    End Function

    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim Result As Boolean

        Result = False
        Using Command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            Command.AddID("@i_DataId", _dataId)
            Command.AddParameter("@i_TabId", _tabId)
            Command.AddParameter("@i_ObjectId", _objectId)
            ' Data1 is bound with AddParNText, as Column1 is in TOpportunityTabs; Update binds
            ' Data1 the same way.
            Command.AddParNText("@i_Data1", _data1)
            Command.AddParameter("@i_Data2", _data2)
            Command.AddParameter("@i_Data3", _data3)

            Dim Now As DateTime = DateTime.UtcNow
            Command.AddParameter("@LastEdit", Now)
            Command.AddParameter("@Creation", Now)

            Command.ExecuteNonQuery("INSERT INTO [OpportunityTabsData] ([TabDataId],[TabId],[ObjectId],[Data1],[Data2],[Data3],[LastEditDate],[CreationDate]) VALUES (@i_DataId,@i_TabId,@i_ObjectId,@i_Data1,@i_Data2,@i_Data3,@LastEdit,@Creation)", Result)
        End Using

        ' Clearing the key after a failed insert makes the next Update try Insert again.
        If Not Result Then
            _dataId = Guid.Empty
        Else
            DataSyncHelper.RegisterInsert(Me, parentItem)
        End If

        Return Result
    End Function

    ''' <summary>
    ''' Reader over the one row whose TabDataId equals the argument, or no rows when none matches.
    ''' </summary>
    Public Shared Function SelectOne(ByVal OptionDataId As Guid) As ExclusiveDataReader
        Dim Result As Boolean

        Result = False
        Using Command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Command.AddParameter("@i_DataId", OptionDataId)
            Return Command.ExecuteReader("SELECT * FROM OpportunityTabsData WHERE [TabDataId]=@i_DataId", CommandType.Text, Result)
        End Using
    End Function

    ''' <summary>
    ''' Reader over all tab data rows for one object across every tab. The rows come back in no set
    ''' order, since the query has no ORDER BY.
    ''' </summary>
    Public Shared Function SelectForObject(ByVal objectId As Guid) As ExclusiveDataReader
        Dim Result As Boolean

        Result = False
        Using Command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Command.AddParameter("@i_ObjectId", objectId)
            Return Command.ExecuteReader("SELECT * FROM OpportunityTabsData WHERE [ObjectId]=@i_ObjectId", CommandType.Text, Result)
        End Using
    End Function

    ''' <summary>
    ''' Save semantics: an empty key inserts. Otherwise every column but CreationDate is rewritten,
    ''' including TabId and ObjectId, so changing those before calling moves the row to another tab
    ''' or object.
    ''' </summary>
    Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean
        If _dataId = Guid.Empty Then
            Return Insert(parentItem)
        End If

        Dim Result As Boolean
        Result = False
        Using Command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            Command.AddParameter("@i_DataId", _dataId)
            Command.AddParameter("@i_TabId", _tabId)
            Command.AddParameter("@i_ObjectId", _objectId)
            Command.AddParNText("@i_Data1", _data1)
            Command.AddParameter("@i_Data2", _data2)
            Command.AddParameter("@i_Data3", _data3)
            Command.AddTimestamp()

            Command.ExecuteNonQuery("UPDATE [OpportunityTabsData] SET [TabId] = @i_TabId,[ObjectId] = @i_ObjectId,[Data1] = @i_Data1,[Data2] = @i_Data2,[Data3] = @i_Data3,[LastEditDate]=@LastEditDate WHERE [TabDataId] = @i_DataId", CommandType.Text, Result)
        End Using

        If Result Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return Result
    End Function

    Private ReadOnly Property IHasId_Id() As Guid Implements IHasId.Id
        Get
            Return TabDataId
        End Get
    End Property
End Class

''' <summary>
''' One stored option value, keyed by OptionID in the Options table. The value lives in a
''' COptionValue from CommonData, and the Value properties below read and write through it.
''' </summary>
<Serializable()> _
<TableName("Options")> _
Public Class TOption
    Implements IHasId
    Private _ID As Guid
    ''' <summary>
    ''' Starts as a fresh instance, and the setter below replaces Nothing with a new one. This way
    ''' the forwarding properties can always dereference it.
    ''' </summary>
    Private _commonData As New CommonData.COptionValue()
#Region "Public Properties"

    <PacketObjectProperty("OptionID")> _
    Public Property ID() As Guid
        Get
            Return _ID
        End Get
        Set(ByVal value As Guid)
            _ID = value
        End Set
    End Property
    Public Property CommonData() As CommonData.COptionValue
        Get
            Return _commonData
        End Get
        Set(ByVal value As CommonData.COptionValue)
            _commonData = value
            If _commonData Is Nothing Then
                _commonData = New CommonData.COptionValue()
            End If
        End Set
    End Property
    ''' <summary>
    ''' ValueType is written and read separately from the three value slots below; this class does
    ''' not tie one to the other.
    ''' </summary>
    Public Property ValueType() As DatabaseFieldTypes
        Get
            Return _commonData.ValueType
        End Get
        Set(ByVal value As DatabaseFieldTypes)
            _commonData.ValueType = value
        End Set
    End Property
    Public Property ValueString() As String
        Get
            Return _commonData.ValueString
        End Get
        Set(ByVal value As String)
            _commonData.ValueString = value
        End Set
    End Property
    Public Property ValueDate() As Nullable(Of DateTime)
        Get
            Return _commonData.ValueDate
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _commonData.ValueDate = value
        End Set
    End Property
    Public Property ValueNumber() As Nullable(Of Single)
        Get
            Return _commonData.ValueNumber
        End Get
        Set(ByVal value As Nullable(Of Single))
            _commonData.ValueNumber = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Save without a parent audit item; Nothing is passed on to the sync registration.
    ''' </summary>
    Public Overloads Sub Update()
        Update(Nothing)
    End Sub

    ''' <summary>
    ''' Saves the option, rejecting an empty ID with ArgumentException before any SQL runs. It
    ''' returns nothing, so the caller cannot tell whether a row was updated, inserted, or neither.
    ''' </summary>
    Public Overloads Sub Update(ByVal parentItem As IHasAuditInfo)
        If ID = Guid.Empty Then Throw New ArgumentException("ID")

        Using Command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            Command.AddParameter("@ID", ID)
            Command.AddParameter("@Type", ValueType)
            Command.AddParameter("@ValueString", ValueString)
            Command.AddParameter("@ValueDate", ValueDate)
            Command.AddParameter("@ValueNumber", ValueNumber)
            Command.AddTimestamp()

            ' This is an upsert. It tries the update first, and only when no row matched does it
            ' insert. The sync registration follows whichever branch succeeded.
            Dim updated As Boolean = False
            ' A return of 0 from the UPDATE selects the insert branch. Any other count goes to the
            ' ElseIf, where the updated flag alone decides whether RegisterUpdate runs.
            If Command.ExecuteNonQuery("Update Options set ValueType=@Type, ValueString=@ValueString, ValueDate=@ValueDate,ValueNumber=@ValueNumber,[LastEditDate]=@LastEditDate Where OptionID=@ID", updated) = 0 Then
                Dim autoSuccess As Boolean = False
                ' The INSERT reuses @LastEditDate for CreationDate, so a new option's two dates
                ' are equal. All parameters bound above serve both statements.
                Command.ExecuteNonQuery("Insert into Options (OptionID,ValueType,ValueString,ValueDate,ValueNumber,LastEditDate,CreationDate) Values (@ID,@Type,@ValueString,@ValueDate,@ValueNumber,@LastEditDate,@LastEditDate)", autoSuccess)
                If autoSuccess Then DataSyncHelper.RegisterInsert(Me, parentItem)
            ElseIf updated Then
                DataSyncHelper.RegisterUpdate(Me, parentItem)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Loads the requested options into a dictionary keyed by OptionID. IDs with no row are simply
    ''' absent, so the dictionary can hold fewer entries than ids.
    ''' </summary>
    Public Shared Function GetOptions(ByVal ids() As Guid) As Dictionary(Of Guid, TOption)
        Using CMD As CommandHelper = DatabaseHelper.Instance.CreateCommand()
            Dim sql As String = ""

            ' When ids is Nothing, or AppendWhereIDs leaves the clause empty, no WHERE is added
            ' and every row in Options is loaded.
            If Not ids Is Nothing Then
                Dim sqlWhere As String = ""
                DatabaseHelper.AppendWhereIDs(sqlWhere, "OptionID", ids)
                If sqlWhere.Length > 0 Then sql = " WHERE " & sqlWhere
            End If

            Dim result As New Dictionary(Of Guid, TOption)
            ' Columns are read by position, so the select list order (ID, type, string, date,
            ' number) must match the ordinals 0 to 4 used below.
            Using reader As ExclusiveDataReader = CMD.ExecuteReader("Select OptionID,ValueType,ValueString,ValueDate,ValueNumber From Options" & sql)
                Do While reader.Reader.Read()
                    Dim item As New TOption()
                    item.ID = reader.Reader.GetGuid(0)
                    item.ValueType = CType(reader.Reader.GetValue(1), DatabaseFieldTypes)
                    ' Only the three value columns are checked for NULL, and a NULL leaves that
                    ' slot at Nothing. OptionID and ValueType are read without a NULL check.
                    If Not reader.Reader.IsDBNull(2) Then item.ValueString = reader.Reader.GetString(2)
                    If Not reader.Reader.IsDBNull(3) Then item.ValueDate = reader.Reader.GetDateTime(3)
                    ' GetFloat yields a Single, matching the Nullable(Of Single) property.
                    If Not reader.Reader.IsDBNull(4) Then item.ValueNumber = reader.Reader.GetFloat(4)

                    ' Dictionary.Add throws ArgumentException if the same OptionID comes back
                    ' twice.
                    result.Add(item.ID, item)
                Loop
            End Using

            Return result
        End Using
    End Function

    ''' <summary>
    ''' Single-key lookup through GetOptions; FirstOrDefault returns Nothing when the ID has no row.
    ''' </summary>
    Public Shared Function GetOption(ByVal id As Guid) As TOption
        Return GetOptions(New Guid() {id}).Values.FirstOrDefault()
    End Function

    Private ReadOnly Property IHasId_Id() As Guid Implements IHasId.Id
        Get
            Return ID
        End Get
    End Property
End Class

''' <summary>
''' Bundles search filters: two nullable dates, several Guid arrays, and a source object ID and type
''' ID. As a Structure it is copied on assignment, but the arrays are references, so copies share
''' them. Unset arrays are Nothing and unset Guid properties are Guid.Empty.
''' </summary>
<Serializable()> _
Public Structure OrderSearchCriteria
    Public Property dateMin As Nullable(Of DateTime)
    Public Property dateMax As Nullable(Of DateTime)
    Public Property terms As Guid()

    Public Property status As Guid()
    Public Property reps As Guid()
    Public Property contacts As Guid()
    Public Property accounts As Guid()
    Public Property campaigns As Guid()
    Public Property SourceObjectID As Guid
    Public Property SourceObjectTypeID As Guid
End Structure
