' Runs queued work items one at a time on a single background thread, fed from the foreground
' thread. Enqueue files each element under its CoreObjectRef in queueEls, may merge it into a
' pending batch of the same type, and starts a 500 ms forms timer whose tick wakes the thread
' through the event. The worker then drains queueEls in the order of queueIDs, running every
' element of one Guid before taking the next, and passes each result to SetDone. Boost and Cancel
' reorder or drop Guids under the same reader-writer lock that guards all three collections.
Imports System.Threading
Imports System.Windows.Forms
Imports WellaBex.GCF

''' <summary>
''' Element that stands for many queued elements: Enqueue offers each new element of a matching type
''' to TryAccept, and an accepted element is not queued itself.
''' </summary>
<Serializable()> _
Public MustInherit Class BWorkerBatch
  Inherits BWorkerElement

  ''' <summary>
  ''' True means this batch has absorbed el and Enqueue stops searching; False lets Enqueue try the
  ''' next queued batch of the type.
  ''' </summary>
  Public MustOverride Function TryAccept(el As BWorkerElement) As Boolean

  Public Overrides Function CreateWorkerBatch() As BWorkerBatch
    Throw New NotSupportedException()
  End Function

  Public Overrides ReadOnly Property WorkerBatchType() As Type
    Get
      Return Me.GetType
    End Get
  End Property

  Protected Sub New(coreObjectRef As Guid, seed As Integer)
    ' Batches are built without a callback, so SetDone on a batch only sets Done unless
    ' overridden.
    MyBase.New(coreObjectRef, Nothing, seed)
  End Sub
End Class

