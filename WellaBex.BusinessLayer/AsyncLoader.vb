' Lazily loads a value of type T for a parent business object, either by queueing a worker element
' on the shared DatabaseHelper BWorker or, when that worker can't run or the parent is gone, by
' calling the single-item initializer on the calling thread. Reading Data starts the load and
' returns DefaultValue while the load is pending. The element's completion callback goes through
' SetDoneFrom and SetDone, which copy the result into _data, set _directSet and report Done to the
' parent. When a batch initializer is given, pending elements can be grouped into a
' ThisWorkerBatch of up to 32, so one call loads them all. lockObj guards _data, _directSet and
' _workerElement against that callback.
Imports Csla

<Serializable()> _
Public MustInherit Class AsyncLoader(Of T As Class, X)
    Implements IAsyncLoader, IDetailData

    ''' <summary>
    ''' One queued load request: it keeps the input captured when the query was made and both
    ''' initializers, runs the single-item initializer itself, and offers a batch when a batch
    ''' initializer exists; NotUndoable keeps these fields out of Csla undo snapshots.
    ''' </summary>
    <Serializable()> _
    Private Class ThisWorkerElement
        Inherits WellaBex.DataLayer.BWorkerElement

        <NotUndoable()> _
        Dim _input As X

        Public ReadOnly Property Input As X
            Get
                Return _input
            End Get
        End Property

        <NotUndoable()> _
        Dim _initializer As Converter(Of X, T)
        <NotUndoable()> _
        Dim _batchInitializer As Converter(Of X(), T())

        Public Data As T

        <NotUndoable()> _
        Dim _setFunc As Action(Of T)

        ''' <summary>
        ''' Returns Nothing when no batch initializer was given, so the element can't be grouped;
        ''' otherwise it opens a new batch seeded with itself.
        ''' </summary>
        Public Overrides Function CreateWorkerBatch() As DataLayer.BWorkerBatch
            If _batchInitializer IsNot Nothing Then
                Return New ThisWorkerBatch(Me, _batchInitializer, Seed)
            End If
            Return Nothing
        End Function

        Public Overrides ReadOnly Property WorkerBatchType As System.Type
            Get
                If _batchInitializer Is Nothing Then Return Nothing
                Return GetType(ThisWorkerBatch)
            End Get
        End Property

        Public Sub New(id As Guid, input As X, initializer As Converter(Of X, T), batchInitializer As Converter(Of X(), T()), setFunc As Action(Of Object), seed As Integer)
            MyBase.New(id, setFunc, seed)
            _input = input
            _initializer = initializer
            _batchInitializer = batchInitializer
        End Sub

        Protected Overrides Function RunInner() As Object
            ' Without a database connection the element cancels and returns Data unset, which is
            ' Nothing for a class T.
            If Not ConnectionManager.IsConnection() Then
                Cancel()
            Else
                Data = _initializer(_input)
            End If
            Return Data
        End Function

    End Class

    ''' <summary>
    ''' Groups ThisWorkerElements so one batch-initializer call loads all their inputs; isClosed
    ''' becomes nonzero once running starts, and after that TryAccept refuses new elements.
    ''' </summary>
    Private Class ThisWorkerBatch
        Inherits DataLayer.BWorkerBatch
        Dim innerList As New List(Of ThisWorkerElement)
        Dim isClosed As Integer
        Dim _batchInit As Converter(Of X(), T())
        Dim objLock As New Object

        Public Sub New(el As ThisWorkerElement, batchInitializer As Converter(Of X(), T()), seed As Integer)
            MyBase.New(el.CoreObjectRef, seed)
            _batchInit = batchInitializer
            innerList.Add(el)
        End Sub

        ''' <summary>
        ''' Accepts only ThisWorkerElements while the batch is open and has fewer than 32 members;
        ''' the closed flag is checked again under objLock because RunInner may close the batch
        ''' between the first check and the lock. An element already in the list is not added twice
        ''' but still counts as accepted.
        ''' </summary>
        Public Overrides Function TryAccept(el As DataLayer.BWorkerElement) As Boolean
            If isClosed = 0 AndAlso innerList.Count < 32 AndAlso TypeOf el Is ThisWorkerElement Then
                SyncLock objLock
                    If isClosed > 0 Then Return False
                    Dim element = DirectCast(el, ThisWorkerElement)
                    If Not innerList.Contains(element) Then innerList.Add(element)
                    Return True
                End SyncLock
            End If
            Return False
        End Function

        Protected Overrides Function RunInner() As Object
            ' Closing under the same lock that TryAccept takes means no element can join after the
            ' inputs are copied below.
            SyncLock objLock
                Threading.Interlocked.Increment(isClosed)
            End SyncLock
            ' inputs and elements share indexes, so result(a) belongs to elements(a): for elements
            ' A and B with inputs a and b, a result of {ta, tb} gives A.Data = ta and B.Data = tb.
            Dim inputs(innerList.Count - 1) As X
            Dim elements(innerList.Count - 1) As ThisWorkerElement
            For a = 0 To innerList.Count - 1
                Dim el = innerList(a)
                inputs(a) = el.Input
                elements(a) = el
            Next
            Dim result = _batchInit(inputs)
            For a = 0 To innerList.Count - 1
                Dim el = elements(a)
                el.Data = result(a)
                el.SetDone(el)
            Next
            Return result
        End Function
    End Class

    Dim _data As T
    <NonSerialized(), NotUndoable()> _
    Dim _workerElement As ThisWorkerElement

#Region "Direct Data Setting"
    Private lockObj As New Object
    ''' <summary>
    ''' True once _data holds a usable value, whether it was assigned, supplied by AttemptDirectSet
    ''' or copied in by SetDone.
    ''' </summary>
    Private _directSet As Boolean

#End Region

    Dim _initializer As Converter(Of X, T)
    Dim _batchInitializer As Converter(Of X(), T())
    ''' <summary>
    ''' Weak, so the loader doesn't keep its parent alive; Parent returns Nothing once the parent is
    ''' collected.
    ''' </summary>
    Dim _parentRef As WeakReference
    Private _defaultValue As T

    Protected MustOverride Function InputData() As X

    ''' <summary>
    ''' Loads several loaders on the calling thread with one call to the first loader's batch
    ''' initializer; the result lines up with objects by index, so loaders with inputs x0, x1, x2
    ''' and a result {t0, t1, t2} get objects(1).Data = t1.
    ''' </summary>
    Public Sub EnsureLoadInSync(objects As AsyncLoader(Of T, X)())
        Dim xObjects = objects.Select(Of X)(Function(obj) obj.InputData()).ToArray()
        Dim result = objects(0)._batchInitializer(xObjects)
        For a = 0 To result.Length - 1
            objects(a).Data = result(a)
        Next
    End Sub

    ''' <summary>
    ''' Acts only while a request is pending. A value already in _data with _directSet True wins
    ''' over the late result; otherwise _data takes value when it is a T, else the pending element's
    ''' Data. The parent is told Done outside the lock, even when nothing was pending, as when Data
    ''' is assigned.
    ''' </summary>
    Private Sub SetDone(value As Object)
        SyncLock lockObj
            If _workerElement IsNot Nothing Then
                If _data Is Nothing OrElse Not _directSet Then
                    If value IsNot Nothing AndAlso TypeOf value Is T Then
                        _data = CType(value, T)
                    Else
                        _data = _workerElement.Data
                    End If
                    _directSet = True
                End If
                _workerElement = Nothing
            End If
        End SyncLock
        Dim parent As WellaBex.IBusinessObject = Me.Parent
        If parent IsNot Nothing Then
            parent.SetAsyncLoadingState(Me, AsyncLoadingState.Done)
        End If
    End Sub

    ''' <summary>
    ''' Ignores callbacks from elements that are no longer current, such as one replaced by Refetch
    ''' or dropped by Reset. SyncLock is reentrant, so SetDone's own lock on lockObj doesn't block
    ''' here.
    ''' </summary>
    Private Sub SetDoneFrom(element As ThisWorkerElement, value As Object)
        SyncLock lockObj
            If element Is _workerElement Then SetDone(value)
        End SyncLock
    End Sub

    Public ReadOnly Property Initialized As Boolean Implements IAsyncLoader.Initialized
        Get
            Dim element = _workerElement
            If Not _directSet AndAlso (element Is Nothing OrElse Not element.Done) Then
                Return False
            End If
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Without force, does nothing while a load is pending or a value is present; with force it
    ''' discards both and starts a new query, which may complete synchronously.
    ''' </summary>
    Public Sub Refetch(force As Boolean) Implements IAsyncLoader.Refetch
        If (_workerElement IsNot Nothing OrElse _directSet) AndAlso Not force Then Return
        SyncLock lockObj
            ResetData()
            MakeQuery()
        End SyncLock
    End Sub

    Private Sub ResetData()
        _directSet = False
        _data = DefaultValue
        _workerElement = Nothing
    End Sub

    Public Sub Reset() Implements IAsyncLoader.Reset
        If Not Initialized Then Return
        SyncLock lockObj
            ResetData()
        End SyncLock
    End Sub

    ''' <summary>
    ''' Returns True when an element was queued and False when it loaded synchronously; the False
    ''' path goes through the Data setter, so _data and _directSet are already filled when it
    ''' returns.
    ''' </summary>
    Private Function MakeQuery() As Boolean
        Dim worker = DataLayer.DatabaseHelper.Instance.BWorker
        If worker.CanRun Then
            Dim parent As WellaBex.IBusinessObject = Me.Parent
            If parent Is Nothing Then
                GoTo NoParent
            End If
            ' Declared first so the completion lambda captures this variable, which then refers to
            ' the very element that SetDoneFrom compares with _workerElement.
            Dim element As ThisWorkerElement = Nothing
            element = New ThisWorkerElement(parent.Id, InputData(), _initializer, _batchInitializer, Sub(v As Object) SetDoneFrom(element, v), parent.Seed)
            _workerElement = element
            parent.SetAsyncLoadingState(Me, AsyncLoadingState.Loading)
            DataLayer.DatabaseHelper.Instance.BWorker.Enqueue(_workerElement)
            Return True
        End If
