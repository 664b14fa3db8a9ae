' Maps a row of the Products table and runs its SQL in the same shape as the process type record,
' except that Insert places each new product at the end of the order. Insert first reads the
' highest [Order] through the same command, stores one more than it in the record, and then
' inserts. Update writes the fields back, and both Insert and Update register with DataSyncHelper
' only on success. The shared SelectOne and SelectAll return readers that also carry LastEditDate
' and CreationDate, and Delete goes through CheckAllowDelete before removing a row.
Imports System.ComponentModel
Imports WellaBex.CommonData
Public NotInheritable Class TProducts
    Implements IHasId
    Private _productId As Guid
    Private _name As String
    Private _description As String
    ''' <summary>
    ''' Insert sets this from the table, not from the caller, so any value assigned before Insert is
    ''' overwritten. Update writes it as held.
    ''' </summary>
    Private _order As Integer
    Private _enabled As Boolean

    Public Property ProductId() As Guid
        Get
            Return _productId
        End Get
        Set(ByVal value As Guid)
            _productId = value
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

    Public Property Description() As String
        Get
            Return _description
        End Get
        Set(ByVal value As String)
            _description = value
        End Set
    End Property

    Public Property Order() As Integer
        Get
            Return _order
        End Get
        Set(ByVal value As Integer)
            _order = value
        End Set
    End Property

    Public Property Enabled() As Boolean
        Get
            Return _enabled
        End Get
        Set(ByVal value As Boolean)
            _enabled = value
        End Set
    End Property


    ''' <summary>
    ''' Returns False without touching the table when CheckAllowDelete refuses. Otherwise it
    ''' deletes the row and, when that succeeds, commits the helper with args, then registers the
    ''' delete for sync, in that order.
    ''' </summary>
    Public Shared Function Delete(ByVal productId As Guid, ByVal args As DeleteArgs) As Boolean
        Dim helper As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(productId)
        If Not helper.Allowed Then
            Return False
        End If
        Dim executionSucceeded As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddParameter("@i_ProductId", productId)
            cmd.ExecuteNonQuery("DELETE FROM [Products] WHERE [ProductId]=@i_ProductId", CommandType.Text, executionSucceeded)
        End Using
        If executionSucceeded Then
            helper.Commit(args)
            DataSyncHelper.RegisterDelete(GetType(TProducts), productId)
        End If
        Return executionSucceeded
    End Function


    ''' <summary>
    ''' The MAX read and the insert share one command, and Update is passed to ExecuteNonQuery as a
    ''' function, as in the other records.
    ''' </summary>
    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim outcome As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            ' the new product goes after the highest order in the db
            Dim _order As Integer = 1
            ' MAX over an empty table is NULL, so the first product gets 1. With a highest
            ' order of 7 the new one gets 8. The local _order hides the field, so only the
            ' inserted row sees it directly; it is copied to the field for the Order property.
            Dim maxResult As Object = cmd.ExecuteScalar("Select Max([Order]) FROM [Products]", CommandType.Text, outcome)
            If maxResult IsNot DBNull.Value Then
                _order += CInt(maxResult)
            End If
            Me._order = _order
            cmd.AddID("@i_Id", _productId)
            cmd.AddParameter("@i_Name", _name)
            cmd.AddParameter("@i_Description", _description)
            cmd.AddParameter("@i_Order", _order)
            cmd.AddParameter("@i_Enabled", _enabled)
            ' Both timestamps take this single value, so a new product has equal CreationDate and
            ' LastEditDate.
            Dim now As DateTime = DateTime.UtcNow
            cmd.AddParameter("@LastEdit", now)
            cmd.AddParameter("@Creation", now)
            ' outcome was already set by the MAX read, and this call overwrites it, so the result
            ' and the branch below reflect only the insert.
            cmd.ExecuteNonQuery("INSERT INTO [Products] ([ProductId],[Name],[Description],[Order],[Enabled],[LastEditDate],[CreationDate]) VALUES (@i_Id,@i_Name,@i_Description,@i_Order,@i_Enabled,@LastEdit,@Creation)", Function() Me.Update(parentItem), outcome)

        End Using
        ' On failure the id is emptied, but the field Order keeps the value computed above.
        If Not outcome Then
            _productId = Guid.Empty
        Else
            DataSyncHelper.RegisterInsert(Me, parentItem)
        End If
        Return outcome
    End Function

    ''' <summary>
    ''' Unlike the process type reader, this one also returns both audit dates.
    ''' </summary>
    Public Shared Function SelectOne(ByVal productId As Guid) As ExclusiveDataReader

        Dim outcome As Boolean = False
        Dim reader As ExclusiveDataReader
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand()
            cmd.AddParameter("@i_ProductId", productId)
            reader = cmd.ExecuteReader("SELECT [ProductId],[Name],[Description],[Order],[Enabled],LastEditDate,CreationDate FROM [Products] WHERE [ProductId]=@i_ProductId", CommandType.Text, outcome)
        End Using
        Return reader
    End Function

    Public Shared Function SelectAll() As ExclusiveDataReader

        Dim outcome As Boolean = False
        Dim reader As ExclusiveDataReader
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand()
            ' Sorted by Name, even though Insert maintains the Order column.
            reader = cmd.ExecuteReader("SELECT [ProductId],[Name],[Description],[Order],[Enabled],LastEditDate,CreationDate FROM [Products] ORDER BY [Name]", CommandType.Text, outcome)

        End Using
        Return reader
    End Function

    ''' <summary>
    ''' Writes Order as held and renumbers no other row; CreationDate stays as inserted.
    ''' </summary>
    Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim outcome As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddParameter("@i_ProductId", _productId)
            cmd.AddParameter("@i_Name", _name)
            cmd.AddParameter("@i_Description", _description)
            cmd.AddParameter("@i_Order", _order)
            cmd.AddParameter("@i_Enabled", _enabled)
            ' AddTimestamp supplies the @LastEditDate that the statement refers to.
            cmd.AddTimestamp()
            cmd.ExecuteNonQuery("UPDATE [Products] SET [Name]=@i_Name,[Description]=@i_Description,[Order]=@i_Order,[Enabled]=@i_Enabled,[LastEditDate]=@LastEditDate WHERE [ProductId]=@i_ProductId", CommandType.Text, outcome)
        End Using
        If outcome Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return outcome
    End Function

    ''' <summary>
    ''' Private IHasId implementation returning ProductId.
    ''' </summary>
    Private ReadOnly Property Id As Guid Implements IHasId.Id
        Get
            Return ProductId
        End Get
    End Property
End Class
