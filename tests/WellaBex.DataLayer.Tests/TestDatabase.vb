Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports WellaBex.DataLayer

' The tests share the recording database, so they run one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' One statement as the data layer sent it: its text and its parameters by name.
''' </summary>
Public NotInheritable Class SentCommand
    Public Property Sql As String
    Public Property Parameters As Dictionary(Of String, Object)
End Class

''' <summary>
''' A database that only listens: every statement the data layer runs is recorded in Sent, a
''' reader comes back empty, and a statement whose text starts with FailOn throws.
''' </summary>
Public NotInheritable Class TestDatabase
    Public Shared ReadOnly Sent As New List(Of SentCommand)
    Public Shared ReadOnly Registered As New List(Of String)
    Public Shared Property FailOn As String
    Private Shared initialized As Boolean

    ''' <summary>
    ''' Joins the fakes to the service map once, then starts each test with empty records.
    ''' </summary>
    Public Shared Sub Reset()
        SyncLock Sent
            If Not initialized Then
                GCF.ServiceMap.RegisterService(Of IDbFactory)(New FakeDbFactory(), True)
                GCF.ServiceMap.RegisterService(Of IDbUploadPacketService)(New RecordingUploadService(), True)
                DatabaseHelper.DbInfoProvider = New FakeConnectionInfo()
                initialized = True
            End If
            Sent.Clear()
            Registered.Clear()
            FailOn = Nothing
        End SyncLock
    End Sub

    Friend Shared Sub Record(ByVal command As DbCommand)
        Dim pars As New Dictionary(Of String, Object)
        For Each p As DbParameter In command.Parameters
            pars(p.ParameterName) = p.Value
        Next
        Sent.Add(New SentCommand With {.Sql = command.CommandText, .Parameters = pars})
        If FailOn IsNot Nothing AndAlso command.CommandText.StartsWith(FailOn, StringComparison.OrdinalIgnoreCase) Then
            Throw New InvalidOperationException("duplicate key")
        End If
    End Sub
End Class

Friend NotInheritable Class RecordingCommand
    Inherits DbCommand

    Private ReadOnly parameterList As SqlParameterCollection = New SqlCommand().Parameters

    Public Overrides Property CommandText As String
    Public Overrides Property CommandTimeout As Integer
    Public Overrides Property CommandType As CommandType
    Public Overrides Property UpdatedRowSource As UpdateRowSource
    Protected Overrides Property DbConnection As DbConnection
    Protected Overrides Property DbTransaction As DbTransaction
    Public Overrides Property DesignTimeVisible As Boolean

    Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
        Get
            Return parameterList
        End Get
    End Property

    Public Overrides Sub Cancel()
    End Sub

    Public Overrides Sub Prepare()
    End Sub

    Protected Overrides Function CreateDbParameter() As DbParameter
        Return New SqlParameter()
    End Function

    Public Overrides Function ExecuteNonQuery() As Integer
        TestDatabase.Record(Me)
        Return 1
    End Function

    Public Overrides Function ExecuteScalar() As Object
        TestDatabase.Record(Me)
        Return Nothing
    End Function

    Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
        TestDatabase.Record(Me)
        Return New DataTable().CreateDataReader()
    End Function
End Class

Friend NotInheritable Class RecordingProviderFactory
    Inherits DbProviderFactory

    Public Overrides Function CreateCommand() As DbCommand
        Return New RecordingCommand()
    End Function

    Public Overrides Function CreateParameter() As DbParameter
        Return New SqlParameter()
    End Function

    Public Overrides Function CreateConnection() As DbConnection
        Return New SqlConnection()
    End Function
End Class

Friend NotInheritable Class FakeConnectionInfo
    Implements IDbConnectionInfoProvider

    Public ReadOnly Property UserId As Guid Implements IDbConnectionInfoProvider.UserId
        Get
            Return New Guid("11111111-2222-3333-4444-555555555555")
        End Get
    End Property

    Public Function GetLocalConnectionString(allowWrite As Boolean) As String Implements IDbConnectionInfoProvider.GetLocalConnectionString
        Return "Data Source=test"
    End Function