<Serializable()> _
Public MustInherit Class BWorkerElement
  Private _canceled As Boolean

  Private ReadOnly _coreObjectRef As Guid
  Private ReadOnly callback As Action(Of Object)
  Private ReadOnly _seed As Integer

  Private _done As Boolean


  Protected MustOverride Function RunInner() As Object

  Public MustOverride ReadOnly Property WorkerBatchType() As Type

  Public MustOverride Function CreateWorkerBatch() As BWorkerBatch

  ''' <summary>
  ''' Calls RunInner up to four times (i = 0 to 3), stopping at the first call that does not throw;
  ''' each failure is logged. If every attempt throws, or the element was canceled, the result is
  ''' Nothing.
  ''' </summary>
  Public Overloads Function Run() As Object
    Dim values As Object = Nothing

    For i As Int32 = 0 To 3
      Try
        If Not _canceled Then values = RunInner()
        Exit For
      Catch exc As Exception
        LogService.Log(exc, "BWorkerElement::Run")
      End Try
    Next

    Return values
  End Function

  ''' <summary>
  ''' Only sets a flag: a pending Run skips RunInner and SetDone skips the callback, but the element
  ''' stays queued.
  ''' </summary>
  Public Sub Cancel()
    _canceled = True
  End Sub

  ''' <summary>
  ''' Used to prevent multiple run of the same action
  ''' </summary>
  Public ReadOnly Property CoreObjectRef As Guid
    Get
      Return _coreObjectRef
    End Get
  End Property

  Protected Sub New(coreObjectRef As Guid, setFunc As Action(Of Object), seed As Integer)
    _coreObjectRef = coreObjectRef
    callback = setFunc
    _seed = seed
  End Sub

  ''' <summary>
  ''' Used to cancel/satisfy jobs on database truncations.
  ''' </summary>
  Public ReadOnly Property Seed As Integer
    Get
      Return _seed
    End Get
  End Property

  ''' <summary>
  ''' Done is set even when canceled; the callback receives whatever Run returned, including Nothing
  ''' after four failures.
  ''' </summary>
  Public Overridable Sub SetDone(values As Object)
    _done = True
    If Not _canceled AndAlso callback IsNot Nothing Then callback(values)
  End Sub

  Public ReadOnly Property Done As Boolean
    Get
      Return _done
    End Get
  End Property
End Class


Public NotInheritable Class BWorker
  Implements IDisposable

  Private ReadOnly workerThread As Thread
  ''' <summary>
  ''' Elements waiting per Guid, in arrival order; a key is removed once its list is empty.
  ''' </summary>
  Private ReadOnly queueEls As Dictionary(Of Guid, List(Of BWorkerElement)) = New Dictionary(Of Guid, List(Of BWorkerElement))
  ''' <summary>
  ''' Order in which Guids are served; Boost and Cancel(ids) move or drop entries here.
  ''' </summary>
  Private ReadOnly queueIDs As List(Of Guid) = New List(Of Guid)
  ''' <summary>
  ''' Guids of queued batches per batch type, searched by Enqueue for one that accepts a new
  ''' element.
  ''' </summary>
  Private ReadOnly queueBatches As Dictionary(Of Type, List(Of Guid)) = New Dictionary(Of Type, List(Of Guid))
  Private ReadOnly [lock] As AutoResetEvent = New AutoResetEvent(False)
  Private _toExit As Boolean
  Private ReadOnly rwLock As New ReaderWriterLockSlim()
  Private timer As New System.Windows.Forms.Timer()

  Sub New()
    workerThread = New Thread(AddressOf ThreadStart)
    workerThread.IsBackground = True
    workerThread.Start()
    timer.Interval = 500
    AddHandler timer.Tick, AddressOf timer_tick
  End Sub

  ''' <summary>
  ''' The worker thread may still be running, so the event and lock are disposed here only when it
  ''' has stopped.
  ''' </summary>
  Public Sub Dispose() Implements IDisposable.Dispose
    _toExit = True
    [lock].Set()
    If Not workerThread.IsAlive Then rwLock.Dispose()
    timer.Dispose()
    If Not workerThread.IsAlive Then [lock].Dispose()
  End Sub

  Private Sub ThreadStart()
    While Not _toExit
      ' Blocks until a tick or Dispose signals; lastId persists across the inner loop so one
      ' Guid's elements run back to back.
      [lock].WaitOne()
      Dim el As BWorkerElement

      Dim lastId As Guid? = Nothing
      While True
        If _toExit Then Exit Sub

        rwLock.EnterWriteLock()
        el = Nothing
        Try
          If queueIDs.Count > 0 Then
            ' The current Guid's list may have been emptied and removed, for example by
            ' Cancel(seeds), so a fresh Guid is taken.
            If lastId IsNot Nothing AndAlso Not queueEls.ContainsKey(lastId.Value) Then
              lastId = Nothing
            End If

            If lastId Is Nothing Then
              lastId = queueIDs.First
              queueIDs.Remove(lastId.Value)
            End If

            If queueEls.ContainsKey(lastId.Value) Then
              Dim elList As List(Of BWorkerElement) = queueEls(lastId.Value)
              el = elList(0)
              elList.RemoveAt(0)
              If elList.Count = 0 Then
                ' When a Guid's last element leaves, its entry in queueBatches is dropped, and the
                ' type's list once empty, so Enqueue no longer offers elements to a batch that is
                ' already running.
                If TypeOf el Is BWorkerBatch AndAlso queueBatches.ContainsKey(el.WorkerBatchType) Then
                  Dim batchIds As List(Of Guid) = queueBatches(el.WorkerBatchType)
                  batchIds.Remove(lastId.Value)
                  If batchIds.Count = 0 Then
                    queueBatches.Remove(el.WorkerBatchType)
                  End If
                End If
                queueEls.Remove(lastId.Value)
              End If
            End If
          ElseIf queueEls.Count > 0 Then
            ' Work remains but no order exists, so all remaining keys are appended in dictionary
            ' order and served next.
            For Each id In queueEls.Keys
              queueIDs.Add(id)
            Next
          End If
          ' Another pass follows when queueIDs was just refilled; the loop exits only when nothing
          ' remains, then waits for the next signal.
          If el Is Nothing AndAlso queueEls.Count = 0 Then Exit While
        Catch exc As Exception
          LogService.Log(exc, "Error while background processing")
        Finally
          rwLock.ExitWriteLock()
        End Try

        ' Run happens outside the lock so Enqueue, Boost and Cancel are not blocked while work
        ' runs.
        If el IsNot Nothing Then
          Dim values As Object = el.Run()
          el.SetDone(values)
        End If
      End While
      [lock].Reset()
    End While

    queueEls.Clear()
    queueIDs.Clear()
    [lock].Close()
    rwLock.Dispose()
  End Sub

  Public ReadOnly Property CanRun As Boolean
    Get
      ' The worker thread is a background thread, so code running inside Run cannot Enqueue.
      Return Not Thread.CurrentThread.IsBackground
    End Get
  End Property

  Public Sub Boost(ids As Guid())
    Reorder(ids, False)
  End Sub

  Private Sub Reorder(ids As Guid(), isCancel As Boolean)
    rwLock.EnterUpgradeableReadLock()
    ' Only Guids among the first resort positions are moved, e.g. 3 ids give Max(6, 50) = 50, so a
    ' Guid at position 60 stays put.
    Dim resort As Integer = Math.Max(ids.Length * 2, 50)
    For Each id In ids
      If isCancel AndAlso queueEls.ContainsKey(id) Then queueEls(id).ForEach(Sub(e) e.Cancel())
      Dim i As Integer = queueIDs.IndexOf(id)
      If i >= 0 AndAlso i < resort Then
        ' The upgradeable lock lets the lookup run alongside readers, taking the write lock only
        ' once a move is needed.
        If Not rwLock.IsWriteLockHeld Then rwLock.EnterWriteLock()
        ' Canceling takes the Guid out of the order but leaves its elements in queueEls; they
        ' return when queueIDs is refilled and then run as canceled, skipping RunInner and the
        ' callback.
        If queueIDs.Remove(id) AndAlso Not isCancel Then
          If queueIDs.Any() Then queueIDs.Insert(0, id) Else queueIDs.Add(id)
        End If
      End If
    Next
    If rwLock.IsWriteLockHeld Then rwLock.ExitWriteLock()
    If rwLock.IsUpgradeableReadLockHeld Then rwLock.ExitUpgradeableReadLock()
  End Sub

  Public Sub Cancel(ids As Guid())
    Reorder(ids, True)
  End Sub

  Public Sub Cancel(seeds As Integer())
    rwLock.EnterWriteLock()
    ' ToArray snapshots the pairs so entries can be removed during the loop; matching elements are
    ' removed outright, unlike Cancel(ids).
    For Each kv In queueEls.ToArray
      kv.Value.RemoveAll(Function(el) seeds.Contains(el.Seed))
      If Not kv.Value.Any Then
        queueIDs.Remove(kv.Key)
        queueEls.Remove(kv.Key)
      End If
    Next
    rwLock.ExitWriteLock()
  End Sub

  Public Sub Enqueue(el As BWorkerElement)
    ' Enqueue also starts a Windows Forms timer, which ticks only on a thread with a message loop.
    If Not CanRun Then Throw _
        New InvalidOperationException("BWorker must exists on foreground thread only")
    rwLock.EnterWriteLock()
    Try

    Dim elType As Type = el.WorkerBatchType
    Dim mustAdd As Boolean = True

    If elType IsNot Nothing Then
      Dim elList As List(Of Guid)
      If queueBatches.ContainsKey(elType) Then
        elList = queueBatches(elType)

        For Each id In elList
          If queueEls.ContainsKey(id) Then
            For Each queuedEl In queueEls(id)
              Dim queuedBatch As BWorkerBatch = TryCast(queuedEl, BWorkerBatch)
              If queuedBatch IsNot Nothing _
                  AndAlso queuedBatch.TryAccept(el) Then
                mustAdd = False
                Exit For
              End If
            Next
          End If

          If Not mustAdd Then Exit For
        Next

      Else
        elList = New List(Of Guid)
        queueBatches.Add(elType, elList)
      End If

      ' No queued batch accepted el: CreateWorkerBatch may wrap it in a new batch that is queued
      ' in its place and registered for later elements; Nothing queues el as it is.
      If mustAdd Then
        Dim elBatch As BWorkerBatch = el.CreateWorkerBatch
        If elBatch IsNot Nothing Then
          el = elBatch
          elList.Add(el.CoreObjectRef)
        End If
      End If
    End If

    Dim id2 As Guid = el.CoreObjectRef
    If mustAdd Then
      If queueEls.ContainsKey(id2) Then
        queueEls(id2).Add(el)
      Else
        Dim l As New List(Of BWorkerElement)
        l.Add(el)
        queueEls.Add(id2, l)
        ' A new key is kept out of queueIDs, so it is served only after the current order runs
        ' empty and ThreadStart appends all keys.
        queueIDs.Remove(id2)
      End If
    End If
    Finally
      rwLock.ExitWriteLock()
    End Try
    timer.Start()
  End Sub

  ''' <summary>
  ''' Wakes the worker only if work is queued, then stops, so several Enqueue calls before a tick
  ''' lead to one wake-up.
  ''' </summary>
  Private Sub timer_tick(sender As System.Object, e As EventArgs)
    rwLock.EnterReadLock()
    If queueEls.Any() Then [lock].Set()
    rwLock.ExitReadLock()
    timer.Stop()
  End Sub

End Class
