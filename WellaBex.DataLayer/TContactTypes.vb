' Reads and writes the ContactTypes table, and reads the ContactContactTypes link table to find
' which types belong to which contacts. Insert gives each new type the next Order value after the
' current highest and keeps that value on the object. Update writes whatever Order the object
' holds. Like the other writers, each change is registered with DataSyncHelper only when it
' succeeds. SelectAllWithContacts returns only link pairs, and retries without a filter when the
' filtered query fails with AccessViolationException.
Imports WellaBex.CommonData

Public NotInheritable Class TContactTypes
    Implements IHasId
    Private _contactTypeId As Guid
    Private _name As String
    Private _description As String
    Private _order As Integer
    Private _enabled As Boolean

    Public Property ContactTypeId() As Guid
        Get
            Return _contactTypeId
        End Get
        Set(ByVal value As Guid)
            _contactTypeId = value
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

#Region "Delete"

    ''' <summary>
    ''' Returns False with no SQL run when CheckAllowDelete refuses. Commit and RegisterDelete
    ''' follow the delete only when it reports success. Rows in ContactContactTypes are not
    ''' touched here.
    ''' </summary>
    Public Shared Function Delete(ByVal contactTypeId As Guid, ByVal args As DeleteArgs) As Boolean
        Dim deleteCheck As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(contactTypeId)
        If Not deleteCheck.Allowed Then
            Return False
        End If
        Dim result As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            command.AddParameter("@i_ContactTypeId", contactTypeId)
            command.ExecuteNonQuery("DELETE FROM [ContactTypes] WHERE [ContactTypeId]=@i_ContactTypeId", CommandType.Text, result)
        End Using
        If result Then deleteCheck.Commit(args)
        If result Then DataSyncHelper.RegisterDelete(GetType(TContactTypes), contactTypeId)
        Return result
    End Function

#End Region

#Region "Insert"

    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim result As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            ' Reads the current highest Order on the same command, before the insert parameters
            ' are added.
            Dim obj As Object = command.ExecuteScalar("Select Max([Order]) FROM [ContactTypes]", CommandType.Text, result)
            Dim order As Integer = 1
            ' An empty table returns DBNull, and the new type gets Order 1. With a highest Order
            ' of 4, the new type gets 5. A Nothing result would also give 1, because CInt(Nothing)
            ' is 0.
            If obj IsNot DBNull.Value Then
                order = order + CInt(obj)
            End If
            ' The computed value is kept on the object, so a later Update writes the same Order
            ' back rather than the one set before Insert.
            _order = order
            command.AddID("@i_Id", _contactTypeId)
            command.AddParameter("@i_Name", _name)
            command.AddParameter("@i_Description", _description)
            command.AddParameter("@i_Order", order)
            command.AddParameter("@i_Enabled", _enabled)
            Dim utcNow As DateTime = Date.UtcNow
            command.AddParameter("@LastEdit", utcNow)
            command.AddParameter("@Creation", utcNow)
            command.ExecuteNonQuery(
                "INSERT INTO [ContactTypes] " & _
                "([ContactTypeId],[Name],[Description],[Order],[Enabled],[LastEditDate],[CreationDate]) " & _
                "VALUES " & _
                "(@i_Id,@i_Name,@i_Description,@i_Order,@i_Enabled,@LastEdit,@Creation)",
                Function() Update(parentItem), result)
        End Using
        ' A failed insert clears the key, so the object is no longer tied to a row.
        If Not result Then
            _contactTypeId = System.Guid.Empty
        Else
            DataSyncHelper.RegisterInsert(Me, parentItem)
        End If
        Return result
    End Function

#End Region

#Region "SelectAll"

    Public Shared Function SelectAll() As ExclusiveDataReader
        Dim result As ExclusiveDataReader
        Dim executionSucceeded As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            ' Sorted by Name, not by Order. The date columns are included here, unlike in
            ' SelectOne and SelectAllForContact.
            result = command.ExecuteReader("SELECT [ContactTypeId],[Name],[Description],[Order],[Enabled],LastEditDate,CreationDate FROM [ContactTypes] ORDER BY [Name]", CommandType.Text, executionSucceeded)
        End Using
        Return result
    End Function

#End Region

#Region "SelectAllForContact"

    Public Shared Function SelectAllForContact(ByVal contactId As Guid) As ExclusiveDataReader
        Dim result As ExclusiveDataReader
        Dim executionSucceeded As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            command.AddParameter("@i_ContactId", contactId)
            ' Returns the types linked to the contact through ContactContactTypes. A contact with
            ' no links gives an empty reader.
            result = command.ExecuteReader("SELECT [ContactTypeId],[Name],[Description],[Order],[Enabled] FROM [ContactTypes] WHERE [ContactTypeId] IN (SELECT ContactContactTypes.ContactTypeId FROM ContactContactTypes WHERE [ContactId] = @i_ContactId)", CommandType.Text, executionSucceeded)
        End Using
        Return result
    End Function

    ''' <summary>
    '''     Load all of the contacttypes id for a list of contacts.  
    ''' </summary>
    ''' <param name="ids">A list of contact ids. If null is passed all rows will be returned.</param>
    Public Shared Function SelectAllWithContacts(ByVal ids As IEnumerable(Of Guid)) As ExclusiveDataReader
        Try
            Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
                Dim where As String = ""
                ' AppendWhereIDs fills where from ids. When it leaves where empty, the query runs
                ' with no WHERE clause.
                DatabaseHelper.AppendWhereIDs(where, "ContactId", ids)
                If where.Length > 0 Then
                    where = " WHERE " & where
                End If
                ' Only ContactTypeID and ContactID pairs are returned. Callers match them against
                ' types loaded separately.
                Return command.ExecuteReader("Select ContactTypeID,ContactID from ContactContactTypes" & where)
            End Using

        Catch x As AccessViolationException
            If ids Is Nothing Then 'If all items were requested there is a problem with the code
                Throw
            Else ' otherwise too many items where request used a list of specific customers.
                ' The retry passes Nothing, so the caller gets every link row, including rows for
                ' contacts it did not ask for. If the unfiltered query also fails with this
                ' exception, it is rethrown, so the retry happens at most once.
                Return SelectAllWithContacts(Nothing)
            End If

        End Try

    End Function

#End Region

#Region "SelectOne"

    Public Shared Function SelectOne(ByVal contactTypeId As Guid) As ExclusiveDataReader
        Dim result As ExclusiveDataReader
        Dim executionSucceeded As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            command.AddParameter("@i_ContactTypeId", contactTypeId)
            ' Only the five type columns are returned, without the date columns.
            result = command.ExecuteReader("SELECT [ContactTypeId],[Name],[Description],[Order],[Enabled] FROM [ContactTypes] WHERE [ContactTypeId]=@i_ContactTypeId", CommandType.Text, executionSucceeded)
        End Using
        Return result
    End Function

#End Region

#Region "Update"

    ''' <summary>
    ''' Update writes Order from _order as it stands, and does not recompute it the way Insert does.
    ''' </summary>
    Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim result As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            command.AddParameter("@i_ContactTypeId", _contactTypeId)
            command.AddParameter("@i_Name", _name)
            command.AddParameter("@i_Description", _description)
            command.AddParameter("@i_Order", _order)
            command.AddParameter("@i_Enabled", _enabled)
            command.AddTimestamp()
            command.ExecuteNonQuery(
                "UPDATE [ContactTypes] SET " & _
                "[Name]=@i_Name,[Description]=@i_Description,[Order]=@i_Order,[Enabled]=@i_Enabled,[LastEditDate]=@LastEditDate " & _
                "WHERE [ContactTypeId] = @i_ContactTypeId", _
                CommandType.Text, result)
        End Using
        If result Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return result
    End Function

#End Region

#Region "IHasId"

    ''' <summary>
    ''' This is private, so ContactTypeId is exposed as Id only through IHasId.
    ''' </summary>
    Private ReadOnly Property HasID_Id() As Guid Implements IHasId.Id
        Get
            Return ContactTypeId
        End Get
    End Property

#End Region

End Class