NoParent:
        Data = _initializer(InputData())
        Return False
    End Function

    Public ReadOnly Property DataIfInitialized As T
        Get
            If _directSet Then Return _data
            Dim element = _workerElement
            If Initialized Then Return If(element IsNot Nothing, element.Data, _data)
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Hook for subclasses to fill _data synchronously and return True, which skips the load; the
    ''' base never does.
    ''' </summary>
    Protected Overridable Function AttemptDirectSet(ByRef _data As T) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Read order: a direct value, then a finished element's Data, then, if nothing is pending and
    ''' the parent allows fetching, a new query under lockObj, with _workerElement rechecked so two
    ''' readers don't both queue. While a load is pending, DefaultValue is returned.
    ''' </summary>
    Public Property Data As T
        Get
            If Not _directSet Then _directSet = AttemptDirectSet(_data)
            If _directSet Then Return _data
            Dim element = _workerElement
            If Initialized Then Return If(element IsNot Nothing, element.Data, _data)
            Dim parent As WellaBex.IBusinessObject = Me.Parent
            If _workerElement Is Nothing AndAlso parent IsNot Nothing AndAlso parent.OkToDataFetch Then
                SyncLock lockObj
                    If _workerElement Is Nothing AndAlso Not MakeQuery() Then
                        Return _data
                    End If
                End SyncLock
            End If
            Return DefaultValue
        End Get
        Set(ByVal value As T)
            ' Assigning Nothing clears _directSet and skips SetDone, leaving the loader
            ' uninitialized unless a pending element finishes; any other value wins over a pending
            ' load, and that load's later callback is ignored because SetDone clears
            ' _workerElement.
            SyncLock lockObj
                _data = value
                _directSet = (_data IsNot Nothing)
                If _directSet Then SetDone(value)
            End SyncLock
        End Set
    End Property

    Private ReadOnly Property DefaultValue As T
        Get
            ' CreateDefaultValue is consulted only when the constructor's default was Nothing, and
            ' its result is cached.
            If _defaultValue Is Nothing Then
                _defaultValue = CreateDefaultValue()
            End If
            Return _defaultValue
        End Get
    End Property

    Public Sub EnsureLoadInSync() Implements IAsyncLoader.EnsureLoadInSync
        If Not Initialized Then
            Data = _initializer(InputData())
        End If
    End Sub

    Protected ReadOnly Property Parent As WellaBex.IBusinessObject
        Get
            Return DirectCast(_parentRef.Target, WellaBex.IBusinessObject)
        End Get
    End Property

    Protected Overridable Function CreateDefaultValue() As T
        Return Nothing
    End Function

    Public Sub New(parent As WellaBex.IBusinessObject, DefaultValue As T, initializer As Converter(Of X, T), batchInitializer As Converter(Of X(), T()))
        _defaultValue = DefaultValue
        _batchInitializer = batchInitializer
        _parentRef = New WeakReference(parent)
        _initializer = initializer
    End Sub

    Public ReadOnly Property IsLoading As Boolean Implements IAsyncLoader.IsLoading, IDetailData.IsLoading
        Get
            Dim element = _workerElement
            Return element IsNot Nothing AndAlso Not element.Done
        End Get
    End Property
End Class
