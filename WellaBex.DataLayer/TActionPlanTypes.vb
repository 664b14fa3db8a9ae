Imports WellaBex.CommonData
''' <summary>
''' Contains data access logic for working with the ActionPlanTypes table of the database
''' </summary>
Public NotInheritable Class TActionPlanTypes
    Implements IHasId

#Region "Properties"
    Private _actionPlanTypeId As Guid
    Private _name As String
    Private _description As String
    Private _order As Integer
    Private _enabled As Boolean

    Public Property ActionPlanTypeId() As Guid
        Get
            Return _actionPlanTypeId
        End Get
        Set(ByVal value As Guid)
            _actionPlanTypeId = value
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

#End Region

    ''' <summary>
    ''' Deletes an action plan type for the given actionPlanTypeId.
    ''' </summary>
    ''' <param name="actionPlanTypeId">Specifies the id of the action plan type record to be deleted.</param>
    ''' <returns>Returns True if successful, else False</returns>
    Public Shared Function Delete(actionPlanTypeId As Guid, args As DeleteArgs) As Boolean

        ' A refused delete returns False before any command is opened, so nothing is deleted or
        ' registered.
        Dim deleteHelper = DatabaseHelper.Instance.CheckAllowDelete(actionPlanTypeId)
        If Not deleteHelper.Allowed Then Return False
        Dim executionSucceeded As Boolean = False
        Using uow = DatabaseHelper.Instance.CreateCommand(True)
            uow.AddParameter("@i_ActionPlanTypeId", actionPlanTypeId)
            uow.ExecuteNonQuery("DELETE FROM [ActionPlanTypes] WHERE [ActionPlanTypeId]=@i_ActionPlanTypeId", CommandType.Text, executionSucceeded)
            ' Commit runs inside the Using block, after the DELETE and before the command is
            ' disposed.
            If executionSucceeded Then deleteHelper.Commit(args)
        End Using
        ' The delete is registered for synchronisation even when the DELETE matched no row.
        If executionSucceeded Then DataSyncHelper.RegisterDelete(GetType(TActionPlanTypes), actionPlanTypeId)
        Return executionSucceeded

    End Function

    ''' <summary>
    ''' Inserts a new actionPlanType record into the database.  The new record's ID field is updated to the new row's ID in the database upon successful Insert
    ''' </summary>
    ''' <returns>Returns True if successful, else returns False</returns>
    Public Function Insert(parentItem As IHasAuditInfo) As Boolean

        Dim executionSucceeded As Boolean = False
        Using uow = DatabaseHelper.Instance.CreateCommand(True)
            uow.AddID("@i_Id", _actionPlanTypeId)
            ' Name and Description are passed without a size limit, unlike Regarding in the
            ' activities table.
            uow.AddParameter("@i_Name", _name)
            uow.AddParameter("@i_Description", _description)
            uow.AddParameter("@i_Order", _order)
            uow.AddParameter("@i_Enabled", _enabled)
            ' One UTC instant fills both date columns, so a new row has equal creation and last
            ' edit dates.
            Dim now As Date = Date.UtcNow
            uow.AddParameter("@LastEdit", now)
            uow.AddParameter("@Creation", now)
            ' The callback calls Update on this object with the same parent item, so if it runs it
            ' overwrites the row with this id with the current values.
            uow.ExecuteNonQuery("INSERT INTO [ActionPlanTypes] ([ActionPlanTypeId],[Name],[Description],[Order],[Enabled],[LastEditDate],[CreationDate]) VALUES (@i_Id,@i_Name,@i_Description,@i_Order,@i_Enabled,@LastEdit,@Creation)", Function() Update(parentItem), executionSucceeded)
        End Using

        ' A failed insert leaves the id as Guid.Empty, and only a successful one is registered for
        ' synchronisation.
        If Not executionSucceeded Then
            _actionPlanTypeId = Guid.Empty
        Else
            DataSyncHelper.RegisterInsert(Me, parentItem)
        End If

        Return executionSucceeded

    End Function

    ''' <summary>
    ''' Returns a specified action plan type given its id
    ''' </summary>
    ''' <param name="productId">Specifies the id of the action plan type record that needs to be returned.</param>
    ''' <returns>Returns a DataReader for iterating over the results</returns>
    Public Shared Function SelectOne(productId As Guid) As ExclusiveDataReader

        Dim returnVal As Boolean = False
        Using uow = DatabaseHelper.Instance.CreateCommand(False)
            uow.AddParameter("@i_ActionPlanTypeId", productId)
            Return uow.ExecuteReader("SELECT [ActionPlanTypeId],[Name],[Description],[Order],[Enabled],LastEditDate,CreationDate FROM [ActionPlanTypes] WHERE [ActionPlanTypeId]=@i_ActionPlanTypeId", CommandType.Text, returnVal)
        End Using

    End Function

    ''' <summary>
    ''' Returns all action plan types from the database.
    ''' </summary>
    ''' <returns>Returns a DataReader for iterating over the results</returns>
    Public Shared Function SelectAll() As ExclusiveDataReader

        Dim returnVal As Boolean = False
        Using uow = DatabaseHelper.Instance.CreateCommand(False)
            ' Rows are sorted by Name; the Order column is returned but not used for sorting.
            Return uow.ExecuteReader("SELECT [ActionPlanTypeId],[Name],[Description],[Order],[Enabled],LastEditDate,CreationDate FROM [ActionPlanTypes] ORDER BY [Name]", CommandType.Text, returnVal)
        End Using

    End Function

    ''' <summary>
    ''' Updates the action plan type's values in the database with the existing object values.
    ''' </summary>
    ''' <returns>Returns true if successful, else false</returns>
    Public Function Update(parentItem As IHasAuditInfo) As Boolean

        Dim executionSucceeded As Boolean = False
        Using uow = DatabaseHelper.Instance.CreateCommand(True)
            uow.AddParameter("@i_ActionPlanTypeId", _actionPlanTypeId)
            uow.AddParameter("@i_Name", _name)
            uow.AddParameter("@i_Description", _description)
            uow.AddParameter("@i_Order", _order)
            uow.AddParameter("@i_Enabled", _enabled)
            ' @LastEditDate in the statement is not added by any AddParameter call here, so
            ' AddTimestamp has to supply it. CreationDate stays as it was.
            uow.AddTimestamp()
            uow.ExecuteNonQuery("UPDATE [ActionPlanTypes] SET [Name]=@i_Name,[Description]=@i_Description,[Order]=@i_Order,[Enabled]=@i_Enabled,[LastEditDate]=@LastEditDate WHERE [ActionPlanTypeId]=@i_ActionPlanTypeId", CommandType.Text, executionSucceeded)
        End Using
        ' The update is registered for synchronisation whether or not a row was changed.
        If executionSucceeded Then DataSyncHelper.RegisterUpdate(Me, parentItem)

        Return executionSucceeded

    End Function

    ''' <summary>
    ''' Only reachable through IHasId; it returns ActionPlanTypeId.
    ''' </summary>
    Private ReadOnly Property Id As Guid Implements IHasId.Id
        Get
            Return ActionPlanTypeId
        End Get
    End Property
End Class