End Class

Friend NotInheritable Class RecordingUploadService
    Implements IDbUploadPacketService

    Public ReadOnly Property Enabled As Boolean Implements IDbUploadPacketService.Enabled
        Get
            Return True
        End Get
    End Property

    Public Sub RegisterOperation(tableName As String, id As Guid, operation As DataOperation, sourceValue As Object, fieldContainer As Object) Implements IDbUploadPacketService.RegisterOperation
        TestDatabase.Registered.Add(String.Format("{0} {1} {2}", operation, tableName, id))
    End Sub

    Public Sub RegisterOperation(tableName As String, id As Integer, operation As DataOperation, sourceValue As Object) Implements IDbUploadPacketService.RegisterOperation
        TestDatabase.Registered.Add(String.Format("{0} {1} {2}", operation, tableName, id))
    End Sub

    Public Function LoadData(restrictTableName As String, tableFactory As Func(Of String, DataOperation, DataTable)) As Integer Implements IDbUploadPacketService.LoadData
        Throw New NotSupportedException()
    End Function

    Public Sub LoadDataCommitted() Implements IDbUploadPacketService.LoadDataCommitted
        Throw New NotSupportedException()
    End Sub

    Public Function HasUncommittedChanges() As Boolean Implements IDbUploadPacketService.HasUncommittedChanges
        Throw New NotSupportedException()
    End Function
End Class

''' <summary>
''' The engine as the data layer sees it: connections that never open, commands that record, and
''' a failed statement counted as an insert of an existing row.
''' </summary>
Friend NotInheritable Class FakeDbFactory
    Implements IDbFactory

    Private ReadOnly providerFactory As New RecordingProviderFactory()

    Public ReadOnly Property DbProviderFactory As DbProviderFactory Implements IDbFactory.DbProviderFactory
        Get
            Return providerFactory
        End Get
    End Property

    Public Function CreateConnection(connectionString As String) As DbConnection Implements IDbFactory.CreateConnection
        Return New SqlConnection(connectionString)
    End Function

    Public Function CloneConnection(conn As DbConnection, connectionString As String, preferReuse As Boolean) As DbConnection Implements IDbFactory.CloneConnection
        Return New SqlConnection(connectionString)
    End Function

    Public Sub OpenConnection(conn As DbConnection) Implements IDbFactory.OpenConnection
    End Sub

    Public Function CreatePreferredLock() As IDisposable Implements IDbFactory.CreatePreferredLock
        Return Nothing
    End Function

    Public ReadOnly Property HasActivePreferredLock As Boolean Implements IDbFactory.HasActivePreferredLock
        Get
            Return False
        End Get
    End Property

    Public Sub SetNText(parameter As DbParameter) Implements IDbFactory.SetNText
    End Sub

    Public Sub SetNText(parameter As DbParameter, value As String) Implements IDbFactory.SetNText
        parameter.Value = value
    End Sub

    Public Sub SetTimeout(cmd As DbCommand, timeSpan As TimeSpan) Implements IDbFactory.SetTimeout
        cmd.CommandTimeout = CInt(timeSpan.TotalSeconds)
    End Sub

    Public Sub UpdateDbCommand(command As DbCommand) Implements IDbFactory.UpdateDbCommand
    End Sub

    Public Function IsExceptionInsert(ex As Exception) As Boolean Implements IDbExceptionHandler.IsExceptionInsert
        Return ex.Message = "duplicate key"
    End Function

    Public Function GetWellKnownExceptionMessage(ex As Exception) As Exception Implements IDbExceptionHandler.GetWellKnownExceptionMessage
        Return Nothing
    End Function

    Public ReadOnly Property DbFactoryType As DbFactoryType Implements IDbFactory.DbFactoryType
        Get
            Return DbFactoryType.SqlServer
        End Get
    End Property

    Public ReadOnly Property LargeTextDataTypeName As String Implements IDbFactory.LargeTextDataTypeName
        Get
            Return "[nvarchar](max)"
        End Get
    End Property

    Public ReadOnly Property SupportsViews As Boolean Implements IDbFactory.SupportsViews
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property SupportsTableDirect As Boolean Implements IDbFactory.SupportsTableDirect
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property DbEngineInfo As DbEngineInfo Implements IDbEngineInfo.DbEngineInfo
        Get
            Return New DbEngineInfo With {.Name = "test"}
        End Get
    End Property

    Public Function ExecuteCreateView(viewName As String, sqlDefinition As String) As String Implements IDbFactory.ExecuteCreateView
        Return sqlDefinition
    End Function

