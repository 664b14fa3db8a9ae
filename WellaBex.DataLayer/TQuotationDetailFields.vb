' Reads and writes QuotationDetailFields rows: field definitions with name, data type, format,
' drop-down values, description, order and an enabled flag, referenced by QuotationDetailData
' through QuotationDetailFieldId. Insert places each new field after all existing ones by Order.
' Successful inserts, updates and deletes are reported to DataSyncHelper only after the command
' has been closed. Selectors return readers over SELECT *, and Id exposes the key to code that
' works through IHasId.
Imports WellaBex.CommonData

Public NotInheritable Class TQuotationDetailFields
    Implements IHasId

#Region " Private Members"
    ''' <summary>
    ''' Row key. Insert resets it to Guid.Empty when the insert fails.
    ''' </summary>
    Private _detailFieldId As Guid
    Private _dataType As String
    Private _dataFormat As String
    Private _dropDownValues As String
    Private _name As String
    Private _description As String
    ''' <summary>
    ''' Position among the fields. Insert neither reads nor sets it, while Update writes it back as
    ''' held.
    ''' </summary>
    Private _order As Integer
    Private _enabled As Boolean
#End Region

#Region " Public Properties"

    Public Property QuotationDetailFieldId() As Guid
        Get
            Return _detailFieldId
        End Get
        Set(ByVal Value As Guid)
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

#Region " Object Construction"

#End Region

#Region " Public Methods"

#Region " Delete "
    ''' <summary>
    ''' A refused delete returns False before any SQL runs. After the delete, Commit and
    ''' RegisterDelete run once the command is closed, and only when bRes is True.
    ''' </summary>
    Public Shared Function Delete(ByVal detailFieldId As Guid, ByVal args As DeleteArgs) As Boolean

        Dim oHelper As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(detailFieldId)
        If Not oHelper.Allowed Then
            Return False
        End If

        Dim bRes As Boolean = False

        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oDatabaseHelper.AddParameter("@i_DetailFieldId", detailFieldId)

            Dim sSQL As String
            sSQL = "DELETE FROM [QuotationDetailFields] WHERE [QuotationDetailFieldId]=@i_DetailFieldId"

            oDatabaseHelper.ExecuteNonQuery(sSQL, CommandType.Text, bRes)

        End Using

        If bRes Then
            oHelper.Commit(args)

            ' Delete is Shared, so the sync helper receives the type and the key instead of an
            ' object.
            DataSyncHelper.RegisterDelete(GetType(TQuotationDetailFields), detailFieldId)
        End If

        Return bRes
    End Function
#End Region

#Region " Insert "
    ''' <summary>
    ''' The new row's Order comes from the table, not from _order. Example: with existing Orders 1,
    ''' 2 and 4, Max returns 4 and the row gets 5. With an empty table, Max returns DBNull and the
    ''' row gets 1.
    ''' </summary>
    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim bRes As Boolean = False

        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            Dim o As Object
            Dim nextOrder As Integer = 1
            ' Max covers the whole table, not any subset of fields.
            o = oDatabaseHelper.ExecuteScalar("Select Max([Order]) FROM [QuotationDetailFields]", CommandType.Text, bRes)
            If o IsNot DBNull.Value Then
                nextOrder = nextOrder + CInt(o)
            End If


            oDatabaseHelper.AddID("@i_Id", _detailFieldId)

            oDatabaseHelper.AddParameter("@i_Name", _name)
            oDatabaseHelper.AddParameter("@i_DataType", _dataType)
            oDatabaseHelper.AddParameter("@i_DataFormat", _dataFormat)
            oDatabaseHelper.AddParameter("@i_DropDownValues", _dropDownValues)
            oDatabaseHelper.AddParameter("@i_Description", _description)
            ' nextOrder is only sent as a parameter and _order keeps its old value, so an Update
            ' right after Insert writes that old value back.
            oDatabaseHelper.AddParameter("@i_Order", nextOrder)

            oDatabaseHelper.AddParameter("@i_Enabled", _enabled)

            Dim myNow As DateTime = DateTime.UtcNow
            oDatabaseHelper.AddParameter("@LastEdit", myNow)
            oDatabaseHelper.AddParameter("@Creation", myNow)

            Dim sSQL As String
            sSQL = "INSERT INTO [QuotationDetailFields] ([QuotationDetailFieldId],[DataType],[DataFormat],[DropDownValues],[Name],[Description],[Order],[Enabled],[LastEditDate],[CreationDate]) VALUES (@i_Id,@i_DataType,@i_DataFormat,@i_DropDownValues,@i_Name,@i_Description,@i_Order,@i_Enabled,@LastEdit,@Creation)"

            ' Update is passed as a callback in place of a CommandType, and CommandHelper decides
            ' when it runs.
            oDatabaseHelper.ExecuteNonQuery(sSQL, Function() Update(parentItem), bRes)

        End Using

        ' On failure the key goes back to Guid.Empty. On success the sync registration receives
        ' both this object and the parent audit item.
        If Not bRes Then
            _detailFieldId = Guid.Empty
        Else
            DataSyncHelper.RegisterInsert(Me, parentItem)
        End If

        Return bRes
    End Function
