' Keeps the definitions of account detail fields in AccountDetailFields: name, data type, format,
' drop-down values, description, display order and enabled flag. Insert places each new field
' after the highest existing Order. Insert and Update report successful writes to DataSyncHelper
' along with the parent audit item, and Delete reports removals by type and id once
' CheckAllowDeleteObj allows them. The Select methods return ExclusiveDataReader results over all
' columns, and the private Id property exposes the field id only through IHasId.
Imports System
Imports System.Data
Imports System.Data.SqlClient

Public NotInheritable Class TAccountDetailFields
    Implements IHasId

#Region "Internal Data"
    Private _detailFieldId As Guid
    Private _dataType As String
    Private _dataFormat As String
    Private _dropDownValues As String
    Private _name As String
    Private _description As String
    ''' <summary>
    ''' Display position. Insert replaces any value the caller set with the next free position,
    ''' while Update writes whatever is stored here.
    ''' </summary>
    Private _order As Integer
    Private _enabled As Boolean
#End Region

#Region "Properties"

    Public Property AccountDetailFieldId() As System.Guid
        Get
            Return _detailFieldId
        End Get
        Set(ByVal Value As System.Guid)
            _detailFieldId = Value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal Value As String)
            _name = Value
        End Set
    End Property

    Public Property DataType() As String
        Get
            Return _dataType
        End Get
        Set(ByVal Value As String)
            _dataType = Value
        End Set
    End Property

    Public Property DataFormat() As String
        Get
            Return _dataFormat
        End Get
        Set(ByVal Value As String)
            _dataFormat = Value
        End Set
    End Property

    Public Property DropDownValues() As String
        Get
            Return _dropDownValues
        End Get
        Set(ByVal Value As String)
            _dropDownValues = Value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return _description
        End Get
        Set(ByVal Value As String)
            _description = Value
        End Set
    End Property

    Public Property Order() As Integer
        Get
            Return _order
        End Get
        Set(ByVal Value As Integer)
            _order = Value
        End Set
    End Property

    Public Property Enabled() As Boolean
        Get
            Return _enabled
        End Get
        Set(ByVal Value As Boolean)
            _enabled = Value
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Deletes only when CheckAllowDeleteObj allows it. Commit and the DataSyncHelper delete
    ''' registration run only after a successful DELETE, once the command is disposed; otherwise the
    ''' method returns False.
    ''' </summary>
    Public Shared Function Delete(ByVal detailFieldId As System.Guid, ByVal args As DeleteArgs) As Boolean
        Dim oHelper As DeleteHelper = DatabaseHelper.Instance.CheckAllowDeleteObj(detailFieldId)
        If oHelper.Allowed Then
            Dim Res As Boolean = False
            Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
                oDatabaseHelper.AddParameter("@i_DetailFieldId", detailFieldId)
                oDatabaseHelper.ExecuteNonQuery("DELETE FROM [AccountDetailFields] WHERE [AccountDetailFieldId]=@i_DetailFieldId", CommandType.Text, Res)
            End Using
            If Res Then
                oHelper.Commit(args)
                DataSyncHelper.RegisterDelete(GetType(TAccountDetailFields), detailFieldId)
                Return True
            End If
        End If
        Return False
    End Function


    ''' <summary>
    ''' Inserts the field definition at the end of the ordering and registers it with DataSyncHelper
    ''' on success.
    ''' </summary>
    Public Function Insert(ByVal parentItem As WellaBex.CommonData.IHasAuditInfo) As Boolean
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            Dim Res As Boolean = False
            'get last order
            Dim ord As Integer = 1
            ' Max over an empty table yields NULL, which arrives as DBNull and leaves ord at 1.
            ' Example: existing orders 1, 2 and 5 give a Max of 5, so the new field gets 6.
            Dim maxOrder = oDatabaseHelper.ExecuteScalar("Select Max([Order]) FROM [AccountDetailFields]", CommandType.Text, Res)
            ' maxOrder is an Object, so the addition relies on late-bound conversion of the scalar
            ' to a number.
            If maxOrder IsNot DBNull.Value Then ord += maxOrder
            oDatabaseHelper.AddID("@i_Id", _detailFieldId)
            oDatabaseHelper.AddParameter("@i_Name", _name)
            oDatabaseHelper.AddParameter("@i_DataType", _dataType)
            oDatabaseHelper.AddParameter("@i_DataFormat", _dataFormat)
            oDatabaseHelper.AddParameter("@i_DropDownValues", _dropDownValues)
            oDatabaseHelper.AddParameter("@i_Description", _description)
            ' Stored back into the object so its Order matches the row and a later Update keeps
            ' the same position.
            _order = ord
            oDatabaseHelper.AddParameter("@i_Order", ord)
            oDatabaseHelper.AddParameter("@i_Enabled", _enabled)
            Dim Now1 As Date = Date.UtcNow
            oDatabaseHelper.AddParameter("@LastEdit", Now1)
            oDatabaseHelper.AddParameter("@Creation", Now1)
            ' A callback that calls Update for this object is passed along with the INSERT; the
            ' helper decides when to invoke it.
            oDatabaseHelper.ExecuteNonQuery("INSERT INTO [AccountDetailFields] ([AccountDetailFieldId],[DataType],[DataFormat],[DropDownValues],[Name],[Description],[Order],[Enabled],[LastEditDate],[CreationDate]) VALUES (@i_Id,@i_DataType,@i_DataFormat,@i_DropDownValues,@i_Name,@i_Description,@i_Order,@i_Enabled,@LastEdit,@Creation)", Function() Me.Update(parentItem), Res)
            ' A failed insert clears the id; a successful one announces the new field to
            ' DataSyncHelper together with parentItem.
            If Not Res Then
                _detailFieldId = Guid.Empty
            Else
                DataSyncHelper.RegisterInsert(Me, parentItem)
            End If
            Return Res
        End Using
    End Function

    ''' <summary>
    ''' Reads every column of the field row with the given id.
    ''' </summary>
    Public Shared Function SelectOne(ByVal detailFieldId As System.Guid) As ExclusiveDataReader
        Dim Res As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            oDatabaseHelper.AddParameter("@i_DetailFieldId", detailFieldId)
            Return oDatabaseHelper.ExecuteReader("SELECT * FROM [AccountDetailFields] WHERE [AccountDetailFieldId]=@i_DetailFieldId", CommandType.Text, Res)
        End Using
    End Function

    ''' <summary>
    ''' Returns all field definitions, enabled or not, ordered by name rather than by their Order
    ''' column.
    ''' </summary>
    Public Shared Function SelectAll() As ExclusiveDataReader
        Dim Res As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Return oDatabaseHelper.ExecuteReader("SELECT * FROM [AccountDetailFields] ORDER BY [Name]", CommandType.Text, Res)
        End Using
    End Function

    Public Function Update(ByVal parentItem As WellaBex.CommonData.IHasAuditInfo) As Boolean
        Dim Res As Boolean = False
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oDatabaseHelper.AddParameter("@i_Id", _detailFieldId)
            oDatabaseHelper.AddParameter("@i_Name", _name)
            oDatabaseHelper.AddParameter("@i_DataType", _dataType)
            oDatabaseHelper.AddParameter("@i_DataFormat", _dataFormat)
            oDatabaseHelper.AddParameter("@i_DropDownValues", _dropDownValues)
            oDatabaseHelper.AddParameter("@i_Description", _description)
            oDatabaseHelper.AddParameter("@i_Order", _order)
            oDatabaseHelper.AddParameter("@i_Enabled", _enabled)
            oDatabaseHelper.AddTimestamp()
            oDatabaseHelper.ExecuteNonQuery("UPDATE [AccountDetailFields] SET [DataType]=@i_DataType,[DataFormat]=@i_DataFormat,[DropDownValues]=@i_DropDownValues,[Name]=@i_Name,[Description]=@i_Description,[Order]=@i_Order,[Enabled]=@i_Enabled,[LastEditDate]=@LastEditDate WHERE [AccountDetailFieldId] = @i_Id", CommandType.Text, Res)
        End Using
        If Res Then
            DataSyncHelper.RegisterUpdate(Me, parentItem)
        End If
        Return Res
    End Function

#End Region

    ''' <summary>
    ''' Private and implemented explicitly, so the id can be reached only through an IHasId
    ''' reference.
    ''' </summary>
    Private ReadOnly Property Id As Guid Implements IHasId.Id
        Get
            Return AccountDetailFieldId
        End Get
    End Property
End Class
