' Maps a row of the SalesStages table to a class and writes it back with parameterized SQL through
' CommandHelper. Insert places a new stage after all existing ones by reading the highest Order
' first, and it hands ExecuteNonQuery a callback to Update. Insert and Update report to
' DataSyncHelper only when their statement succeeded. Delete works on an id alone, once
' DatabaseHelper allows it, and the two Select functions return readers over the rows. Because
' this is a reference type, the caller sees the changes Insert makes to the order and the id.
Imports System.Data
Imports WellaBex.CommonData
Imports WellaBex.CommonData.Objects
Imports System

Public NotInheritable Class TSalesStages
    Implements IHasId
#Region "Instance variables"
    Private _salesStageId As Guid
    Private _name As String
    Private _description As String
    Private _order As Integer
    Private _probability As Decimal
    Private _enabled As Boolean
    ''' <summary>
    ''' Four stage flags are declared on one line. Each is stored and written as its own column, and
    ''' nothing here keeps them mutually exclusive.
    ''' </summary>
    Private _isLead, _isWon, _isLost, _isNoDecition As Boolean
#End Region

#Region "Properties"
    Public Property SalesStageId() As Guid
        Get
            Return Me._salesStageId
        End Get
        Set(ByVal value As Guid)
            Me._salesStageId = value
        End Set
    End Property
    Public Property Name() As String
        Get
            Return Me._name
        End Get
        Set(ByVal value As String)
            Me._name = value
        End Set
    End Property
    Public Property Description() As String
        Get
            Return Me._description
        End Get
        Set(ByVal value As String)
            Me._description = value
        End Set
    End Property

    ''' <summary>
    ''' The value is stored as given, with no range check before it is written.
    ''' </summary>
    Public Property Probability() As Decimal
        Get
            Return Me._probability
        End Get
        Set(ByVal value As Decimal)
            Me._probability = value
        End Set
    End Property

    Public Property Order() As Integer
        Get
            Return Me._order
        End Get
        Set(ByVal value As Integer)
            Me._order = value
        End Set
    End Property

    Public Property Enabled() As Boolean
        Get
            Return Me._enabled
        End Get
        Set(ByVal value As Boolean)
            Me._enabled = value
        End Set
    End Property

    Public Property IsNoDecition() As Boolean
        Get
            Return Me._isNoDecition
        End Get
        Set(ByVal value As Boolean)
            Me._isNoDecition = value
        End Set
    End Property

    Public Property IsLost() As Boolean
        Get
            Return Me._isLost
        End Get
        Set(ByVal value As Boolean)
            Me._isLost = value
        End Set
    End Property

    Public Property IsWon() As Boolean
        Get
            Return Me._isWon
        End Get
        Set(ByVal value As Boolean)
            Me._isWon = value
        End Set
    End Property

    Public Property IsLead() As Boolean
        Get
            Return Me._isLead
        End Get
        Set(ByVal value As Boolean)
            Me._isLead = value
        End Set
    End Property

#End Region


#Region "Methods"
    ''' <summary>
    ''' This method is Shared, so a stage can be deleted by id without loading it. When
    ''' DatabaseHelper forbids the delete, no SQL runs. Otherwise the helper commits, and the sync
    ''' record is keyed by type and id.
    ''' </summary>
    Public Shared Function Delete(ByVal salesStageId As Guid, ByVal args As DeleteArgs) As Boolean
        Dim res As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(salesStageId)
        If Not res.Allowed Then Return False

        Dim retCode As Boolean
        retCode = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddParameter("@i_SalesStageId", salesStageId)
            cmd.ExecuteNonQuery("DELETE FROM [SalesStages] WHERE [SalesStageId]=@i_SalesStageId", CommandType.Text, retCode)
        End Using
        If retCode Then
            res.Commit(args)
            DataSyncHelper.RegisterDelete(GetType(TSalesStages), salesStageId)
        End If
        Return retCode
    End Function

    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim retCode As Boolean

        retCode = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            ' Max returns NULL on an empty table, which is read as DBNull, so the first stage gets
            ' order 1. With existing orders 1, 2 and 5, the new stage gets 5 + 1 = 6. The retCode
            ' set by this query is overwritten by the insert below.
            Dim order As Integer = 1
            Dim max As Object = cmd.ExecuteScalar("Select Max([Order]) FROM [SalesStages]", CommandType.Text, retCode)
            If (max IsNot DBNull.Value) Then
                order = order + CType(max, Integer)
            End If
            cmd.AddID("@i_Id", Me._salesStageId)
            cmd.AddParameter("@i_Name", Me._name)
            cmd.AddParameter("@i_Description", Me._description)
            ' The computed order is written instead of _order, and _order on this instance is
            ' set to it.
            Me._order = order
            cmd.AddParameter("@i_Order", order)
            cmd.AddParameter("@i_Enabled", Me._enabled)
            cmd.AddParameter("@i_Probability", Me._probability)
            cmd.AddParameter("@i_IsLead", Me._isLead)
            cmd.AddParameter("@i_IsWon", Me._isWon)
            cmd.AddParameter("@i_IsLost", Me._isLost)
            cmd.AddParameter("@i_IsNoDecition", Me._isNoDecition)
            ' One timestamp fills both columns, so a new stage starts with LastEditDate equal to
            ' CreationDate.
            Dim d As Date = Date.UtcNow
            cmd.AddParameter("@LastEdit", d)
            cmd.AddParameter("@Creation", d)
            ' Me can be captured here because this is a class. The callback runs Update with the
            ' same parent item.
            cmd.ExecuteNonQuery("INSERT INTO [SalesStages] ([SalesStageId],[Name],[Description],[Order],[Probability],[Enabled],[IsLead],[IsWon],[IsLost],[IsNoDecition],[LastEditDate],[CreationDate])" & _
                                " VALUES (@i_Id,@i_Name,@i_Description,@i_Order,@i_Probability,@i_Enabled,@i_IsLead,@i_IsWon,@i_IsLost,@i_IsNoDecition,@LastEdit,@Creation)", Function() Me.Update(parentItem), retCode)
        End Using
        ' On failure the stage id on this instance is cleared, so the caller can see that the row
        ' was not created. _order keeps the computed value.
        If (Not retCode) Then
            Me._salesStageId = Guid.Empty
        Else
            DataSyncHelper.RegisterInsert(Me, parentItem)
        End If
        Return retCode

    End Function

    ''' <summary>
    ''' Returns a reader over the rows whose SalesStageId matches. The command helper is disposed as
    ''' the Return leaves the Using block.
    ''' </summary>
    Public Shared Function SelectOne(ByVal salesStageId As Guid) As ExclusiveDataReader
        Dim executionSucceeded As Boolean

        executionSucceeded = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            cmd.AddParameter("@i_SalesStageId", salesStageId)
            Return cmd.ExecuteReader("SELECT * FROM [SalesStages] WHERE [SalesStageId]=@i_SalesStageId", CommandType.Text, executionSucceeded)
        End Using
    End Function

    ''' <summary>
    ''' Rows come back in ascending Order, the same numbering that Insert extends with Max + 1.
    ''' </summary>
    Public Shared Function SelectAll() As ExclusiveDataReader
        Dim executionSucceeded As Boolean

        executionSucceeded = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Return cmd.ExecuteReader("SELECT * FROM [SalesStages] ORDER BY [Order]", CommandType.Text, executionSucceeded)
        End Using
    End Function

    Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim executionSucceeded As Boolean

        executionSucceeded = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddParameter("@i_SalesStageId", Me._salesStageId)
            cmd.AddParameter("@i_Name", Me._name)
            cmd.AddParameter("@i_Description", Me._description)
            cmd.AddParameter("@i_Order", Me._order)
            cmd.AddParameter("@i_Enabled", Me._enabled)
            cmd.AddParameter("@i_Probability", Me._probability)
            cmd.AddParameter("@i_IsLead", Me._isLead)
            cmd.AddParameter("@i_IsWon", Me._isWon)
            cmd.AddParameter("@i_IsLost", Me._isLost)
            cmd.AddParameter("@i_IsNoDecition", Me._isNoDecition)
            cmd.AddTimestamp()
            cmd.ExecuteNonQuery("UPDATE [SalesStages] SET [Name]=@i_Name,[Description]=@i_Description,[Order]=@i_Order,[Probability]=@i_Probability,[Enabled]=@i_Enabled,[IsLead]=@i_IsLead,[IsWon]=@i_IsWon,[IsLost]=@i_IsLost,[IsNoDecition]=@i_IsNoDecition,[LastEditDate]=@LastEditDate" & _
                                " WHERE [SalesStageId]=@i_SalesStageId", CommandType.Text, executionSucceeded)
        End Using
        If executionSucceeded Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return executionSucceeded

    End Function

    ''' <summary>
    ''' A private IHasId implementation that returns SalesStageId.
    ''' </summary>
    Private ReadOnly Property Id As System.Guid Implements IHasId.Id
        Get
            Return Me.SalesStageId
        End Get
    End Property


#End Region
End Class