#Region "Not used by these tests"
    Public Sub ResetEngine() Implements IDbFactory.ResetEngine
        Throw New NotSupportedException()
    End Sub
    Public Sub Compact(connectionString As String) Implements IDbFactory.Compact
        Throw New NotSupportedException()
    End Sub
    Public Sub StartEngine() Implements IDbFactory.StartEngine
        Throw New NotSupportedException()
    End Sub
    Public Sub StopEngine() Implements IDbFactory.StopEngine
        Throw New NotSupportedException()
    End Sub
    Public Sub Initialize() Implements IDbFactory.Initialize
        Throw New NotSupportedException()
    End Sub
    Public Function RunScriptsOnOpenDb(modeCreate As Boolean) As IEnumerable(Of String) Implements IDbFactory.RunScriptsOnOpenDb
        Throw New NotSupportedException()
    End Function
    Public Sub OnCloseDb() Implements IDbFactory.OnCloseDb
        Throw New NotSupportedException()
    End Sub
    Public Function ProcessLogOnException(ex As Exception, connectionString As String) As Boolean Implements IDbFactory.ProcessLogOnException
        Throw New NotSupportedException()
    End Function
    Public Function GetLocalConnectionString(db As DbName, password As IUserPassword) As String Implements IDbFactory.GetLocalConnectionString
        Throw New NotSupportedException()
    End Function
    Public Function GetLocalConnectionString(db As DbName, password As IUserPassword, allowWrite As Boolean) As String Implements IDbFactory.GetLocalConnectionString
        Throw New NotSupportedException()
    End Function
    Public Function GetFactory(rootInfoFolder As String) As IDbLoaderFactory Implements IDbFactory.GetFactory
        Throw New NotSupportedException()
    End Function
    Public Function GetFactory(name As DbName) As IDbLoaderFactory Implements IDbFactory.GetFactory
        Throw New NotSupportedException()
    End Function
    Public Sub MakeBackupOnSync(dbName As DbName, copyDbFolder As String) Implements IDbFactory.MakeBackupOnSync
        Throw New NotSupportedException()
    End Sub
    Public Sub LogSchemaException(ex As Exception) Implements IDbFactory.LogSchemaException
        Throw New NotSupportedException()
    End Sub
    Public Sub CreateDb(name As DbName, password As IUserPassword, allowDrop As Boolean, script As IEnumerable(Of String)) Implements IDbFactory.CreateDb
        Throw New NotSupportedException()
    End Sub
    Public Function DetachDb(name As DbName) As Boolean Implements IDbFactory.DetachDb
        Throw New NotSupportedException()
    End Function
    Public Function AttachDb(name As DbName) As Boolean Implements IDbFactory.AttachDb
        Throw New NotSupportedException()
    End Function
    Public Function CreateViewSql(parentTable As String, viewName As String, extensionType As String, primaryKeyFieldName As String, addFields As String, extraJoin As String, extraWhere As String) As String Implements IDbFactory.CreateViewSql
        Throw New NotSupportedException()
    End Function
    Public Sub ExecuteUpdateIndex(conn As DbConnection, indexInfo As IndexInfo) Implements IDbFactory.ExecuteUpdateIndex
        Throw New NotSupportedException()
    End Sub
    Public Function ExecuteDDL(script As String) As IEnumerable(Of String) Implements IDbFactory.ExecuteDDL
        Throw New NotSupportedException()
    End Function
#End Region
End Class
