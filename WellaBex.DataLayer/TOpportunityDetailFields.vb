' Manages detail field definitions in OpportunityDetailFields: name, data type, format, drop-down
' values, description, display order and enabled flag, keyed by a Guid. Insert places a new field
' after all existing ones by reading Max([Order]) on the same command before writing, while Update
' writes the object's own Order. Successful inserts, updates and deletes are reported to
' DataSyncHelper. Deletes also pass CheckAllowDelete first. Reads return an open
' ExclusiveDataReader for the caller to dispose.
#If Not ParentItem Then
Imports WellaBex.DataLayer.DatabaseHelper
Imports WellaBex.CommonData

Public NotInheritable Class TOpportunityDetailFields
    Implements IHasId

#Region "Properties"
    Private _detailFieldId As Guid
    Public Property OpportunityDetailFieldId() As Guid
        Get
            Return _detailFieldId
        End Get
        Set(ByVal value As Guid)
            _detailFieldId = value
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

#Region "Member Functions"
    Public Shared Function Delete(ByVal detailFieldId As Guid, ByVal args As DeleteArgs) As Boolean
        Dim oDeleteHelper As DeleteHelper = (DatabaseHelper.Instance.CheckAllowDelete(detailFieldId))
        ' A refused delete returns False before any command is created or any row is touched.
        If Not oDeleteHelper.Allowed Then Return False

        Dim bRet As Boolean = False

        Using oHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oHelper.AddParameter("@i_DetailFieldId", detailFieldId)
            oHelper.ExecuteNonQuery("DELETE FROM [OpportunityDetailFields] WHERE [OpportunityDetailFieldId]=@i_DetailFieldId", _
                        CommandType.Text, bRet)
        End Using
        ' Commit and the sync record follow a successful delete and run after the command helper
        ' has been disposed.
        If bRet Then
            oDeleteHelper.Commit(args)
            DataSyncHelper.RegisterDelete(GetType(TOpportunityDetailFields), detailFieldId)
        End If
        Return bRet
    End Function

    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim bRet As Boolean = False

        Using oHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)

            ' Example: stored orders up to 4 give Max 4 and a new order of 5. An empty table makes
            ' Max return NULL, read as DBNull.Value, so the order stays 1.
            Dim newOrder As Integer = 1
            Dim o = oHelper.ExecuteScalar("Select Max([Order]) FROM [OpportunityDetailFields]", CommandType.Text, bRet)
            If o IsNot DBNull.Value Then
                newOrder += CInt(o)
            End If

            oHelper.AddID("@i_Id", _detailFieldId)

            oHelper.AddParameter("@i_Name", _name)
            oHelper.AddParameter("@i_DataType", _dataType)
            oHelper.AddParameter("@i_DataFormat", _dataFormat)
            oHelper.AddParameter("@i_DropDownValues", _dropDownValues)
            oHelper.AddParameter("@i_Description", _description)
            ' The computed order is stored instead of the Order property, and _order on this
            ' object is left as it was.
            oHelper.AddParameter("@i_Order", newOrder)
            oHelper.AddParameter("@i_Enabled", _enabled)

            Dim utcNow As Date = Date.UtcNow

            ' One timestamp fills both LastEditDate and CreationDate.
            oHelper.AddParameter("@LastEdit", utcNow)
            oHelper.AddParameter("@Creation", utcNow)

            ' The lambda lets the helper run Update for this object and parent; when it is invoked
            ' is decided by ExecuteNonQuery.
            oHelper.ExecuteNonQuery("INSERT INTO [OpportunityDetailFields] ([OpportunityDetailFieldId],[DataType],[DataFormat],[DropDownValues]," +
                                    "[Name],[Description],[Order],[Enabled],[LastEditDate],[CreationDate]) " +
                                     "VALUES (@i_Id,@i_DataType,@i_DataFormat,@i_DropDownValues,@i_Name,@i_Description,@i_Order,@i_Enabled,@LastEdit,@Creation)", _
                        Function() Update(parentItem), bRet)
        End Using
        ' A failed insert clears the id; a successful one is registered with DataSyncHelper along
        ' with the parent item.
        If Not bRet Then
            _detailFieldId = Guid.Empty
        Else
            DataSyncHelper.RegisterInsert(Me, parentItem)
        End If
        Return bRet
    End Function

    Public Shared Function SelectOne(ByVal detailFieldId As Guid) As ExclusiveDataReader
        Dim oRead As ExclusiveDataReader
        Dim bRet As Boolean = False

        Using oHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            oHelper.AddParameter("@i_DetailFieldId", detailFieldId)

            ' SELECT * means the reader's columns follow the table definition rather than a fixed
            ' list.
            oRead = oHelper.ExecuteReader("SELECT * FROM [OpportunityDetailFields] WHERE [OpportunityDetailFieldId]=@i_DetailFieldId", _
                        CommandType.Text, bRet)
        End Using

        Return oRead
    End Function

    Public Shared Function SelectAll() As ExclusiveDataReader
        Dim oRead As ExclusiveDataReader
        Dim bRet As Boolean = False

        Using oHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            ' All fields, enabled or not, sorted by Name rather than by Order.
            oRead = oHelper.ExecuteReader("SELECT * FROM [OpportunityDetailFields] ORDER BY [Name]", CommandType.Text, bRet)
        End Using

        Return oRead
    End Function

    Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim bRet As Boolean = False

        Using oHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oHelper.AddParameter("@i_Id", _detailFieldId)

            oHelper.AddParameter("@i_Name", _name)
            oHelper.AddParameter("@i_DataType", _dataType)
            oHelper.AddParameter("@i_DataFormat", _dataFormat)
            oHelper.AddParameter("@i_DropDownValues", _dropDownValues)
            oHelper.AddParameter("@i_Description", _description)
            oHelper.AddParameter("@i_Order", _order)
            oHelper.AddParameter("@i_Enabled", _enabled)
            oHelper.AddTimestamp()

            oHelper.ExecuteNonQuery("UPDATE [OpportunityDetailFields] " & _
               "SET [DataType]=@i_DataType,[DataFormat]=@i_DataFormat,[DropDownValues]=@i_DropDownValues," & _
                        "[Name]=@i_Name,[Description]=@i_Description,[Order]=@i_Order,[Enabled]=@i_Enabled,[LastEditDate]=@LastEditDate " & _
                        "WHERE [OpportunityDetailFieldId] = @i_Id", CommandType.Text, bRet)
        End Using
        If bRet Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return bRet
    End Function
#End Region

    ''' <summary>
    ''' Private explicit implementation that exposes the field id only through IHasId.
    ''' </summary>
    Private ReadOnly Property Id() As System.Guid Implements WellaBex.IHasId.Id
        Get
            Return OpportunityDetailFieldId
        End Get
    End Property
End Class
#End If