#End Region

#Region " SelectOne "
    ''' <summary>
    ''' SELECT * returns whatever columns the table has, so readers depend on the table's column set
    ''' rather than a fixed list.
    ''' </summary>
    Public Shared Function SelectOne(ByVal detailFieldId As Guid) As ExclusiveDataReader

        Dim bRes As Boolean = False

        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)

            oDatabaseHelper.AddParameter("@i_DetailFieldId", detailFieldId)

            Dim sSQL As String
            sSQL = "SELECT * FROM [QuotationDetailFields] WHERE [QuotationDetailFieldId]=@i_DetailFieldId"

            Return oDatabaseHelper.ExecuteReader(sSQL, CommandType.Text, bRes)

        End Using

    End Function
#End Region

#Region " SelectAll "
    ''' <summary>
    ''' Sorted by Name, not by Order, so any ordering by Order is left to the caller.
    ''' </summary>
    Public Shared Function SelectAll() As ExclusiveDataReader

        Dim bRes As Boolean = False

        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)

            Dim sSQL As String
            sSQL = "SELECT * FROM [QuotationDetailFields] ORDER BY [Name]"

            Return oDatabaseHelper.ExecuteReader(sSQL, CommandType.Text, bRes)

        End Using

    End Function
#End Region

#Region " Update "
    ''' <summary>
    ''' Writes _order as the object holds it. RegisterUpdate runs after the command is closed,
    ''' and only when bRes is True.
    ''' </summary>
    Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean

        Dim bRes As Boolean = False

        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)

            oDatabaseHelper.AddParameter("@i_Id", _detailFieldId)
            oDatabaseHelper.AddParameter("@i_Name", _name)
            oDatabaseHelper.AddParameter("@i_DataType", _dataType)
            oDatabaseHelper.AddParameter("@i_DataFormat", _dataFormat)
            oDatabaseHelper.AddParameter("@i_DropDownValues", _dropDownValues)
            oDatabaseHelper.AddParameter("@i_Description", _description)
            oDatabaseHelper.AddParameter("@i_Order", _order)

            oDatabaseHelper.AddParameter("@i_Enabled", _enabled)

            ' @LastEditDate in the SQL is not added by name; it comes from AddTimestamp.
            oDatabaseHelper.AddTimestamp()

            Dim sSQL As String
            ' QuotationDetailFieldId appears only in the WHERE, so Update cannot change the key.
            ' CreationDate is left as Insert wrote it.
            sSQL = "UPDATE [QuotationDetailFields] SET [DataType]=@i_DataType,[DataFormat]=@i_DataFormat,[DropDownValues]=@i_DropDownValues,[Name]=@i_Name,[Description]=@i_Description,[Order]=@i_Order,[Enabled]=@i_Enabled,[LastEditDate]=@LastEditDate WHERE [QuotationDetailFieldId] = @i_Id"

            oDatabaseHelper.ExecuteNonQuery(sSQL, CommandType.Text, bRes)

        End Using

        If bRes Then DataSyncHelper.RegisterUpdate(Me, parentItem)

        Return bRes
    End Function
#End Region

#End Region

    ''' <summary>
    ''' Private, so the key is reachable as Id only through an IHasId reference. It returns the same
    ''' value as QuotationDetailFieldId.
    ''' </summary>
    Private ReadOnly Property Id() As System.Guid Implements WellaBex.IHasId.Id
        Get
            Return QuotationDetailFieldId
        End Get
    End Property
End Class
