' Holds a lock from DatabaseHelper.DbFactory.CreatePreferredLock for its lifetime, optionally
' paired with a connection built from a connection string. Dispose releases both; the connection
' is created here but never opened.
Imports System.Data.Common
Public NotInheritable Class ExclusiveSemaphoreLock
    Implements IDisposable

    Private _connection As DbConnection
    Public ReadOnly Property Connection() As DbConnection
        Get
            Return _connection
        End Get
    End Property

    Public Sub New(ByVal connString As String)
        ' Chains to the parameterless constructor first, so the lock is taken before any
        ' connection exists. A null or empty string leaves Connection as Nothing.
        Me.New()
        If Not String.IsNullOrEmpty(connString) Then
            _connection = DatabaseHelper.DbFactory.CreateConnection(connString)
        End If
    End Sub
    Public Sub New()
        exclusiveLock = DatabaseHelper.DbFactory.CreatePreferredLock()
    End Sub




    Private ReadOnly exclusiveLock As IDisposable
    Private _disposedValue As Boolean
    ''' <summary>
    ''' Releases the lock before closing the connection and swallows errors from each, so a failed
    ''' lock release still lets the connection close. The flag makes later calls do nothing.
    ''' </summary>
    Private Sub Dispose(ByVal disposing As Boolean)
        If Not Me._disposedValue Then
            If Me.exclusiveLock IsNot Nothing Then
                Try
                    exclusiveLock.Dispose()
                Catch
                End Try
            End If
            If _connection IsNot Nothing Then
                Try
                    If _connection.State <> ConnectionState.Closed Then _connection.Close()
                Catch

                End Try
            End If
        End If
        Me._disposedValue = True
    End Sub
#Region " IDisposable Support "
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
