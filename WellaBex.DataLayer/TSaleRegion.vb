' Defines the SaleRegions record as a serializable structure, plus FillRecordParameters, a small
' options value for building record queries. TSaleRegion keeps regions in a display order held in
' the [Order] column. Insert appends after the highest order, CanMoveUp and CanMoveDown test
' whether a higher or lower neighbour exists, and MoveUp and MoveDown swap order values with that
' neighbour. Reads go through one private SelectByID that returns either one region or all regions
' sorted by order, and successful Update, Insert and Delete calls are registered with
' DataSyncHelper. FillRecordParameters derives from its Mode which ids and fields to fill and
' whether the SELECT is limited to one row.
Imports System.ComponentModel
Imports WellaBex.CommonData

''' <summary>
''' This is a structure, so each copy holds its own fields. Insert sets Order on the instance it is
''' called on, and a caller holding a different copy does not see that change.
''' </summary>
<Serializable, TableName("SaleRegions")> _
Public Structure TSaleRegion
    Implements IHasId
    Private _SaleRegionID As Guid
    Private _SaleRegion As String
    Private _Order As Integer
    Private _Enabled As Boolean
    Private _Description As String

    Public Property SaleRegionID() As Guid
        Get
            Return _SaleRegionID
        End Get
        Set(ByVal Value As Guid)
            _SaleRegionID = Value
        End Set
    End Property

    ''' <summary>
    ''' The SQL below stores this value in the [Name] column.
    ''' </summary>
    <PacketObjectProperty("Name")> _
    Public Property SaleRegion() As String
        Get
            Return _SaleRegion
        End Get
        Set(ByVal Value As String)
            _SaleRegion = Value
        End Set
    End Property

    Public Property [Order]() As Integer
        Get
            Return _Order
        End Get
        Set(ByVal Value As Integer)
            _Order = Value
        End Set
    End Property

    Public Property Enabled() As Boolean
        Get
            Return _Enabled
        End Get
        Set(ByVal Value As Boolean)
            _Enabled = Value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(ByVal Value As String)
            _Description = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns True when some region has a smaller order, which is exactly when MoveDown has a
    ''' neighbour to swap with. With orders 1, 3 and 5, the region at 1 gives False and the other
    ''' two give True.
    ''' </summary>
    Public Shared Function CanMoveDown(ByVal SaleRegionID As Guid) As Boolean

        Dim outcome As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand()
            cmd.AddParameter("@i_SaleRegionID", SaleRegionID)
            Dim order As Integer = CInt(cmd.ExecuteScalar("SELECT [Order] FROM [SaleRegions] WHERE SaleRegionID = @i_SaleRegionID", CommandType.Text, outcome))
            Dim minOrder As Integer = CInt(cmd.ExecuteScalar("SELECT MIN([Order]) FROM [SaleRegions]", CommandType.Text, outcome))
            Return (order > minOrder)
        End Using
    End Function


    ''' <summary>
    ''' Returns True when some region has a larger order. With orders 1, 3 and 5, only the region at
    ''' 5 gives False.
    ''' </summary>
    Public Shared Function CanMoveUp(ByVal SaleRegionID As Guid) As Boolean

        Dim outcome As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand()
            cmd.AddParameter("@i_SaleRegionID", SaleRegionID)
            Dim order As Integer = CInt(cmd.ExecuteScalar("SELECT [Order] FROM [SaleRegions] WHERE SaleRegionID = @i_SaleRegionID", CommandType.Text, outcome))
            Dim maxOrder As Integer = CInt(cmd.ExecuteScalar("SELECT MAX([Order]) FROM [SaleRegions]", CommandType.Text, outcome))
            Return (order < maxOrder)
        End Using
    End Function

    ''' <summary>
    ''' Swaps the region with the one whose order is next below it. With orders 1, 3 and 5 and the
    ''' region at 5, x is 5 and y is 3, and afterwards the two regions hold 3 and 5 the other way
    ''' round. A lower order must exist, as CanMoveDown tests; with none, MAX returns NULL and the
    ''' conversion to Integer fails.
    ''' </summary>
    Public Shared Function MoveDown(ByVal SaleRegionID As Guid) As Boolean

        Dim outcome As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddParameter("@i_SaleRegionID", SaleRegionID)
            Dim x As Integer = CInt(cmd.ExecuteScalar("SELECT [Order] FROM [SaleRegions] WHERE SaleRegionID = @i_SaleRegionID", CommandType.Text, outcome))
            Dim y As Integer = CInt(cmd.ExecuteScalar("SELECT MAX([Order]) FROM [SaleRegions] WHERE [Order] < " & x.ToString(), CommandType.Text, outcome))
            ' The neighbour's id is read before any update, because once the first update runs
            ' both regions share order y and the neighbour can no longer be found by its order.
            Dim otherItemId As Guid = CType(cmd.ExecuteScalar("SELECT [SaleRegionID] FROM [SaleRegions] WHERE [Order] = " & y.ToString(), CommandType.Text, outcome), Guid)
            ' Matches rows by order value, not by id, so every row holding x moves to y.
            cmd.ExecuteNonQuery("UPDATE [SaleRegions] SET [Order] = " & y & " WHERE [Order] = " & x, CommandType.Text, outcome)
            cmd.ExecuteNonQuery("UPDATE [SaleRegions] SET [Order] = " & x & " WHERE [SaleRegionID] = '" & otherItemId.ToString() & "'", CommandType.Text, outcome)
            ' Each statement resets outcome, so the result is that of the last update only.
            MoveDown = outcome
        End Using
    End Function

    ''' <summary>
    ''' Mirrors MoveDown, with y as the region's own order and x as the next higher one. With orders
    ''' 1, 3 and 5 and the region at 1, y is 1 and x is 3, and the two regions swap. A higher order
    ''' must exist, as CanMoveUp tests.
    ''' </summary>
    Public Shared Function MoveUp(ByVal SaleRegionID As Guid) As Boolean

        Dim outcome As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddParameter("@i_SaleRegionID", SaleRegionID)
            Dim y As Integer = CInt(cmd.ExecuteScalar("SELECT [Order] FROM [SaleRegions] WHERE SaleRegionID = @i_SaleRegionID", CommandType.Text, outcome))
            Dim x As Integer = CInt(cmd.ExecuteScalar("SELECT MIN([Order]) FROM [SaleRegions] WHERE [Order] > " & y.ToString(), CommandType.Text, outcome))
            Dim otherItemId As Guid = CType(cmd.ExecuteScalar("SELECT [SaleRegionID] FROM [SaleRegions] WHERE [Order] = " & x.ToString(), CommandType.Text, outcome), Guid)
            cmd.ExecuteNonQuery("UPDATE [SaleRegions] SET [Order] = " & x & " WHERE [Order] = " & y, CommandType.Text, outcome)
            cmd.ExecuteNonQuery("UPDATE [SaleRegions] SET [Order] = " & y & " WHERE [SaleRegionID] = '" & otherItemId.ToString() & "'", CommandType.Text, outcome)
            MoveUp = outcome
        End Using

    End Function

    Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim outcome As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddParameter("@ID", SaleRegionID)
            cmd.AddParameter("@Name", SaleRegion)
            cmd.AddParameter("@Order", [Order])
            cmd.AddParameter("@Enabled", Enabled)
            cmd.AddParameter("@Description", Description)
            cmd.AddTimestamp()
            cmd.ExecuteNonQuery("UPDATE [SaleRegions] SET [Name]=@Name,[Order]=@Order,[LastEditDate]=@LastEditDate, [Enabled]=@Enabled,Description=@description WHERE [SaleRegionID]=@ID", CommandType.Text, outcome)

        End Using
        If outcome Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return outcome
    End Function

    ''' <summary>
    ''' Appends the region after the highest order: on an empty table it gets 1, and with a highest
    ''' order of 4 it gets 5. The result goes straight into the Order property of this instance
    ''' before the parameters are added.
    ''' </summary>
    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim outcome As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)

            ' Get the max order number from the SaleRegions table
            [Order] = 1
            Dim result As Object = cmd.ExecuteScalar("Select Max([Order]) FROM [SaleRegions]", CommandType.Text, outcome)
            If result IsNot DBNull.Value Then
                [Order] += CInt(result)
            End If
            cmd.AddID("@ID", SaleRegionID)
            cmd.AddParameter("@Name", SaleRegion)
            Dim now As DateTime = DateTime.UtcNow
            cmd.AddParameter("@now", now)
            cmd.AddParameter("@Order", Me.[Order])
            cmd.AddParameter("@Enabled", Me.Enabled)
            cmd.AddParameter("@Description", Me.Description)
            ' Both date columns take the same @now, so CreationDate equals LastEditDate for a new
            ' row. This statement replaces the outcome set by the MAX read.
            cmd.ExecuteNonQuery("Insert Into [SaleRegions] (SaleRegionID,[Name],[Order],[Enabled],Description,CreationDate,LastEditDate) Values (@ID,@Name,@Order,@Enabled,@Description,@now,@now)", outcome)
        End Using
        ' Registered for sync only when the insert succeeded. SaleRegionID is not reset,
        ' unlike the other records.
        If outcome Then DataSyncHelper.RegisterInsert(Me, parentItem)
        Return outcome
    End Function

    ''' <summary>
    ''' A refused CheckAllowDelete returns False with the table untouched. Otherwise it deletes and,
    ''' when that succeeds, commits the helper with args, then registers the delete for sync.
    ''' </summary>
    Public Shared Function Delete(ByVal id As Guid, ByVal args As DeleteArgs) As Boolean

        Dim helper As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(id)
        If Not helper.Allowed Then
            Return False
        End If
        Dim outcome As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddParameter("@ID", id)
            cmd.ExecuteNonQuery("Delete From [SaleRegions] Where SaleRegionID=@ID", outcome)
        End Using
        If outcome Then
            helper.Commit(args)
            DataSyncHelper.RegisterDelete(GetType(TSaleRegion), id)
        End If
        Return outcome
    End Function

    ''' <summary>
    ''' Passes Nothing, so SelectByID adds no WHERE clause and returns every region sorted by order.
    ''' </summary>
    Public Shared Function SelectAll() As ExclusiveDataReader
        Dim reader As ExclusiveDataReader
        reader = SelectByID(Nothing)
        Return reader
    End Function

    Private Shared Function SelectByID(ByVal ID As Guid?) As ExclusiveDataReader
        Dim reader As ExclusiveDataReader
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand()
            Dim sql As String = Nothing
            If ID.HasValue Then
                cmd.AddParameter("@id", ID.Value)
                sql = "SaleRegionID=@id"
            End If
            If Not String.IsNullOrEmpty(sql) Then
                sql = " WHERE " & sql
            End If
            reader = cmd.ExecuteReader("SELECT * FROM [SaleRegions] " & sql & " Order By [Order]", CommandType.Text, False)
        End Using
        Return reader
    End Function

    Public Shared Function SelectOne(ByVal id As Guid) As ExclusiveDataReader
        Return SelectByID(id)
    End Function

    ''' <summary>
    ''' Private IHasId implementation returning SaleRegionID.
    ''' </summary>
    Private ReadOnly Property Id() As Guid Implements IHasId.Id
        Get
            Return SaleRegionID
        End Get
    End Property

