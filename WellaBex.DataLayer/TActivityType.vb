' Reads and writes rows of the ActivityTypes table. Each operation opens its own CommandHelper
' from DatabaseHelper.Instance and learns whether it succeeded from the result flag it passes to
' the execute call. The shared methods cover lookup, deletion and a minimal insert by id and name,
' while the instance Insert and Update persist the object's fields. New rows get an Order one past
' the current maximum. Each write that succeeds is then registered with DataSyncHelper as an
' insert, update or delete.
Imports System.Data.Common

<TableNameAttribute("ActivityTypes")> _
Public NotInheritable Class TActivityType
    Implements IHasId

    Public Const TABLE_NAME As String = "ActivityTypes"

    ''' <summary>
    ''' Fixed ids of particular activity types, exposed through the shared read-only properties
    ''' below so callers can compare an ActivityTypeId against them.
    ''' </summary>
    Private Shared ReadOnly _activityTypeMeetingID As New Guid("38e9906b-b5c4-4847-a498-47d513ba05fe")
    Private Shared ReadOnly _activityTypeEmailID As New Guid("9fcd59cb-abf4-4acc-bde8-4228d97a2d7c")
    Private Shared ReadOnly _activityTypeMailSystemTaskID As New Guid("77E5F5DD-79AA-42BE-950B-810159169DBB")

    Private _activityTypeId As Guid
    Private _name, _description As String
    Private _order As Integer
    Private _enabled As Boolean

    Public Shared ReadOnly Property ActivityTypeMeetingID() As Guid
        Get
            Return _activityTypeMeetingID
        End Get
    End Property

    Public Shared ReadOnly Property ActivityTypeEmailID() As Guid
        Get
            Return _activityTypeEmailID
        End Get
    End Property

    Public Shared ReadOnly Property ActivityTypeMailSystemTaskID() As Guid
        Get
            Return _activityTypeMailSystemTaskID
        End Get
    End Property

    Public Property ActivityTypeId() As Guid
        Get
            Return Me._activityTypeId
        End Get
        Set(ByVal value As Guid)
            Me._activityTypeId = value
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

    Public Property [Order]() As Integer
        Get
            Return Me._order
        End Get
        Set(ByVal value As Integer)
            Me._order = value
        End Set
    End Property

    Public Property [Enabled]() As Boolean
        Get
            Return Me._enabled
        End Get
        Set(ByVal value As Boolean)
            Me._enabled = value
        End Set
    End Property

    ''' <summary>
    ''' Returns False without touching the table when CheckAllowDelete refuses. Otherwise the row is
    ''' deleted and, only if that succeeds, the delete helper is committed and then the removal is
    ''' registered for synchronisation.
    ''' </summary>
    Public Shared Function Delete(ByVal ActivityTypeId As Guid, args As DeleteArgs) As Boolean
        Dim helper = DatabaseHelper.Instance.CheckAllowDelete(ActivityTypeId)
        If Not helper.Allowed Then Return False
        Dim result As Boolean
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            oDatabaseHelper.AddParameter("@i_ActivityTypeId", ActivityTypeId)
            oDatabaseHelper.ExecuteNonQuery( _
                "DELETE FROM [ActivityTypes] WHERE [ActivityTypeId]=@i_ActivityTypeId", CommandType.Text, result)
        End Using
        If result Then
            helper.Commit(args)
            DataSyncHelper.RegisterDelete(GetType(TActivityType), ActivityTypeId)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Stores the object as a new row, assigns it the next Order value and stamps the creation and
    ''' last-edit times in UTC. ExecuteNonQuery also receives a function that calls Update on this
    ''' object; CommandHelper decides when that function is invoked.
    ''' </summary>
    Public Function Insert(ByVal parentItem As CommonData.IHasAuditInfo) As Boolean
        Dim result As Boolean
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)

            Dim nextOrder As Integer = 1
            ' MAX over an empty table yields NULL, which arrives as DBNull and leaves nextOrder at
            ' 1; otherwise nextOrder is the maximum plus one, so a current maximum of 7 gives 8.
            Dim oNewOrderObject = oDatabaseHelper.ExecuteScalar("SELECT MAX([Order]) FROM [ActivityTypes]", CommandType.Text, result)
            If oNewOrderObject IsNot DBNull.Value Then
                nextOrder += CInt(oNewOrderObject)
            End If

            oDatabaseHelper.AddID("@i_Id", Me._activityTypeId)
            oDatabaseHelper.AddParameter("@i_Name", Me._name)
            oDatabaseHelper.AddParameter("@i_Description", Me._description)
            ' The computed order is copied back to the object so it matches the stored row and a
            ' later Update keeps it.
            Me._order = nextOrder
            oDatabaseHelper.AddParameter("@i_Order", nextOrder)
            oDatabaseHelper.AddParameter("@i_Enabled", Me._enabled)

            ' One timestamp feeds both columns, so a new row's creation and last-edit times are
            ' identical.
            Dim dtNow = DateTime.UtcNow
            oDatabaseHelper.AddParameter("@LastEdit", dtNow)
            oDatabaseHelper.AddParameter("@Creation", dtNow)

            oDatabaseHelper.ExecuteNonQuery( _
                "INSERT INTO [ActivityTypes] ([ActivityTypeId],[Name],[Description],[Order],[Enabled],[LastEditDate],[CreationDate]) VALUES (@i_Id,@i_Name,@i_Description,@i_Order,@i_Enabled,@LastEdit,@Creation)", _
                Function() Me.Update(parentItem), result)


        End Using
        ' On failure the id is reset to Guid.Empty so the object does not carry the id of a row
        ' that was never stored. Only a successful insert is registered for synchronisation,
        ' together with its parent audit item.
        If Not result Then
            _activityTypeId = Guid.Empty
        Else
            DataSyncHelper.RegisterInsert(Me, parentItem)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Returns every activity type sorted by Name, with the same seven columns as both SelectOne
    ''' overloads.
    ''' </summary>
    Public Shared Function SelectAll() As ExclusiveDataReader
        Dim result As Boolean
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Return oDatabaseHelper.ExecuteReader( _
                "SELECT [ActivityTypeId],[Name],[Description],[Order],[Enabled],LastEditDate,CreationDate FROM [ActivityTypes] ORDER BY [Name]", _
                 CommandType.Text, result)
        End Using
    End Function

    Public Shared Function SelectOne(ByVal ActivityTypeId As Guid) As ExclusiveDataReader
        Dim result As Boolean
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)

            oDatabaseHelper.AddParameter("@i_ActivityTypeId", ActivityTypeId)
            Return oDatabaseHelper.ExecuteReader( _
                "SELECT [ActivityTypeId],[Name],[Description],[Order],[Enabled],LastEditDate,CreationDate FROM [ActivityTypes] WHERE [ActivityTypeId]=@i_ActivityTypeId", CommandType.Text, result)
        End Using
    End Function

    ''' <summary>
    ''' Adds a minimal enabled row holding only id, name and order, and leaves Description,
    ''' LastEditDate and CreationDate to the database. After success it builds an in-memory copy
    ''' with the same values so the insert can be registered for synchronisation with no parent.
    ''' </summary>
    Public Shared Function Insert(ByVal id As Guid, ByVal name As String) As Boolean
        Dim result As Boolean
        Dim nextOrder As Integer
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)

            Dim oNewOrder As Object = oDatabaseHelper.ExecuteScalar("Select Max([Order]) from ActivityTypes", result)
            ' CInt fails on the DBNull that MAX returns for an empty table, so the catch gives the
            ' first row Order 1; a maximum of 3 gives 4.
            Try
                nextOrder = CInt(oNewOrder) + 1
            Catch ex As Exception
                nextOrder = 1
            End Try


            oDatabaseHelper.AddParameter("@i_order", nextOrder)
            oDatabaseHelper.AddParameter("@i_ActivityTypeId", id)
            oDatabaseHelper.AddParameter("@i_name", name)
            oDatabaseHelper.AddParameter("@i_enabled", True)

            oDatabaseHelper.ExecuteNonQuery( _
                "Insert into ActivityTypes(ActivityTypeId,Name,Enabled,[Order]) Values (@i_ActivityTypeId,@i_name,@i_enabled,@i_order)", result)
        End Using
        If result Then
            Dim item As New TActivityType
            item.ActivityTypeId = id
            item.Order = nextOrder
            item.Name = name
            item.Enabled = True
            DataSyncHelper.RegisterInsert(item, Nothing)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Looks a type up by Name rather than by id and returns the same columns as the id overload.
    ''' </summary>
    Public Shared Function SelectOne(ByVal name As String) As ExclusiveDataReader
        Dim result As Boolean
        Using oDatabaseHelper As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)

            oDatabaseHelper.AddParameter("@i_name", name)
            Return oDatabaseHelper.ExecuteReader( _
                "SELECT [ActivityTypeId],[Name],[Description],[Order],[Enabled],LastEditDate,CreationDate FROM [ActivityTypes] WHERE [Name]=@i_name", CommandType.Text, result)
        End Using
    End Function

    ''' <summary>
    ''' Overwrites the name, description, order and enabled flag of the row with this object's id
    ''' and sets LastEditDate through AddTimestamp; CreationDate is left unchanged. Only a
    ''' successful update is registered for synchronisation.
    ''' </summary>
    Public Function Update(ByVal parentItem As CommonData.IHasAuditInfo) As Boolean
        Dim result As Boolean
        Using oDatabaseHelper = DatabaseHelper.Instance.CreateCommand(True)
            oDatabaseHelper.AddParameter("@i_ActivityTypeId", Me._activityTypeId)
            oDatabaseHelper.AddParameter("@i_Name", Me._name)
            oDatabaseHelper.AddParameter("@i_Description", Me._description)
            oDatabaseHelper.AddParameter("@i_Order", Me._order)
            oDatabaseHelper.AddParameter("@i_Enabled", Me._enabled)
            oDatabaseHelper.AddTimestamp()
            oDatabaseHelper.ExecuteNonQuery( _
                "UPDATE [ActivityTypes] SET [Name]=@i_Name,[Description]=@i_Description,[Order]=@i_Order,[Enabled]=@i_Enabled,[LastEditDate]=@LastEditDate WHERE [ActivityTypeId] = @i_ActivityTypeId", CommandType.Text, result)

        End Using
        If result Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return result
    End Function

    ''' <summary>
    ''' Private explicit implementation, so the id is reachable as IHasId.Id only through the
    ''' interface.
    ''' </summary>
    Private ReadOnly Property Id() As Guid Implements IHasId.Id
        Get
            Return Me.ActivityTypeId
        End Get
    End Property

End Class
