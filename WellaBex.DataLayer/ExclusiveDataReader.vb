' Holds a data reader together with a lock taken from the database factory when the object is
' built, and keeps that lock until disposal. Callers can copy the remaining rows into a detached
' DataTable with FillTable. They can also step through the reader and call IsValidRecord to skip
' rows whose first-column Guid is not in LimitToIds. Dispose releases the lock and also disposes
' the reader, unless DisownReader was called first to leave the reader to another owner.
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Linq.Enumerable
Imports System.Data.Common

Imports WellaBex.CommonData.Objects

Public Class ExclusiveDataReader
    Implements IDisposable
    Private _LimitToIds As HashSet(Of Guid)
    Private ReadOnly _reader As IDataReader
    Private ReadOnly exclusiveLock As IDisposable
    Private _readerDisowned As Boolean

    Public Function FillTable(ByVal name As String) As DataTable
        Dim dbReader As IDbReaderOperations = Nothing
        GCF.GetService(dbReader)

        ' The service's wrapped reader is preferred; if WrapSafeReader returns Nothing, the raw
        ' Reader is loaded instead.
        Using safeReader As IDataReader = dbReader.WrapSafeReader(Me.Reader)
            Using profiler As IDisposable = DatabaseHelper.CreateCmdProfiler("filling " & name)
                Dim tbl As DataTable = New DataTable(name)

                Dim dataSet As New DataSet()
                Try
                    ' Constraints are off so schema rules taken from the source do not reject rows
                    ' during Load.
                    dataSet.EnforceConstraints = False

                    dataSet.Tables.Add(tbl)

                    Dim r As IDataReader = safeReader

                    If r Is Nothing Then
                        r = Me.Reader
                    End If

                    tbl.Load(r)

                    ' Every column is made nullable so later edits to the returned table do not
                    ' fail on null rules inferred from the source.
                    For Each col As DataColumn In tbl.Columns
                        col.AllowDBNull = True
                    Next

                    ' The table is detached before the dataset is disposed, so the caller gets a
                    ' table that belongs to no dataset.
                    dataSet.Tables.Remove(tbl)
                Finally
                    If Not dataSet Is Nothing Then
                        dataSet.Dispose()
                    End If
                End Try
                Return tbl
            End Using
        End Using
    End Function

    Public Property LimitToIds As HashSet(Of Guid)
        Get
            Return _LimitToIds
        End Get
        Set(value As HashSet(Of Guid))
            _LimitToIds = value
        End Set
    End Property

    ''' <summary>
    ''' With LimitToIds set to Nothing every record passes; otherwise column 0 of the current row
    ''' must be a Guid in the set, so a set holding only A rejects a row with id B.
    ''' </summary>
    Public Function IsValidRecord() As Boolean

        If Not LimitToIds Is Nothing Then

            'if specific ids are provided, the record's id must be among them
            If Not Me.LimitToIds.Contains(Me.Reader.GetGuid(0)) Then
                Return False
            End If
        End If

        Return True
    End Function

    Public ReadOnly Property Reader As IDataReader
        Get
            Return _reader
        End Get
    End Property

    Public Sub New(ByVal reader As IDataReader)
        _reader = reader
        ' The lock is taken here and is held until Dispose.
        exclusiveLock = DatabaseHelper.DbFactory.CreatePreferredLock()
    End Sub

    Public Sub DisownReader()
        _readerDisowned = True
    End Sub

    Private disposedValue As Boolean

    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then

            If Not Me.exclusiveLock Is Nothing Then
                Me.exclusiveLock.Dispose()
            End If

            ' A disowned reader is left open for whoever took it over.
            If Not _readerDisowned AndAlso Not _reader Is Nothing Then
                _reader.Dispose()
            End If
        End If
        ' Once this flag is set, further Dispose calls do nothing.
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose

        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
End Class
