' Manages the ContactProducts catalogue and reads which products are linked to which contacts
' through the ContactContactProducts table. Properties mirror the product columns; Insert appends
' at the next display order, Update rewrites by id, and Delete needs DatabaseHelper's permission
' before it runs and commits. Every successful write or delete is reported to DataSyncHelper.
' SelectForContact and SelectAllWithContacts read through the link table, but nothing in this
' class writes to it.
Imports WellaBex.CommonData

Public NotInheritable Class TContactProducts
    Implements WellaBex.IHasId

#Region "Properties"
    Private _contactProductId As Guid

    Public Property ContactProductId() As Guid
        Get
            Return _contactProductId
        End Get
        Set(ByVal value As Guid)
            _contactProductId = Value
        End Set
    End Property

    Private _name As String
    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = Value
        End Set
    End Property

    Private _description As String
    Public Property Description() As String
        Get
            Return _description
        End Get
        Set(ByVal value As String)
            _description = Value
        End Set
    End Property

    ''' <summary>
    ''' Insert assigns one more than the largest stored Order; callers can change it afterwards
    ''' through Update.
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
    ''' Stops with False when DatabaseHelper refuses the id. Only the ContactProducts row is
    ''' deleted; link rows in ContactContactProducts are not touched by this statement. Commit with
    ''' args and the DataSyncHelper delete record happen only after the DELETE succeeds.
    ''' </summary>
    Public Shared Function Delete(ByVal contactProductId As Guid, ByVal args As DeleteArgs) As Boolean
        Dim Helper = DatabaseHelper.Instance.CheckAllowDelete(contactProductId)
        If Not Helper.Allowed Then
            Return False
        End If
        Dim executionSucceeded As Boolean = False
        Using CH As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            CH.AddParameter("@i_ContactProductId", contactProductId)
            CH.ExecuteNonQuery("DELETE FROM [ContactProducts] WHERE [ContactProductId]=@i_ContactProductId", CommandType.Text, executionSucceeded)
        End Using
        If executionSucceeded Then Helper.Commit(args)

        If executionSucceeded Then DataSyncHelper.RegisterDelete(GetType(TContactProducts), contactProductId)

        Return executionSucceeded
    End Function

    ''' <summary>
    ''' Takes the next Order from Max([Order]) on the same command: a maximum of 7 gives 8, and an
    ''' empty table returns DBNull and leaves 1. _order is set before the insert runs, so it keeps
    ''' the new value even if the insert fails, while the id goes back to Guid.Empty in that case.
    ''' Both timestamps share one UTC value, and the delegate given to ExecuteNonQuery runs Update
    ''' with the same parentItem.
    ''' </summary>
    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim executionSucceeded As Boolean = False
        Using CH As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            Dim obj As Object
            Dim nextOrder As Integer = 1
            obj = CH.ExecuteScalar("Select Max([Order]) FROM [ContactProducts]", CommandType.Text, executionSucceeded)
            ' Max Order will equal null if no rows exist.
            ' So test to see if value is DBNull.
            If obj IsNot DBNull.Value Then
                nextOrder += CType(obj, Integer)
            End If
            _order = nextOrder

            CH.AddID("@i_Id", _contactProductId)
            CH.AddParameter("@i_Name", _name)
            CH.AddParameter("@i_Description", _description)
            CH.AddParameter("@i_Order", nextOrder)
            CH.AddParameter("@i_Enabled", _enabled)
            Dim ts As DateTime = DateTime.UtcNow
            CH.AddParameter("@LastEdit", ts)
            CH.AddParameter("@Creation", ts)
            CH.ExecuteNonQuery("INSERT INTO [ContactProducts] ([ContactProductId],[Name],[Description],[Order],[Enabled],[LastEditDate],[CreationDate]) VALUES (@i_Id,@i_Name,@i_Description,@i_Order,@i_Enabled,@LastEdit,@Creation)", Function() Update(parentItem), executionSucceeded)
        End Using
        If Not executionSucceeded Then
            _contactProductId = Guid.Empty
        Else
            DataSyncHelper.RegisterInsert(Me, parentItem)
        End If
        Return executionSucceeded
    End Function

    ''' <summary>
    ''' Returns every product, whether Enabled is set or not.
    ''' </summary>
    Public Shared Function SelectAll() As ExclusiveDataReader
        Dim executionSucceeded As Boolean = False
        Dim dr As ExclusiveDataReader
        Using CH As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            ' Ordered by Name, not Order. Unlike SelectForContact, this also returns
            ' LastEditDate and CreationDate.
            dr = CH.ExecuteReader("SELECT [ContactProductId],[Name],[Description],[Order],[Enabled],LastEditdate,CreationDate FROM [ContactProducts] ORDER BY [Name]", CommandType.Text, executionSucceeded)
        End Using
        Return dr
    End Function

    ''' <summary>
    ''' A product is chosen by membership in the contact's ContactContactProducts rows; IN filters
    ''' rather than joins, so a product linked twice still appears once. No timestamp columns are
    ''' returned.
    ''' </summary>
    Public Shared Function SelectForContact(ByVal contactId As Guid) As ExclusiveDataReader
        Dim executionSucceeded As Boolean = False
        Dim dr As ExclusiveDataReader
        Using CH As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            CH.AddParameter("@i_ContactId", contactId)
            dr = CH.ExecuteReader("SELECT [ContactProductId],[Name],[Description],[Order],[Enabled]" &
                                  " FROM [ContactProducts]" &
                                  " WHERE [ContactProductId] IN (SELECT ContactContactProducts.ContactProductId FROM ContactContactProducts WHERE [ContactId] = @i_ContactId)",
                                  CommandType.Text, executionSucceeded)
        End Using
        Return dr
    End Function

    ''' <summary>
    ''' CAUTION: This can get slow with large tables and many contacts.
    ''' </summary>
    Public Shared Function SelectAllWithContacts(ids As IEnumerable(Of Guid)) As ExclusiveDataReader
        ' Returns raw ContactProductId and ContactID link rows for the given contacts.
        ' AppendWhereIDs fills SQL with the ContactId condition, and WHERE is prefixed only when
        ' that text is non-empty, so an empty condition reads every link row. An
        ' AccessViolationException leads to one retry with ids set to Nothing; if ids were already
        ' Nothing the exception is rethrown, which ends the recursion.
        Try
            Dim dr As ExclusiveDataReader
            Using CH As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
                Dim SQL = ""
                DatabaseHelper.AppendWhereIDs(SQL, "ContactId", ids)
                If SQL.Length > 0 Then SQL = " WHERE " & SQL

                dr = CH.ExecuteReader("Select ContactProductId,ContactID from ContactContactProducts" & SQL)
            End Using
            Return dr
        Catch ex As AccessViolationException
            If ids Is Nothing Then Throw
            Return SelectAllWithContacts(Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Reads one product with its timestamps; an unknown id gives an empty result.
    ''' </summary>
    Public Shared Function SelectOne(ByVal contactProductId As Guid) As ExclusiveDataReader
        Dim executionSucceeded As Boolean = False
        Dim dr As ExclusiveDataReader
        Using CH As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            CH.AddParameter("@i_ContactProductId", contactProductId)
            dr = CH.ExecuteReader("SELECT [ContactProductId],[Name],[Description],[Order],[Enabled],LastEditDate,CreationDate FROM [ContactProducts] WHERE [ContactProductId]=@i_ContactProductId", CommandType.Text, executionSucceeded)
        End Using
        Return dr
    End Function

    ''' <summary>
    ''' Rewrites Name, Description, Order and Enabled by id and stamps LastEditDate through
    ''' AddTimestamp, leaving CreationDate as it is. An id of Guid.Empty gets no Insert fallback
    ''' here, so this call never inserts an unsaved product.
    ''' </summary>
    Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim executionSucceeded As Boolean = False
        Using CH As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            CH.AddParameter("@i_ContactProductId", _contactProductId)
            CH.AddParameter("@i_Name", _name)
            CH.AddParameter("@i_Description", _description)
            CH.AddParameter("@i_Order", _order)
            CH.AddParameter("@i_Enabled", _enabled)
            CH.AddTimestamp()
            CH.ExecuteNonQuery("UPDATE [ContactProducts] SET [Name]=@i_Name,[Description]=@i_Description,[Order]=@i_Order,[Enabled]=@i_Enabled,[LastEditDate]=@LastEditDate WHERE [ContactProductId] = @i_ContactProductId", CommandType.Text, executionSucceeded)
        End Using
        If executionSucceeded Then DataSyncHelper.RegisterUpdate(Me, parentItem)

        Return executionSucceeded
    End Function
#End Region

    ''' <summary>
    ''' Private, so the id is reachable only via IHasId.
    ''' </summary>
    Private ReadOnly Property Id As Guid Implements IHasId.Id
        Get
            Return ContactProductId
        End Get
    End Property
End Class
