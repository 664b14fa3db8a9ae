' Maps one row of the Items table to a mutable object and performs its insert, update, delete and
' selects through CommandHelper commands from DatabaseHelper.Instance. Insert and Update write
' from the private fields. Both append CommissionRate only when TOrders.Supported holds and the
' unit quantity columns only when SUPPORTS_UNIT_QTY holds, so the optional columns match in both
' statements. Each successful write is reported to DataSyncHelper, with parentItem passed along
' for insert and update. The Select methods return open readers that outlive the command that
' created them.
Imports System.Data
Imports System.Data.Common
Imports WellaBex.IntegrationServices
Imports WellaBex.CommonData

''' <summary>
''' Implements IHasId through the private Id property, which exposes ItemId.
''' </summary>
Public NotInheritable Class TItems
    Implements IHasId

    Private _itemId As Guid
    Private _groupId As Guid
    Private _name As String
    Private _number As String
    Private _description As String
	Private _uofm As String
    Private _notTax As Boolean
    Private _cost As Decimal
    Private _price As Decimal
    Private _weight As Single

    ''' <summary>
    ''' UnitQty and UnitQtyModeID are written only while SUPPORTS_UNIT_QTY is True, and
    ''' CommissionRate only while TOrders.Supported is True.
    ''' </summary>
    Private _UnitQty As Single
    Public Property UnitQty() As Single
        Get
            Return _UnitQty
        End Get
        Set(ByVal value As Single)
            Me._UnitQty = value
        End Set
    End Property

    Private _UnitQtyModeID As Integer
    Public Property UnitQtyModeID() As Integer
        Get
            Return _UnitQtyModeID
        End Get
        Set(ByVal value As Integer)
            _UnitQtyModeID = value
        End Set
    End Property

    Private _CommissionRate As Single
    Public Property CommissionRate() As Single
        Get
            Return _CommissionRate
        End Get
        Set(ByVal value As Single)
            _CommissionRate = value
        End Set
    End Property

    Public Property ItemId() As Guid
        Get
            Return _itemId
        End Get
        Set(ByVal value As Guid)
            _itemId = value
        End Set
    End Property

    Public Property GroupId() As Guid
        Get
            Return _groupId
        End Get
        Set(ByVal value As Guid)
            _groupId = value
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

    Public Property Number() As String
        Get
            Return _number
        End Get
        Set(ByVal value As String)
            _number = value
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

    Public Property UofM() As String
        Get
            Return _uofm
        End Get
        Set(ByVal value As String)
            _uofm = value
        End Set
    End Property

    Public Property Cost() As Decimal
        Get
            Return _cost
        End Get
        Set(ByVal value As Decimal)
            _cost = value
        End Set
    End Property

    Public Property Price() As Decimal
        Get
            Return _price
        End Get
        Set(ByVal value As Decimal)
            _price = value
        End Set
    End Property

    Public Property Weight() As Single
        Get
            Return _weight
        End Get
        Set(ByVal value As Single)
            _weight = value
        End Set
    End Property

    Public Property NotTax() As Boolean
        Get
            Return _notTax
        End Get
        Set(value As Boolean)
            _notTax = value
        End Set
    End Property

	''' <summary>
	''' Leaves every field at its default, so ItemId is Guid.Empty until it is set.
	''' </summary>
	Public Sub New()

	End Sub

    ''' <summary>
    ''' Returns False without touching the database when CheckAllowDelete refuses. Otherwise it
    ''' deletes the row and, when that succeeds, commits the delete helper with args and registers the
    ''' delete for sync. The return value is the outcome of the DELETE.
    ''' </summary>
    Public Shared Function Delete(ByVal itemId As Guid, ByVal args As DeleteArgs) As Boolean
        Dim result As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(itemId)
        If Not result.Allowed Then Return False
        Dim executionSucceeded As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddParameter("@i_ItemId", itemId)
            ' The success flag comes back through executionSucceeded rather than through a return
            ' value.
            cmd.ExecuteNonQuery("DELETE FROM [Items] WHERE [ItemId]=@i_ItemId", CommandType.Text, executionSucceeded)
        End Using
        If executionSucceeded Then
            result.Commit(args)
            DataSyncHelper.RegisterDelete(GetType(TItems), itemId)
        End If
        Return executionSucceeded
    End Function

	Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
		Dim result As Boolean = False
		Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
			' The key goes through AddID here, unlike Update, which passes _itemId as a plain
			' parameter.
			cmd.AddID("@i_Id", _itemId)
			cmd.AddParameter("@i_GroupId", _groupId)
			cmd.AddParameter("@i_Name", _name)
			cmd.AddParameter("@i_Number", _number)
			cmd.AddParameter("@i_Desc", _description)
			cmd.AddParameter("@i_UofM", _uofm)
			cmd.AddParameter("@i_Cost", _cost)
			cmd.AddParameter("@i_Price", _price)
			cmd.AddParameter("@i_Weight", _weight)
            cmd.AddParameter("@i_NotTax", _notTax)
            ' A single UTC timestamp is taken so that LastEditDate and CreationDate of a new row
            ' are identical.
            Dim n As DateTime = DateTime.UtcNow
            cmd.AddParameter("@LastEdit", n)
            cmd.AddParameter("@Creation", n)
            ' cFields and cValues grow in the same order so that each optional column lines up
            ' with its parameter; adding a column to one but not the other breaks the INSERT.
            Dim cFields, cValues As String
            cFields = ""
            cValues = ""
            If TOrders.Supported Then
                cmd.AddParameter("@CommissionRate", CommissionRate)
                cFields = ",[CommissionRate]"
                cValues = ",@CommissionRate"
            End If
            If TItems.SUPPORTS_UNIT_QTY Then
                cmd.AddParameter("@UnitQty", UnitQty)
                cmd.AddParameter("@UnitQtyModeID", UnitQtyModeId)
                cFields &= ",[UnitQty],[UnitQtyModeID]"
                cValues &= ",@UnitQty,@UnitQtyModeID"
            End If

            ' Besides the SQL, this passes a function that calls Update with the same parentItem,
            ' and result receives the success flag.
            cmd.ExecuteNonQuery("INSERT INTO [Items] ([ItemId],[GroupId],[Name],[Number],[Description],[UofM],[Cost],[Price],[Weight],[NotTax]" & cFields & ",[LastEditDate],[CreationDate]) " & _
            "VALUES (@i_Id,@i_GroupId,@i_Name,@i_Number,@i_Desc,@i_UofM,@i_Cost,@i_Price,@i_Weight,@i_NotTax" & cValues & ",@LastEdit,@Creation)", Function() Update(parentItem), result)
        End Using
        If result Then
            DataSyncHelper.RegisterInsert(Me, parentItem)
        Else
            ' On failure the key is cleared back to Guid.Empty; on success the insert is
            ' registered for sync together with parentItem.
            _itemId = Guid.Empty
        End If
		Return result
	End Function

    ''' <summary>
    ''' The reader is returned from inside the Using block, so the command is disposed on return
    ''' while the reader stays open, and the caller must dispose the ExclusiveDataReader. Every
    ''' column of the matching row is returned.
    ''' </summary>
    Public Shared Function SelectOne(ByVal itemId As Guid) As ExclusiveDataReader
		Dim executionSucceeded As Boolean = False
		Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
			cmd.AddParameter("@i_ItemId", itemId)
            Return cmd.ExecuteReader("SELECT * FROM [Items] WHERE [ItemId]=@i_ItemId", CommandType.Text, executionSucceeded)
        End Using
	End Function

    ''' <summary>
    ''' Same pattern as SelectOne, returning every item whose GroupId equals groupId; the caller
    ''' disposes the reader.
    ''' </summary>
    Public Shared Function SelectAllByGroup(ByVal groupId As Guid) As ExclusiveDataReader
		Dim executionSucceeded As Boolean = False
		Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
			cmd.AddParameter("@i_GroupId", groupId)
            Return cmd.ExecuteReader("SELECT * FROM [Items] WHERE [GroupId]=@i_GroupId", CommandType.Text, executionSucceeded)
        End Using
	End Function

    ''' <summary>
    ''' Returns all rows of Items with no filter or ordering; the caller disposes the reader.
    ''' </summary>
    Public Shared Function SelectAll() As ExclusiveDataReader
		Dim executionSucceeded As Boolean = False
		Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Return cmd.ExecuteReader("SELECT * FROM" & vbTab & "[Items]", CommandType.Text, executionSucceeded)
        End Using
	End Function

	Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean
		Dim result As Boolean = False
		Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
			cmd.AddParameter("@i_Id", _itemId)
			cmd.AddParameter("@i_GroupId", _groupId)
			cmd.AddParameter("@i_Name", _name)
            cmd.AddParameter("@i_Number", _number)
            cmd.AddParameter("@i_Desc", _description)
			cmd.AddParameter("@i_UofM", _uofm)
			cmd.AddParameter("@i_Cost", _cost)
			cmd.AddParameter("@i_Price", _price)
            cmd.AddParameter("@i_Weight", _weight)
            cmd.AddParameter("@i_NotTax", _notTax)
            cmd.AddTimestamp()
            ' cExtra holds the optional column assignments, built under the same conditions as in
            ' Insert so that both statements keep the same column set.
            Dim cExtra As String = ""
            If TOrders.Supported Then
                cmd.AddParameter("@CommissionRate", CommissionRate)
                cExtra = ",[CommissionRate]=@CommissionRate"
            End If
            If TItems.SUPPORTS_UNIT_QTY Then
                cmd.AddParameter("@UnitQty", UnitQty)
                cmd.AddParameter("@UnitQtyModeID", UnitQtyModeId)
                cExtra &= ",[UnitQty]=@UnitQty,[UnitQtyModeID]=@UnitQtyModeID"
            End If
            cmd.ExecuteNonQuery("UPDATE [Items] SET [GroupId]=@i_GroupId,[Name]=@i_Name,[Number]=@i_Number,[Description]=@i_Desc,[UofM]=@i_UofM,[Cost]=@i_Cost,[Price]=@i_Price,[Weight]=@i_Weight,[NotTax]=@i_NotTax" & cExtra & ",[LastEditDate]=@LastEditDate WHERE [ItemId]=@i_Id", CommandType.Text, result)
        End Using
        ' Sync registration happens only when the statement reported success.
        If result Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return result
	End Function

    ''' <summary>
    ''' Returns True unconditionally, so Insert and Update always include UnitQty and UnitQtyModeID.
    ''' </summary>
    Public Shared ReadOnly Property SUPPORTS_UNIT_QTY As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Because this is private, ItemId is visible as Id only through an IHasId reference.
    ''' </summary>
    Private ReadOnly Property Id() As Guid Implements IHasId.Id
        Get
            Return ItemId
        End Get
    End Property
End Class
