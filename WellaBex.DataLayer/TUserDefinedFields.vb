Imports System
Imports WellaBex.CommonData
Imports System.Data


Public NotInheritable Class TUserDefinedFields

    Public Shared Function SelectOne(ByVal fieldId As Integer) As ExclusiveDataReader
        Dim _result As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            command.AddParameter("@i_FieldId", fieldId)
            Return command.ExecuteReader("SELECT * FROM [UserDefinedFields] WHERE [UserDefinedFieldId]=@i_FieldId", CommandType.Text, _result)
        End Using
    End Function

    Public Shared Function SelectAll() As ExclusiveDataReader
        Dim _result As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Return command.ExecuteReader("SELECT * FROM [UserDefinedFields]", CommandType.Text, _result)
        End Using
    End Function


    Public Shared Function Delete(ByVal fieldId As Integer) As Boolean
        Dim _result As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            command.AddParameter("@i_FieldId", fieldId)
            command.ExecuteNonQuery("DELETE FROM [UserDefinedFields] WHERE [UserDefinedFieldId]=@i_FieldId", CommandType.Text, _result)
        End Using
        If _result Then DataSyncHelper.RegisterDelete(GetType(TUserDefinedFields), fieldId)
        Return _result
    End Function

    Public Function Update(ByVal parentItem As CommonData.IHasAuditInfo) As Boolean
        Dim _result As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            command.AddParameter("@i_Id", _userDefinedFieldId)
            command.AddParameter("@i_Name", _name)
            command.AddParameter("@i_DataType", _dataType)
            command.AddParameter("@i_DataFormat", _dataFormat)
            command.AddParameter("@i_DropDownValues", _dropDownValues)
            command.AddTimestamp()

            command.ExecuteNonQuery("UPDATE [UserDefinedFields] SET [DataType]=@i_DataType,[DataFormat]=@i_DataFormat,[DropDownValues]=@i_DropDownValues,[Name]=@i_Name,[LastEditDate]=@LastEditDate WHERE [UserDefinedFieldId] = @i_Id", CommandType.Text, _result)
            If _result Then DataSyncHelper.RegisterUpdate(GetType(TUserDefinedFields), UserDefinedFieldId, Me)
            Return _result
        End Using

    End Function


    Public Function Insert(ByVal parentItem As CommonData.IHasAuditInfo) As Boolean
        Dim _result As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            command.AddParameter("@i_Id", _userDefinedFieldId)
            command.AddParameter("@i_Name", _name)
            command.AddParameter("@i_DataType", _dataType)
            command.AddParameter("@i_DataFormat", _dataFormat)
            command.AddParameter("@i_DropDownValues", _dropDownValues)
            command.AddTimestamp()

            command.ExecuteNonQuery("Insert into [UserDefinedFields] (UserDefinedFieldId, [DataType],[DataFormat],[DropDownValues],[Name],[LastEditDate],[CreationDate]) Values (@i_Id,@i_DataType,@i_DataFormat,@i_DropDownValues,@i_Name,@LastEditDate,@LastEditDate)", Function() Update(parentItem), _result)
        End Using
        If _result Then DataSyncHelper.RegisterInsert(GetType(TUserDefinedFields), UserDefinedFieldId, Me)
        Return _result
    End Function

    Private _userDefinedFieldId As Integer
    Private _dataType As String
    Private _dataFormat As String
    Private _dropDownValues As String
    Private _name As String

    Public Property UserDefinedFieldId() As Integer
        Get
            Return _userDefinedFieldId
        End Get
        Set(ByVal value As Integer)
            _userDefinedFieldId = value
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


End Class
