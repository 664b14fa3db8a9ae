' Stores the definitions of custom contact option fields in ContactOptionFields: name, data type,
' format, drop-down values, description, display order and an enabled flag. Insert and Update
' write the properties through a CommandHelper from DatabaseHelper.Instance and report success to
' DataSyncHelper. Delete uses the same allow-then-commit check through DatabaseHelper as the other
' data classes. Insert picks the display order itself, one past the current maximum, and the
' select methods return an ExclusiveDataReader for the caller to map.
Imports WellaBex.CommonData

Public NotInheritable Class TContactOptionFields
    Implements IHasId

#Region "Properties"
    Private _optionFieldId As Guid
    Public Property ContactOptionFieldId As Guid
        Get
            Return _optionFieldId
        End Get
        Set(value As Guid)
            _optionFieldId = value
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

    Private _dataType As String
    Public Property DataType() As String
        Get
            Return _dataType
        End Get
        Set(ByVal value As String)
            _dataType = value
        End Set
    End Property

    Private _dataFormat As String
    Public Property DataFormat() As String
        Get
            Return _dataFormat
        End Get
        Set(ByVal value As String)
            _dataFormat = value
        End Set
    End Property

    ''' <summary>
    ''' Held as a single string; this class neither splits nor validates it.
    ''' </summary>
    Private _dropDownValues As String
    Public Property DropDownValues() As String
        Get
            Return _dropDownValues
        End Get
        Set(ByVal value As String)
            _dropDownValues = value
        End Set
    End Property

    Private _description As String
    Public Property Description() As String
        Get
            Return _description
        End Get
        Set(ByVal value As String)
            _description = value
        End Set
    End Property

    ''' <summary>
    ''' Insert sets it from the table's current maximum and ignores the caller's value; Update
    ''' writes back whatever is held at that time.
    ''' </summary>
    Private _order As Integer
    Public Property Order() As Integer
        Get
            Return _order
        End Get
        Set(ByVal value As Integer)
            _order = value
        End Set
    End Property

    Private _enabled As Boolean
    Public Property Enabled() As Boolean
        Get
            Return _enabled
        End Get
        Set(ByVal value As Boolean)
            _enabled = value
        End Set
    End Property

#End Region

#Region "Methods"
    Sub New()

    End Sub

    ''' <summary>
    ''' Returns False early when DatabaseHelper does not allow the delete. Only this table's row is
    ''' removed; ContactOptionData rows referring to the field are not part of this statement. The
    ''' commit and the DataSyncHelper record follow only a successful DELETE.
    ''' </summary>
    Public Shared Function Delete(ByVal optionFieldId As Guid, ByVal args As DeleteArgs) As Boolean
        Dim Helper = DatabaseHelper.Instance.CheckAllowDelete(optionFieldId)
        If Not Helper.Allowed Then
            Return False
        End If

        Dim executionSucceeded As Boolean = False
        Using CH As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            CH.AddParameter("@i_OptionFieldId", optionFieldId)
            CH.ExecuteNonQuery("DELETE FROM [ContactOptionFields] WHERE [ContactOptionFieldId]=@i_OptionFieldId", CommandType.Text, executionSucceeded)
        End Using
        If executionSucceeded Then Helper.Commit(args)

        If executionSucceeded Then DataSyncHelper.RegisterDelete(GetType(TContactOptionFields), optionFieldId)

        Return executionSucceeded
    End Function

    ''' <summary>
    ''' Reads Max(Order) on the same command before inserting and stores the result in _order even
    ''' if the insert then fails. Both timestamps share one UTC value. On failure the id is reset to
    ''' Guid.Empty; on success the insert is registered with DataSyncHelper.
    ''' </summary>
    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim executionSucceeded As Boolean = False
        Using CH As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            Dim obj As Object
            ' Worked case: with orders 1, 2 and 4 stored, Max is 4 and the new field gets 5; an
            ' empty table yields DBNull, leaving 1. Gaps left by deletions are not reused.
            Dim nextOrder As Integer = 1
            obj = CH.ExecuteScalar("Select Max([Order]) FROM [ContactOptionFields]", CommandType.Text, executionSucceeded)
            ' Max Order will equal null if no rows exist.
            ' So test to see if value is DBNull.
            If obj IsNot DBNull.Value Then
                nextOrder += CType(obj, Integer)
            End If
            _order = nextOrder

            CH.AddID("@i_Id", _optionFieldId)
            CH.AddParameter("@i_Name", _name)
            CH.AddParameter("@i_DataType", _dataType)
            CH.AddParameter("@i_DataFormat", _dataFormat)
            CH.AddParameter("@i_DropDownValues", _dropDownValues)
            CH.AddParameter("@i_Description", _description)
            CH.AddParameter("@i_Order", nextOrder)
            CH.AddParameter("@i_Enabled", _enabled)

            Dim ts As DateTime = DateTime.UtcNow
            CH.AddParameter("@LastEdit", ts)
            CH.AddParameter("@Creation", ts)
            ' The delegate passed with the statement runs Update with the same parentItem.
            CH.ExecuteNonQuery("INSERT INTO [ContactOptionFields] " & _
                               "([ContactOptionFieldId],[DataType],[DataFormat],[DropDownValues],[Name],[Description],[Order],[Enabled],[LastEditDate],[CreationDate]) " & _
                               "VALUES (@i_Id,@i_DataType,@i_DataFormat,@i_DropDownValues,@i_Name,@i_Description,@i_Order,@i_Enabled,@LastEdit,@Creation)", Function() Update(parentItem), executionSucceeded)
        End Using
        If Not executionSucceeded Then
            _optionFieldId = Guid.Empty
        Else
            DataSyncHelper.RegisterInsert(Me, parentItem)
        End If
        Return executionSucceeded
    End Function

    ''' <summary>
    ''' Returns all columns of the field with this id, or no rows if it is unknown.
    ''' </summary>
    Public Shared Function SelectOne(ByVal optionFieldId As Guid) As ExclusiveDataReader
        Dim executionSucceeded As Boolean = False
        Dim dr As ExclusiveDataReader
        Using CH As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            CH.AddParameter("@i_OptionFieldId", optionFieldId)
            dr = CH.ExecuteReader("SELECT * FROM [ContactOptionFields] WHERE [ContactOptionFieldId]=@i_OptionFieldId", CommandType.Text, executionSucceeded)
        End Using
        Return dr
    End Function

    ''' <summary>
    ''' Returns every field, enabled or not, sorted by Name instead of by Order.
    ''' </summary>
    Public Shared Function SelectAll() As ExclusiveDataReader
        Dim executionSucceeded As Boolean = False
        Dim dr As ExclusiveDataReader
        Using CH As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            dr = CH.ExecuteReader("SELECT * FROM [ContactOptionFields] ORDER BY [Name]", CommandType.Text, executionSucceeded)
        End Using
        Return dr
    End Function

    Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim executionSucceeded As Boolean = False
        Using CH As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            CH.AddParameter("@i_Id", _optionFieldId)
            CH.AddParameter("@i_Name", _name)
            CH.AddParameter("@i_DataType", _dataType)
            CH.AddParameter("@i_DataFormat", _dataFormat)
            CH.AddParameter("@i_DropDownValues", _dropDownValues)
            CH.AddParameter("@i_Description", _description)
            CH.AddParameter("@i_Order", _order)
            CH.AddParameter("@i_Enabled", _enabled)
            CH.AddTimestamp()
            CH.ExecuteNonQuery("UPDATE [ContactOptionFields] SET [DataType]=@i_DataType,[DataFormat]=@i_DataFormat,[DropDownValues]=@i_DropDownValues,[Name]=@i_Name,[Description]=@i_Description,[Order]=@i_Order,[Enabled]=@i_Enabled,[LastEditDate]=@LastEditDate WHERE [ContactOptionFieldId] = @i_Id", CommandType.Text, executionSucceeded)
        End Using
        If executionSucceeded Then DataSyncHelper.RegisterUpdate(Me, parentItem)

        Return executionSucceeded
    End Function
#End Region

    ''' <summary>
    ''' Private, so the id is exposed only through IHasId.
    ''' </summary>
    Private ReadOnly Property Id As Guid Implements IHasId.Id
        Get
            Return ContactOptionFieldId
        End Get
    End Property
End Class
