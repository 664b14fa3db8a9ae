Imports System.Threading

''' <summary>
''' Collects the business objects behind a set of grid rows while the grid loads them in the
''' background. Each pass asks the rows again (getItems) and keeps every object that has arrived,
''' in row order. A row whose Fetch throws counts as failed and is skipped until ClearAborted.
''' Aborted turns true once timeOutAbsolute has passed since the loader was made (or since
''' ClearAborted), unless SetManualAbort handed stopping to the user.
''' </summary>
Public Class ObjectPointerLoader

    Private ReadOnly _getItems As Func(Of IEnumerable(Of IObjectPointer))
    Private ReadOnly _timeOutAbsolute As TimeSpan
    Private ReadOnly _sync As New Object()
    Private ReadOnly _collected As New SortedDictionary(Of Integer, IHasId)
    Private ReadOnly _failed As New HashSet(Of Integer)
    Private _started As DateTime = DateTime.Now
    Private _manualAbort As Boolean
    Private _itemCount As Integer = -1

    Private Shared ReadOnly PollInterval As TimeSpan = TimeSpan.FromMilliseconds(50)

    Public Sub New(ByVal getItems As Func(Of IEnumerable(Of IObjectPointer)), ByVal timeOutAbsolute As TimeSpan)
        If getItems Is Nothing Then Throw New ArgumentNullException("getItems")
        _getItems = getItems
        _timeOutAbsolute = timeOutAbsolute
    End Sub

    ''' <summary>Number of objects collected so far.</summary>
    Public ReadOnly Property Count() As Integer
        Get
            SyncLock _sync
                Return _collected.Count
            End SyncLock
        End Get
    End Property

    Public ReadOnly Property Aborted() As Boolean
        Get
            SyncLock _sync
                Return Not _manualAbort AndAlso DateTime.Now - _started > _timeOutAbsolute
            End SyncLock
        End Get
    End Property

    ''' <summary>From now on only the user stops the wait; the absolute time-out no longer does.</summary>
    Public Sub SetManualAbort()
        SyncLock _sync
            _manualAbort = True
        End SyncLock
    End Sub

    ''' <summary>Forgets the rows that failed, so they are asked again, and restarts the time-out.</summary>
    Public Sub ClearAborted()
        SyncLock _sync
            _failed.Clear()
            _started = DateTime.Now
        End SyncLock
    End Sub

    ''' <summary>
    ''' One pass over the rows: yields each object that has arrived since the last pass and keeps it.
    ''' </summary>
    Public Iterator Function Enumerate() As IEnumerable(Of IHasId)
        Dim index As Integer = 0
        For Each pointer As IObjectPointer In _getItems()
            Dim known As Boolean
            SyncLock _sync
                known = _collected.ContainsKey(index) OrElse _failed.Contains(index)
            End SyncLock
            If Not known Then
                Dim obj As IHasId = Nothing
                Dim failed As Boolean = False
                Try
                    obj = pointer.Fetch()
                Catch ex As Exception
                    GCF.LogService.Log(ex, "Loading a grid row's object failed.")
                    failed = True
                End Try
                SyncLock _sync
                    If failed Then
                        _failed.Add(index)
                    ElseIf obj IsNot Nothing Then
                        _collected(index) = obj
                    End If
                End SyncLock
                If obj IsNot Nothing Then
                    Yield obj
                End If
            End If
            index += 1
        Next
        SyncLock _sync
            _itemCount = index
        End SyncLock
    End Function

    ''' <summary>One pass over the rows.</summary>
    Public Sub Collect()
        For Each obj As IHasId In Enumerate()
        Next
    End Sub

    ''' <summary>
    ''' Passes over the rows until every row has given its object (or failed), the wait has lasted
    ''' timeout, or the loader is aborted.
    ''' </summary>
    Public Sub Collect(ByVal timeout As TimeSpan)
        Dim deadline As DateTime = DateTime.Now.Add(timeout)
        Do
            Collect()
            Dim done As Boolean
            SyncLock _sync
                done = _itemCount >= 0 AndAlso _collected.Count + _failed.Count >= _itemCount
            End SyncLock
            If done OrElse Aborted OrElse DateTime.Now >= deadline Then
                Exit Do
            End If
            Thread.Sleep(PollInterval)
        Loop
    End Sub

    ''' <summary>The objects collected, in row order.</summary>
    Public Function GetCollected() As IHasId()
        SyncLock _sync
            Return _collected.Values.ToArray()
        End SyncLock
    End Function

End Class
