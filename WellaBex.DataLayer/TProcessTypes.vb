' Maps one row of the ProcessTypes table to a mutable record holding an id, name, description,
' order and enabled flag, and runs that table's SQL. Insert and Update write the fields through
' DatabaseHelper commands and register the change with DataSyncHelper only when the statement
' succeeds. The shared SelectOne and SelectAll return readers for the caller to read rows from,
' and the shared Delete goes through CheckAllowDelete first. Insert hands Update to the insert
' command as a function, and a failed Insert clears the id so the record no longer carries a key.
Imports System.ComponentModel
Imports WellaBex.CommonData
Public NotInheritable Class TProcessTypes
    Implements IHasId
    ''' <summary>
    ''' Primary key of the row. Insert, Update and the IHasId Id all read it, and a failed Insert
    ''' resets it to Guid.Empty.
    ''' </summary>
    Private _processTypeId As Guid
    Private _name As String
    Private _description As String
    Private _order As Integer
    Private _enabled As Boolean

    Public Property ProcessTypeId() As Guid
        Get
            Return _processTypeId
        End Get
        Set(ByVal value As Guid)
            _processTypeId = value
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

    ''' <summary>
    ''' Stored in the [Order] column. Insert writes whatever value was set, without looking at the
    ''' highest order already in the table.
    ''' </summary>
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

    Public Sub New()
    End Sub


    ''' <summary>
    ''' A refused CheckAllowDelete returns False with the table untouched. Otherwise it deletes and,
    ''' when that succeeds, commits the helper with args, then registers the delete for sync.
    ''' </summary>
    Public Shared Function Delete(ByVal processTypeId As Guid, ByVal args As DeleteArgs) As Boolean
        Dim helper As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(processTypeId)
        If Not helper.Allowed Then
            Return False
        End If
        Dim executionSucceeded As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddParameter("@i_ProcessTypeId", processTypeId)
            cmd.ExecuteNonQuery("DELETE FROM [ProcessTypes] WHERE [ProcessTypeId]=@i_ProcessTypeId", CommandType.Text, executionSucceeded)
        End Using
        If executionSucceeded Then
            helper.Commit(args)
            DataSyncHelper.RegisterDelete(GetType(TProcessTypes), processTypeId)
        End If
        Return executionSucceeded
    End Function


    ''' <summary>
    ''' parentItem is never written to the table; it only goes on to Update and to
    ''' DataSyncHelper.RegisterInsert.
    ''' </summary>
    Public Function Insert(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim outcome As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddID("@i_Id", _processTypeId)
            cmd.AddParameter("@i_Name", _name)
            cmd.AddParameter("@i_Description", _description)
            cmd.AddParameter("@i_Order", _order)
            cmd.AddParameter("@i_Enabled", _enabled)
            ' One UtcNow read feeds both timestamps, so a new row starts with LastEditDate equal
            ' to CreationDate.
            Dim now As DateTime = DateTime.UtcNow
            cmd.AddParameter("@LastEdit", now)
            cmd.AddParameter("@Creation", now)
            ' In place of a CommandType, ExecuteNonQuery receives a function that runs Update on
            ' this same record with the same parentItem. The call sets outcome.
            cmd.ExecuteNonQuery("INSERT INTO [ProcessTypes] ([ProcessTypeId],[Name],[Description],[Order],[Enabled],[LastEditDate],[CreationDate]) VALUES (@i_Id,@i_Name,@i_Description,@i_Order,@i_Enabled,@LastEdit,@Creation)", Function() Me.Update(parentItem), outcome)

        End Using
        ' A failed insert empties the id, so code that checks ProcessTypeId afterwards sees
        ' Guid.Empty rather than a key that is not in the table.
        If Not outcome Then
            _processTypeId = Guid.Empty
        Else
            DataSyncHelper.RegisterInsert(Me, parentItem)
        End If
        Return outcome
    End Function

    ''' <summary>
    ''' The parameter named productId is the process type key. The reader is assigned inside the
    ''' Using block and returned after the command is disposed, and outcome is never checked.
    ''' </summary>
    Public Shared Function SelectOne(ByVal productId As Guid) As ExclusiveDataReader
        Dim outcome As Boolean = False
        Dim reader As ExclusiveDataReader
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand()
            cmd.AddParameter("@i_ProcessTypeId", productId)
            reader = cmd.ExecuteReader("SELECT [ProcessTypeId],[Name],[Description],[Order],[Enabled] FROM [ProcessTypes] WHERE [ProcessTypeId]=@i_ProcessTypeId", CommandType.Text, outcome)
        End Using
        Return reader
    End Function

    Public Shared Function SelectAll() As ExclusiveDataReader
        Dim outcome As Boolean = False
        Dim reader As ExclusiveDataReader
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand()
            ' Rows come back sorted by Name, not by the Order column.
            reader = cmd.ExecuteReader("SELECT [ProcessTypeId],[Name],[Description],[Order],[Enabled] FROM [ProcessTypes] ORDER BY [Name]", CommandType.Text, outcome)

        End Using
        Return reader
    End Function

    ''' <summary>
    ''' Writes every field back to the row keyed by ProcessTypeId and leaves CreationDate as
    ''' inserted. Only a successful update is registered for sync.
    ''' </summary>
    Public Function Update(ByVal parentItem As IHasAuditInfo) As Boolean
        Dim outcome As Boolean = False
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddParameter("@i_ProcessTypeId", _processTypeId)
            cmd.AddParameter("@i_Name", _name)
            cmd.AddParameter("@i_Description", _description)
            cmd.AddParameter("@i_Order", _order)
            cmd.AddParameter("@i_Enabled", _enabled)
            ' The statement refers to @LastEditDate, which no line here adds by name, so it comes
            ' from AddTimestamp.
            cmd.AddTimestamp()
            cmd.ExecuteNonQuery("UPDATE [ProcessTypes] SET [Name]=@i_Name,[Description]=@i_Description,[Order]=@i_Order,[Enabled]=@i_Enabled,[LastEditDate]=@LastEditDate WHERE [ProcessTypeId]=@i_ProcessTypeId", CommandType.Text, outcome)

        End Using
        If outcome Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return outcome
    End Function

    ''' <summary>
    ''' Declared Private, so the key is reachable only through the IHasId interface; it returns
    ''' ProcessTypeId.
    ''' </summary>
    Private ReadOnly Property Id As Guid Implements IHasId.Id
        Get
            Return ProcessTypeId
        End Get
    End Property
End Class
