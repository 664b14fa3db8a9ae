' Maps rows of the AccountProducts table to objects and holds their SQL, plus reads of the
' AccountAccountProducts table that links products to accounts. Insert and Update send the
' instance's fields. The shared Delete and Select methods take ids and return readers or a success
' flag without needing an instance. Successful writes are registered with DataSyncHelper. Delete
' here runs its DELETE directly, with no permission check first.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient
Imports System.Collections.Generic

Imports WellaBex.IntegrationServices
Imports WellaBex.CommonData.Objects

''' <summary>
''' Implements IHasId through AccountProductId, so generic id-based code addresses the row through
''' that key.
''' </summary>
Public NotInheritable Class TAccountProducts
    Implements IHasId

    Private _accountProductId As Guid
    Private _name As String
	Private _description As String
	''' <summary>
	''' Display position; Insert replaces it with one more than the table's highest order, and
	''' Update writes it unchanged.
	''' </summary>
	Private _order As Integer
    Private _enabled As Boolean

    Public Property AccountProductId() As Guid Implements IHasId.Id
        Get
            Return _accountProductId
        End Get
        Set(ByVal Value As Guid)
            _accountProductId = Value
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


    ''' <summary>
    ''' Leaves the id at Guid.Empty and the other fields at their defaults until set.
    ''' </summary>
    Sub New()
    End Sub

    ''' <summary>
    ''' Deletes by id without a prior allow check; the sync registration happens only when the
    ''' statement succeeded, and that same flag is returned.
    ''' </summary>
    Public Shared Function Delete(ByVal accountProductId As Guid) As Boolean
        Dim executionSucceeded As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)

            cmd.AddParameter("@i_AccountProductId", accountProductId)
            cmd.ExecuteNonQuery("DELETE FROM [AccountProducts] WHERE [AccountProductId]=@i_AccountProductId", CommandType.Text, executionSucceeded)

        End Using

        If executionSucceeded Then DataSyncHelper.RegisterDelete(GetType(TAccountProducts), accountProductId)
        Return executionSucceeded
    End Function

    Public Function Insert(ByVal parentItem As CommonData.IHasAuditInfo) As Boolean
        Dim success As Boolean = False

        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            Dim nextOrder As Integer = 1

            ' With no products yet MAX returns DBNull and the order starts at 1; otherwise it is
            ' the highest existing order plus one, so 7 becomes 8.
            Dim result As Object = cmd.ExecuteScalar("Select Max([Order]) FROM [AccountProducts]", CommandType.Text, success)
            If result IsNot DBNull.Value Then
                nextOrder = nextOrder + CType(result, Integer)
            End If

            cmd.AddID("@i_Id", _accountProductId)
            cmd.AddParameter("@i_Name", _name)
            cmd.AddParameter("@i_Description", _description)
            ' The new order is stored in the object before the insert and is kept even if the
            ' insert fails; only the id is reset.
            _order = nextOrder
            cmd.AddParameter("@i_Order", nextOrder)
            cmd.AddParameter("@i_Enabled", _enabled)

            ' A single UTC instant is used for both creation and last-edit dates.
            Dim now As DateTime = DateTime.UtcNow
            cmd.AddParameter("@LastEdit", now)
            cmd.AddParameter("@Creation", now)

            ' The lambda gives ExecuteNonQuery a way to call Update on this object; CommandHelper
            ' decides when it is used.
            cmd.ExecuteNonQuery("INSERT INTO [AccountProducts] ([AccountProductId],[Name], [Description], [Order], [Enabled],[LastEditDate],[CreationDate]) VALUES (@i_Id, @i_Name, @i_Description, @i_Order, @i_Enabled,@LastEdit,@Creation)", Function() Me.Update(parentItem), success)
        End Using
        ' Failure clears the id; success registers the insert with the parent item.
        If Not success Then
            _accountProductId = Guid.Empty    ' back
        Else
            DataSyncHelper.RegisterInsert(Me, parentItem)
        End If
        Return success
    End Function

    ''' <summary>
    ''' Lists the columns explicitly and sorts by Name rather than by Order.
    ''' </summary>
    Public Shared Function SelectAll() As ExclusiveDataReader
        Dim executionSucceeded As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Return cmd.ExecuteReader("SELECT [AccountProductId], [Name], [Description], [Order], [Enabled], LastEditDate,CreationDate FROM [AccountProducts] ORDER BY [Name]", CommandType.Text, executionSucceeded)
        End Using
    End Function

    ''' <summary>
    ''' Returns every account-to-product link pair with no filter, one row per link.
    ''' </summary>
    Public Shared Function SelectAccountProductIDWithAccountID() As ExclusiveDataReader
        Dim executionSucceeded As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Return cmd.ExecuteReader("SELECT [AccountId], [AccountProductId] FROM [AccountAccountProducts]", CommandType.Text, executionSucceeded)
        End Using
    End Function

    ''' <summary>
    ''' The subquery collects the product ids linked to this account, so an account with no links
    ''' yields an empty result.
    ''' </summary>
    Public Shared Function SelectForAccount(ByVal accountId As Guid) As ExclusiveDataReader
        Dim executionSucceeded As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            cmd.AddParameter("@i_AccountId", accountId)

            Return cmd.ExecuteReader("SELECT [AccountProductId], [Name], [Description], [Order], [Enabled], LastEditDate,CreationDate FROM [AccountProducts] WHERE [AccountProductId] IN (SELECT AccountAccountProducts.AccountProductId FROM AccountAccountProducts WHERE [AccountId] = @i_AccountId)", CommandType.Text, executionSucceeded)
        End Using
    End Function

    ''' <summary>
    ''' Returns the same columns as SelectAll for the single product with this id.
    ''' </summary>
    Public Shared Function SelectOne(ByVal accountProductId As Guid) As ExclusiveDataReader
        Dim executionSucceeded As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)

            cmd.AddParameter("@i_AccountProductId", accountProductId)
            Return cmd.ExecuteReader("SELECT [AccountProductId], [Name], [Description], [Order], [Enabled], LastEditDate,CreationDate FROM [AccountProducts] WHERE [AccountProductId]=@i_AccountProductId", CommandType.Text, executionSucceeded)
        End Using
    End Function

    ''' <summary>
    ''' Writes every field back, including Order as currently held, for the row with this id;
    ''' CreationDate is not changed.
    ''' </summary>
    Public Function Update(ByVal parentItem As CommonData.IHasAuditInfo) As Boolean
        Dim success As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)

            cmd.AddParameter("@i_AccountProductId", _accountProductId)
            cmd.AddParameter("@i_Name", _name)
            cmd.AddParameter("@i_Description", _description)
            cmd.AddParameter("@i_Order", _order)
            cmd.AddParameter("@i_Enabled", _enabled)
			
            ' Supplies the @LastEditDate value that the statement uses but that is not added
            ' above.
            cmd.AddTimestamp()

            cmd.ExecuteNonQuery("UPDATE [AccountProducts] SET [Name]=@i_Name, [Description]=@i_Description, [Order]=@i_Order, [Enabled]=@i_Enabled,[LastEditDate]=@LastEditDate WHERE [AccountProductId] = @i_AccountProductId", CommandType.Text, success)
        End Using
        ' DataSyncHelper hears about the update only when the statement succeeded.
        If success Then DataSyncHelper.RegisterUpdate(Me, parentItem)

        Return success
    End Function

    ''' <summary>
    ''' Reads link pairs limited to the given account ids. If AppendWhereIDs leaves the clause
    ''' empty, no WHERE is added and every link row is returned.
    ''' </summary>
    Public Shared Function SelectAllWithAccounts(ByVal ids As HashSet(Of Guid)) As ExclusiveDataReader
        Try
            Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
                Dim whereClause As String = ""
                DatabaseHelper.AppendWhereIDs(whereClause, "[AccountId]", ids)
                ' WHERE is prefixed only when a condition was produced, so the condition string
                ' from AppendWhereIDs must not carry its own WHERE.
                If whereClause.Length > 0 Then whereClause = " WHERE " + whereClause
                Return cmd.ExecuteReader("SELECT [AccountProductId],[AccountId] FROM [AccountAccountProducts]" + whereClause)
            End Using
        Catch ex As AccessViolationException
            If ex Is Nothing Then
                Throw
            End If
            ' retry without filtering.
            Return SelectAllWithAccounts(Nothing)


        End Try
    End Function
End Class
