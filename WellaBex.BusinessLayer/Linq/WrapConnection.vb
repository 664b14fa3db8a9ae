' Wraps a SqlConnection as a DbConnection so that every command it creates is a WrapDbCommand,
' which delegates to an inner SqlCommand and reports each execution to an ILinqCommandHost through
' StartDbOperation. The host is held weakly, and commands created before a host exists are queued
' until one is assigned. Open switches the session to read-uncommitted isolation. When a reader is
' already open, or execution throws InvalidOperationException, a reader is served from a clone of
' the command on a new connection that closes with the reader. SqlException 8003 is logged and
' swallowed instead of thrown.
Option Strict On

Imports System.Data.Common
Imports System.Data.SqlClient
Imports WellaBex.GCF

Namespace Linq
    Class WrapConnection
        Inherits DbConnection

        ''' <summary>
        ''' A WeakReference does not keep the host alive, so Host returns Nothing once the host has
        ''' been collected or was never set.
        ''' </summary>
        Dim _hostRef As WeakReference
        Public Property Host() As ILinqCommandHost
            Get
                If _hostRef Is Nothing Then Return Nothing
                Return CType(_hostRef.Target, ILinqCommandHost)
            End Get
            Set(ByVal value As ILinqCommandHost)
                ' Assigning Nothing still replaces the reference but leaves queued commands
                ' waiting for a later non-Nothing host.
                _hostRef = New WeakReference(value)
                If value IsNot Nothing Then

                    ' Commands queued by CreateDbCommand while no host was available get this host
                    ' once; clearing the list stops the connection from holding them afterwards.
                    For Each cmd In toSetHost
                        cmd.Host = value
                    Next
                    toSetHost.Clear()

                End If
            End Set
        End Property

        ''' <summary>
        ''' Passes every DbCommand member through to the inner SqlCommand, adding a default timeout,
        ''' host notification around execution and a fallback connection for readers.
        ''' </summary>
        Public Class WrapDbCommand
            Inherits DbCommand
            Dim _cmd As SqlCommand

            Protected Overrides Sub Dispose(ByVal disposing As Boolean)
                If disposing Then
                    _cmd.Dispose()
                End If
                MyBase.Dispose(disposing)
            End Sub

            ''' <summary>
            ''' Reads the count of open data readers from non-public members of the SqlConnection's
            ''' inner connection by reflection. If any member is not found or the reference
            ''' collection is Nothing, it returns False, so ExecuteDbDataReader first tries the
            ''' original connection.
            ''' </summary>
            Shared Function HasReader(ByVal conn As SqlConnection) As Boolean
                Dim ic = conn.GetType().GetMethod("get_InnerConnection", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                If ic IsNot Nothing Then
                    Dim connObj = ic.Invoke(conn, Nothing)
                    Dim ref = connObj.GetType().GetProperty("ReferenceCollection", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                    If ref IsNot Nothing Then
                        Dim refVal = ref.GetValue(connObj, Nothing)
                        If refVal IsNot Nothing Then
                            Dim rdrfld = refVal.GetType().GetField("_dataReaderCount", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                            If rdrfld IsNot Nothing Then
                                Return Convert.ToInt32(rdrfld.GetValue(refVal)) > 0
                            End If
                        End If
                    End If
                End If
                Return False
            End Function

            ''' <summary>
            ''' Set either by CreateDbCommand or later by WrapConnection.Host; the execute methods
            ''' call _Host.StartDbOperation without a Nothing check, so it must be set before
            ''' executing.
            ''' </summary>
            Property Host() As ILinqCommandHost
                Get
                    Return _Host
                End Get
                Set(ByVal value As ILinqCommandHost)
                    _Host = value
                End Set
            End Property
            Dim _Host As ILinqCommandHost

            ''' <summary>
            ''' The cast requires a SqlCommand, and any other command type throws
            ''' InvalidCastException. Settings below 5 seconds, including 0, become 60: a setting of
            ''' 3 gives 60, and 30 stays 30.
            ''' </summary>
            Sub New(ByVal cmd As DbCommand)
                _cmd = CType(cmd, SqlCommand)
                Dim timeout = My.Settings.BackgroundGridQueryTimeoutSec
                If timeout < 5 Then timeout = 60
                _cmd.CommandTimeout = timeout
            End Sub
            Public Overrides Sub Cancel()
                _cmd.Cancel()
            End Sub

            Public Overrides Property CommandText() As String
                Get
                    Return _cmd.CommandText
                End Get
                Set(ByVal value As String)
                    _cmd.CommandText = value
                End Set
            End Property

            Public Overrides Property CommandTimeout() As Integer
                Get
                    Return _cmd.CommandTimeout
                End Get
                Set(ByVal value As Integer)
                    _cmd.CommandTimeout = value
                End Set
            End Property

            Public Overrides Property CommandType() As System.Data.CommandType
                Get
                    Return _cmd.CommandType
                End Get
                Set(ByVal value As System.Data.CommandType)
                    _cmd.CommandType = value
                End Set
            End Property

            Protected Overrides Function CreateDbParameter() As DbParameter
                Return _cmd.CreateParameter()
            End Function

            Protected Overrides Property DbConnection() As DbConnection
                Get
                    Return _cmd.Connection
                End Get
                Set(ByVal value As DbConnection)
                    _cmd.Connection = CType(value, SqlConnection)
                End Set
            End Property

            Protected Overrides ReadOnly Property DbParameterCollection() As DbParameterCollection
                Get
                    Return _cmd.Parameters
                End Get
            End Property

            Protected Overrides Property DbTransaction() As System.Data.Common.DbTransaction
                Get
                    Return _cmd.Transaction
                End Get
                Set(ByVal value As System.Data.Common.DbTransaction)
                    _cmd.Transaction = CType(value, SqlTransaction)
                End Set
            End Property

            ''' <summary>
            ''' Exposes the inner command typed as DbCommand for the DesignTimeVisible pass-through.
            ''' </summary>
            Private ReadOnly Property DbCmd() As DbCommand
                Get
                    Return _cmd
                End Get
            End Property
            Public Overrides Property DesignTimeVisible() As Boolean
                Get
                    Return DbCmd.DesignTimeVisible
                End Get
                Set(ByVal value As Boolean)
                    DbCmd.DesignTimeVisible = value
                End Set
            End Property

            ''' <summary>
            ''' Only error number 8003 is logged and reported as handled; callers then swallow it
            ''' and return a default, while any other number returns False and the caller rethrows.
            ''' </summary>
            Private Shared Function HandleException(ByVal ex As SqlException) As Boolean
                Select Case ex.Number
                    Case 8003
                        LogService.Notify(ex, "Too many parameters for database query")
                        Return True
                End Select
                Return False
            End Function

            ''' <summary>
            ''' The first attempt runs only when no reader is open on the connection. Control
            ''' reaches the fallback below when a reader is open, on InvalidOperationException, or
            ''' when a handled 8003 is swallowed, so an 8003 is retried once on a fresh connection.
            ''' </summary>
            Protected Overrides Function ExecuteDbDataReader(ByVal behavior As System.Data.CommandBehavior) As System.Data.Common.DbDataReader
                ' Handle when a data reader is already open 
                If Not HasReader(_cmd.Connection) Then
                    Try
                        Return ExecuteDbDataReaderInternal(_cmd, behavior)
                    Catch ex As InvalidOperationException
                        'worse case scenario, we probably got here because someone made a LINQ query on a child property
                        'to handle this, we'll need to duplicate the command with a new connection
                    Catch ex As SqlException
                        ' Workaround for bizarre problem with query optimizer when too many parameters are sent to a Linq query
                        If Not HandleException(ex) Then Throw
                    End Try
                End If
                ' The clone carries the command text and parameters onto a new connection built
                ' from the same connection string. That connection is opened directly, so it does
                ' not run the read-uncommitted statement from WrapConnection.Open.
                Dim wcmd As DbCommand = _cmd.Clone()
                Dim wconn = New SqlConnection(_cmd.Connection.ConnectionString) 'this is a terrible hack, I know, but there are issues with MARS
                wconn.Open()
                wcmd.Connection = wconn
                Dim rdr As DbDataReader = Nothing
                Try
                    ' CloseConnection is added so that closing the returned reader also closes
                    ' wconn, which is how that connection is released on success.
                    rdr = ExecuteDbDataReaderInternal(wcmd, CommandBehavior.CloseConnection Or behavior)
                Catch ex As SqlException
                    ' Workaround for bizarre problem with query optimizer when too many parameters are sent to a Linq query
                    If Not HandleException(ex) Then Throw
                Finally
                    ' Without a reader nothing owns wconn, so it is closed here; when an 8003 is
                    ' swallowed, rdr stays Nothing and the caller receives Nothing.
                    If rdr Is Nothing Then
                        wcmd.Dispose()
                        wconn.Close()
                    End If
                End Try
                Return rdr
            End Function

            ''' <summary>
            ''' The object returned by StartDbOperation is disposed as soon as ExecuteReader
            ''' returns, so the host's scope covers starting the reader, not reading its rows.
            ''' </summary>
            Private Function ExecuteDbDataReaderInternal(ByVal cmd As DbCommand, ByVal behavior As System.Data.CommandBehavior) As System.Data.Common.DbDataReader
                Using _Host.StartDbOperation(cmd)
                    Return cmd.ExecuteReader(behavior)
                End Using
            End Function

            ''' <summary>
            ''' Returns -1 only when an 8003 error was swallowed.
            ''' </summary>
            Public Overrides Function ExecuteNonQuery() As Integer
                Try
                    Using _Host.StartDbOperation(_cmd)
                        Return _cmd.ExecuteNonQuery()
                    End Using
                Catch ex As SqlException
                    If Not HandleException(ex) Then Throw
                End Try
                Return -1
            End Function

            ''' <summary>
            ''' Returns Nothing when an 8003 error was swallowed, which callers cannot tell apart
            ''' from a Nothing scalar result.
            ''' </summary>
            Public Overrides Function ExecuteScalar() As Object
                Try
                    Using _Host.StartDbOperation(_cmd)
                        Return _cmd.ExecuteScalar()
                    End Using
                Catch ex As SqlException
                    ' Workaround for bizarre problem with query optimizer when too many parameters are sent to a Linq query
                    If Not HandleException(ex) Then Throw
                End Try
                Return Nothing
            End Function

            ''' <summary>
            ''' Prepares the inner command directly, without notifying the host.
            ''' </summary>
            Public Overrides Sub Prepare()
                _cmd.Prepare()
            End Sub

            Public Overrides Property UpdatedRowSource() As System.Data.UpdateRowSource
                Get
                    Return _cmd.UpdatedRowSource
                End Get
                Set(ByVal value As System.Data.UpdateRowSource)
                    _cmd.UpdatedRowSource = value
                End Set
            End Property
        End Class

        ''' <summary>
        ''' Takes ownership of the given connection: disposing this wrapper disposes it.
        ''' </summary>
        Sub New(ByVal conn As SqlConnection)
            _sqlConn = conn
        End Sub

        Sub New()
            Me.New(New SqlConnection)
        End Sub
        Dim _sqlConn As New SqlConnection

        ''' <summary>
        ''' Disposes only the wrapped connection; commands created from it are disposed separately.
        ''' </summary>
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                _sqlConn.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

        ''' <summary>
        ''' Transactions come straight from the inner connection, so commands that join them must
        ''' hold the matching SqlTransaction, which the WrapDbCommand setter casts to.
        ''' </summary>
        Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As System.Data.IsolationLevel) As System.Data.Common.DbTransaction
            Return _sqlConn.BeginTransaction(isolationLevel)
        End Function

        Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
            _sqlConn.ChangeDatabase(databaseName)
        End Sub

        Public Overrides Sub Close()
            _sqlConn.Close()
        End Sub

        Public Overrides Property ConnectionString() As String
            Get
                Return _sqlConn.ConnectionString
            End Get
            Set(ByVal value As String)
                _sqlConn.ConnectionString = value
            End Set
        End Property

        ''' <summary>
        ''' Holds strong references to commands created while Host was Nothing; it is emptied only
        ''' when a non-Nothing host is assigned.
        ''' </summary>
        Dim toSetHost As New List(Of WrapDbCommand)
        ''' <summary>
        ''' Host is read once into a local so the weak target cannot be collected between the
        ''' Nothing check and the assignment.
        ''' </summary>
        Protected Overrides Function CreateDbCommand() As System.Data.Common.DbCommand
            Dim currentHost = Me.Host
            ' The inner SqlCommand is bound to _sqlConn, so the wrapper's DbConnection reports the
            ' inner connection, not this wrapper.
            Dim wrpcmd As New WrapDbCommand(_sqlConn.CreateCommand())
            If currentHost Is Nothing Then
                toSetHost.Add(wrpcmd)
            Else
                wrpcmd.Host = currentHost
            End If
            Return wrpcmd
        End Function

        Public Overrides ReadOnly Property Database() As String
            Get
                Return _sqlConn.Database
            End Get
        End Property

        Public Overrides ReadOnly Property DataSource() As String
            Get
                Return _sqlConn.DataSource
            End Get
        End Property

        ''' <summary>
        ''' After the inner connection opens, later statements on the session run at
        ''' read-uncommitted isolation unless a transaction sets its own level, so queries do not
        ''' wait on other transactions' locks and may see uncommitted rows.
        ''' </summary>
        Public Overrides Sub Open()
            _sqlConn.Open()
            ' The setup command is disposed straight away and is not reported to the host.
            Using cmd = _sqlConn.CreateCommand
                cmd.CommandText = "SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED"
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        ''' <summary>
        ''' Server version, database and data source are read from the inner connection.
        ''' </summary>
        Public Overrides ReadOnly Property ServerVersion() As String
            Get
                Return _sqlConn.ServerVersion
            End Get
        End Property

        ''' <summary>
        ''' State reflects the inner connection, so closing it directly or through Close shows here.
        ''' </summary>
        Public Overrides ReadOnly Property State() As System.Data.ConnectionState
            Get
                Return _sqlConn.State
            End Get
        End Property
    End Class
End Namespace
