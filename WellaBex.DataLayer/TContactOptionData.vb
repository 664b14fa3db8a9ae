' Stores one contact's value for a custom option field as a row of ContactOptionData, and reads
' those values back joined to their field definitions. Insert and Update send the four properties
' as parameters through a CommandHelper from DatabaseHelper.Instance. Each successful write or
' delete is reported to DataSyncHelper. Update is also the save entry point: an id of Guid.Empty
' routes to Insert, and a failed Insert resets the id to Guid.Empty, so a later Update tries the
' insert again.
Imports WellaBex.CommonData

Public NotInheritable Class TContactOptionData
    Implements IHasId

#Region "Properties"
    ''' <summary>
    ''' Row key; Guid.Empty marks an object not yet stored, which Update treats as a request to
    ''' Insert.
    ''' </summary>
    Private _optionDataId As Guid
    Public Property ContactOptionDataId As Guid
        Get
            Return _optionDataId
        End Get
        Set(value As Guid)
            _optionDataId = value
        End Set
    End Property

    ''' <summary>
    ''' Refers to the ContactOptionFields row this value belongs to; both select methods join on it.
    ''' </summary>
    Private _optionFieldId As Guid
    Public Property ContactOptionFieldId As Guid
        Get
            Return _optionFieldId
        End Get
        Set(value As Guid)
            _optionFieldId = value
        End Set
    End Property

    Private _ContactId As Guid
    Public Property ContactId As Guid
        Get
            Return _ContactId
        End Get
        Set(value As Guid)
            _ContactId = value
        End Set
    End Property

    ''' <summary>
    ''' Kept as a string in every case; this class neither converts it nor checks it against the
    ''' field's DataType.
    ''' </summary>
    Private _data As String
    Public Property Data As String
        Get
            Return _data
        End Get
        Set(value As String)
            _data = value
        End Set
    End Property

#End Region

#Region "Methods"
    Sub New()

    End Sub

    ''' <summary>
    ''' Returns False without touching the table when DatabaseHelper refuses the id. Only a
    ''' successful DELETE leads to Helper.Commit(args) and the DataSyncHelper registration; a failed
    ''' statement skips both and returns False.
    ''' </summary>
    Public Shared Function Delete(ByVal OptionDataId As Guid, ByVal args As DeleteArgs) As Boolean
        Dim Helper = DatabaseHelper.Instance.CheckAllowDelete(OptionDataId)
        If Not Helper.Allowed Then
            Return False
        End If

        Dim executionSucceeded As Boolean = False
        Using CH As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            CH.AddParameter("@i_OptionDataId", OptionDataId)
            CH.ExecuteNonQuery("DELETE FROM [ContactOptionData] WHERE [ContactOptionDataId]=@i_OptionDataId", CommandType.Text, executionSucceeded)
        End Using
        If executionSucceeded Then Helper.Commit(args)

        If executionSucceeded Then DataSyncHelper.RegisterDelete(GetType(TContactOptionData), OptionDataId)

        Return executionSucceeded
    End Function

    ''' <summary>
    ''' Both timestamps share one UTC instant, so a new row has equal CreationDate and LastEditDate.
    ''' The id goes through AddID rather than AddParameter, and ExecuteNonQuery also receives a
    ''' delegate that runs Update with the same parentItem. On failure the id returns to Guid.Empty;
    ''' on success the insert is registered under parentItem.
    ''' </summary>
    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim executionSucceeded As Boolean = False
        Using CH As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            CH.AddID("@i_Id", _optionDataId)
            CH.AddParameter("@i_OptionFieldId", _optionFieldId)
            CH.AddParameter("@i_ContactId", _ContactId)
            CH.AddParameter("@i_Data", _data)

            Dim ts As DateTime = DateTime.UtcNow
            CH.AddParameter("@LastEdit", ts)
            CH.AddParameter("@Creation", ts)
            CH.ExecuteNonQuery("INSERT INTO [ContactOptionData] ([ContactOptionDataId],[ContactOptionFieldId],[ContactId],[Data],[LastEditDate],[CreationDate]) VALUES (@i_Id,@i_OptionFieldId,@i_ContactId,@i_Data,@LastEdit,@Creation)", Function() Update(parentItem), executionSucceeded)
        End Using
        If Not executionSucceeded Then
            _optionDataId = Guid.Empty
        Else
            DataSyncHelper.RegisterInsert(Me, parentItem)
        End If
        Return executionSucceeded
    End Function

    ''' <summary>
    ''' Inner join, so a value whose field row is absent returns nothing; a hit carries every field
    ''' column plus this value's id, contact and data.
    ''' </summary>
    Public Shared Function SelectOne(ByVal OptionDataId As Guid) As ExclusiveDataReader
        Dim executionSucceeded As Boolean = False
        Dim dr As ExclusiveDataReader
        Using CH As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            CH.AddParameter("@i_OptionDataId", OptionDataId)
            dr = CH.ExecuteReader("SELECT ContactOptionFields.*, ContactOptionData.ContactOptionDataId, ContactOptionData.ContactId, ContactOptionData.Data FROM ContactOptionFields INNER JOIN ContactOptionData ON ContactOptionFields.ContactOptionFieldId = ContactOptionData.ContactOptionFieldId WHERE (ContactOptionData.[ContactOptionDataId]=@i_OptionDataId)", CommandType.Text, executionSucceeded)
        End Using
        Return dr
    End Function

    ''' <summary>
    ''' Lists every option field, not just those the contact has filled, because the contact filter
    ''' sits in the LEFT JOIN's ON clause instead of a WHERE. For example, with three fields and one
    ''' stored value, three rows come back sorted by field Name, and two of them have NULL
    ''' ContactOptionDataId, ContactId and Data.
    ''' </summary>
    Public Shared Function SelectForContact(ByVal contactId As Guid) As ExclusiveDataReader
        Dim executionSucceeded As Boolean = False
        Dim dr As ExclusiveDataReader
        Using CH As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            CH.AddParameter("@i_ContactId", contactId)
            dr = CH.ExecuteReader("SELECT ContactOptionFields.*, ContactOptionData.ContactOptionDataId, ContactOptionData.ContactId, ContactOptionData.Data " & _
                                  "FROM ContactOptionFields LEFT OUTER JOIN " & _
                                  "ContactOptionData ON ContactOptionFields.ContactOptionFieldId = ContactOptionData.ContactOptionFieldId " & _
                                    "AND ContactOptionData.ContactId = @i_ContactId ORDER BY ContactOptionFields.[Name]", CommandType.Text, executionSucceeded)
        End Using
        Return dr
    End Function

    Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean
        If _optionDataId = Guid.Empty Then Return Insert(parentItem)
        Dim executionSucceeded As Boolean = False
        Using CH As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            CH.AddParameter("@i_OptionDataId", _optionDataId)
            CH.AddParameter("@i_OptionFieldId", _optionFieldId)
            CH.AddParameter("@i_ContactId", _ContactId)
            CH.AddParameter("@i_Data", _data)
            CH.AddTimestamp()
            CH.ExecuteNonQuery("UPDATE [ContactOptionData] SET [ContactOptionFieldId] = @i_OptionFieldId,[Data] = @i_Data,[ContactId] = @i_ContactId,[LastEditDate]=@LastEditDate WHERE [ContactOptionDataId] = @i_OptionDataId", CommandType.Text, executionSucceeded)
        End Using
        If executionSucceeded Then DataSyncHelper.RegisterUpdate(Me, parentItem)

        Return executionSucceeded
    End Function
#End Region

    ''' <summary>
    ''' Private, so the id is reachable only through IHasId.
    ''' </summary>
    Private ReadOnly Property Id As Guid Implements IHasId.Id
        Get
            Return ContactOptionDataId
        End Get
    End Property
End Class