End Structure

''' <summary>
''' Query options for filling records: Mode picks how much of each record is read, and TopOneOnly
''' sets whether an existence check stops at the first row.
''' </summary>
Public Structure FillRecordParameters
    Public Property Mode() As GetRecordsMode
    Public Property TopOneOnly() As Boolean

    ''' <summary>
    ''' Ids are filled in every mode except ExistsOnly.
    ''' </summary>
    Public ReadOnly Property FillIds() As Boolean
        Get
            Return Mode <> GetRecordsMode.ExistsOnly
        End Get
    End Property

    ''' <summary>
    ''' Full record fields are filled only for FullRecord and ShortVersion, so ExistsWithKeyFields
    ''' fills ids but not records.
    ''' </summary>
    Public ReadOnly Property FillRecord() As Boolean
        Get
            Return Mode = GetRecordsMode.FullRecord OrElse Mode = GetRecordsMode.ShortVersion
        End Get
    End Property

    ''' <summary>
    ''' Adds top (1) only for ExistsOnly with TopOneOnly set. Exists.GetSelect("Id", "T") gives
    ''' "Select top (1) Id from T ", while ExistsWithKeyFields gives "Select Id from T " even though
    ''' its TopOneOnly is True. The trailing space lets a WHERE or ORDER BY be appended directly.
    ''' </summary>
    Public Function GetSelect(ByVal selectClause As String, ByVal fromClause As String) As String
        If Mode = GetRecordsMode.ExistsOnly AndAlso TopOneOnly Then
            Return "Select top (1) " & selectClause & " from " & fromClause & " "
        Else
            Return "Select " & selectClause & " from " & fromClause & " "
        End If
    End Function

    ''' <summary>
    ''' Each of these shared properties builds a new value on every read, so changing a returned
    ''' copy does not affect later reads.
    ''' </summary>
    Public Shared ReadOnly Property Full() As FillRecordParameters
        Get
            Dim x As New FillRecordParameters()
            x.Mode = GetRecordsMode.FullRecord
            Return x
        End Get
    End Property

    Public Shared ReadOnly Property ShortVersion() As FillRecordParameters
        Get
            Dim x As New FillRecordParameters()
            x.Mode = GetRecordsMode.ShortVersion
            Return x
        End Get
    End Property

    ''' <summary>
    ''' The only preset for which GetSelect emits top (1).
    ''' </summary>
    Public Shared ReadOnly Property Exists() As FillRecordParameters
        Get
            Dim x As New FillRecordParameters()
            x.Mode = GetRecordsMode.ExistsOnly
            x.TopOneOnly = True
            Return x
        End Get
    End Property

    ''' <summary>
    ''' Fills the id of the record, and also sorting fields and relevant keys,
    ''' to allow for other operations (For example, Update)
    ''' </summary>
    Public Shared ReadOnly Property ExistsWithKeyFields() As FillRecordParameters
        Get
            Dim x As New FillRecordParameters()
            x.Mode = GetRecordsMode.ExistsWithKeyFields
            x.TopOneOnly = True
            Return x
        End Get
    End Property

End Structure
