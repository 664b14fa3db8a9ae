' Stores an account's value for one option field in AccountOptionData and reads it back joined to
' the field definitions in AccountOptionFields. Update falls back to Insert while the id is empty.
' Insert, Update and Delete each report successful writes to DataSyncHelper. The three selects
' differ mainly in join type and filter, which decides whether fields without a stored value
' appear.
Imports System
Imports System.Data
Imports System.Data.SqlClient

Public NotInheritable Class TAccountOptionData
    Implements IHasId

#Region "Internal Data"
    ''' <summary>
    ''' Empty marks an unsaved value: Update then inserts, and a failed Insert resets the id to
    ''' empty.
    ''' </summary>
    Private _optionDataId As Guid
    Private _optionFieldId As Guid
    Private _accountId As Guid
    Private _data As String
#End Region

#Region "Properties"

    Public Property AccountOptionDataId() As System.Guid
        Get
            Return _optionDataId
        End Get
        Set(ByVal Value As System.Guid)
            _optionDataId = Value
        End Set
    End Property

    Public Property AccountOptionFieldId() As System.Guid
        Get
            Return _optionFieldId
        End Get
        Set(ByVal Value As System.Guid)
            _optionFieldId = Value
        End Set
    End Property

    Public Property AccountId() As System.Guid
        Get
            Return _accountId
        End Get
        Set(ByVal Value As System.Guid)
            _accountId = Value
        End Set
    End Property

    Public Property Data() As String
        Get
            Return _data
        End Get
        Set(ByVal Value As String)
            _data = Value
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Although this is an instance method, it deletes by the id passed in and does not read this
    ''' object's fields. It runs only when CheckAllowDeleteObj allows it, and Commit and the
    ''' DataSyncHelper registration follow only a successful DELETE.
    ''' </summary>
    Public Function Delete(ByVal OptionDataId As System.Guid, ByVal args As DeleteArgs) As Boolean
        Dim oHelper As DeleteHelper = DatabaseHelper.Instance.CheckAllowDeleteObj(OptionDataId)
        If oHelper.Allowed Then
            Dim Res As Boolean = False
            Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
                oDatabaseHelper.AddParameter("@i_OptionDataId", OptionDataId)
                oDatabaseHelper.ExecuteNonQuery("DELETE FROM [AccountOptionData] WHERE [AccountOptionDataId]=@i_OptionDataId", CommandType.Text, Res)
            End Using
            If Res Then
                oHelper.Commit(args)
                DataSyncHelper.RegisterDelete(GetType(TAccountOptionData), OptionDataId)
                Return True
            End If
        End If
        Return False
    End Function


    ''' <summary>
    ''' A plain INSERT with no callback, unlike the other classes. Res is read after the command is
    ''' disposed, so the id reset or sync registration happens outside the Using block.
    ''' </summary>
    Public Function Insert(ByVal parent As WellaBex.CommonData.IHasAuditInfo) As Boolean
        Dim Res As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oDatabaseHelper.AddID("@i_Id", _optionDataId)
            oDatabaseHelper.AddParameter("@i_OptionFieldId", _optionFieldId)
            oDatabaseHelper.AddParameter("@i_AccountId", _accountId)
            oDatabaseHelper.AddParameter("@i_Data", _data)
            Dim Now1 As Date = Date.UtcNow
            oDatabaseHelper.AddParameter("@LastEdit", Now1)
            oDatabaseHelper.AddParameter("@Creation", Now1)
            oDatabaseHelper.ExecuteNonQuery("INSERT INTO [AccountOptionData] ([AccountOptionDataId],[AccountOptionFieldId],[AccountId],[Data],[LastEditDate],[CreationDate]) VALUES (@i_Id,@i_OptionFieldId,@i_AccountId,@i_Data,@LastEdit,@Creation)", CommandType.Text, Res)
        End Using
        If Not Res Then
            _optionDataId = Guid.Empty
        Else
            DataSyncHelper.RegisterInsert(Me, parent)
        End If
        Return Res
    End Function

    Public Shared Function SelectOne(ByVal OptionDataId As System.Guid) As ExclusiveDataReader
        Dim Res As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            oDatabaseHelper.AddParameter("@i_OptionDataId", OptionDataId)
            ' The WHERE tests a column of AccountOptionData, so fields without a matching data row
            ' are dropped. Only rows with this data id come back, each carrying all the field's
            ' columns.
            Return oDatabaseHelper.ExecuteReader("SELECT AccountOptionFields.*, AccountOptionData.AccountOptionDataId, AccountOptionData.AccountId, AccountOptionData.Data FROM AccountOptionFields LEFT OUTER JOIN AccountOptionData ON AccountOptionFields.AccountOptionFieldId = AccountOptionData.AccountOptionFieldId WHERE (AccountOptionData.[AccountOptionDataId]=@i_OptionDataId)", CommandType.Text, Res)
        End Using
    End Function

    Public Shared Function SelectAll() As ExclusiveDataReader
        Dim Res As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            ' With an INNER JOIN only fields that have stored values appear, one row per stored
            ' value across all accounts.
            Return oDatabaseHelper.ExecuteReader("SELECT AccountOptionFields.*, AccountOptionData.AccountOptionDataId, AccountOptionData.AccountId, AccountOptionData.Data FROM AccountOptionFields INNER JOIN AccountOptionData ON AccountOptionFields.AccountOptionFieldId = AccountOptionData.AccountOptionFieldId", CommandType.Text, Res)

        End Using
    End Function

    Public Shared Function SelectForAccount(ByVal accountId As System.Guid) As ExclusiveDataReader
        Dim Res As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            oDatabaseHelper.AddParameter("@i_AccountId", accountId)
            ' The account test sits in the ON clause rather than in a WHERE, so every option field
            ' appears, sorted by name, with null data columns where this account has no value.
            ' Example: three fields with a value stored for only one of them yield three rows, two
            ' of which have a null AccountOptionDataId.
            Return oDatabaseHelper.ExecuteReader("SELECT AccountOptionFields.*, AccountOptionData.AccountOptionDataId, AccountOptionData.AccountId, AccountOptionData.Data FROM AccountOptionFields LEFT OUTER JOIN AccountOptionData ON AccountOptionFields.AccountOptionFieldId = AccountOptionData.AccountOptionFieldId AND AccountOptionData.AccountId = @i_AccountId ORDER BY AccountOptionFields.[Name]", CommandType.Text, Res)
        End Using
    End Function

    ''' <summary>
    ''' Falls back to Insert when the id is empty, so callers can save both new and existing values
    ''' through Update alone.
    ''' </summary>
    Public Function Update(ByVal parent As WellaBex.CommonData.IHasAuditInfo) As Boolean
        If _optionDataId = Guid.Empty Then Return Insert(parent)
        Dim Res As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oDatabaseHelper.AddParameter("@i_OptionDataId", _optionDataId)
            oDatabaseHelper.AddParameter("@i_OptionFieldId", _optionFieldId)
            oDatabaseHelper.AddParameter("@i_AccountId", _accountId)
            oDatabaseHelper.AddParameter("@i_Data", _data)
            oDatabaseHelper.AddTimestamp()
            oDatabaseHelper.ExecuteNonQuery("UPDATE [AccountOptionData] SET [AccountOptionFieldId] = @i_OptionFieldId,[Data] = @i_Data,[AccountId] = @i_AccountId,[LastEditDate]=@LastEditDate WHERE [AccountOptionDataId] = @i_OptionDataId", CommandType.Text, Res)
        End Using
        ' Registered with DataSyncHelper only when the UPDATE succeeds.
        If Res Then DataSyncHelper.RegisterUpdate(Me, parent)
        Return Res
    End Function

#End Region

    ''' <summary>
    ''' Private and implemented explicitly, so the value id can be reached only through an IHasId
    ''' reference.
    ''' </summary>
    Private ReadOnly Property Id As Guid Implements IHasId.Id
        Get
            Return AccountOptionDataId
        End Get
    End Property
End Class
