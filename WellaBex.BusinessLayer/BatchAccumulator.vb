' Holds back snapshot rebuilds and object refreshes while any batch is open, then runs them all
' when the last batch closes. MarkStartBatch adds a BatchMarker that holds a connection lock.
' Disposing the last open marker calls DispatchBatch, which runs each snapshot helper on its
' collected ids and then refreshes the queued objects. Outside a batch, each Register call
' dispatches at once and Refresh acts directly. Markers may close in any order; the noRefresh flag
' of the one closing last decides whether queued refreshes run.
Imports WellaBex.DataLayer

Public NotInheritable Class BatchAccumulator
    Implements IBatchAccumulator

    Public Class BatchMarker
        Implements IDisposable

        ''' <summary>
        ''' Guards against a second Dispose removing the marker and dispatching again.
        ''' </summary>
        Private disposedValue As Boolean

        ''' <summary>
        ''' Passed to DispatchBatch only when this marker is the last to close.
        ''' </summary>
        Private NoRefreshAction As Boolean

        Private _parent As BatchAccumulator

        ''' <summary>
        ''' Taken when the marker is built and released in the Finally, even if dispatching throws.
        ''' </summary>
        Private _lock As IDisposable

        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            Try
                If Not Me.disposedValue Then
                    ' Removing first makes IsBatch False when this was the last marker, which
                    ' DispatchBatch needs in order to run.
                    _parent._batchMarkers.Remove(Me)
                    If _parent._batchMarkers.Count = 0 Then
                        _parent.DispatchBatch(Me.NoRefreshAction)
                    End If
                End If
            Finally
                If _lock IsNot Nothing Then
                    _lock.Dispose()
                    _lock = Nothing
                End If
                ' Set even when dispatching threw, so a later Dispose does not dispatch again.
                Me.disposedValue = True
            End Try
        End Sub

        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

        Public Sub New(ByVal a As BatchAccumulator, ByVal noRefresh As Boolean)
            _parent = a
            NoRefreshAction = noRefresh
            _lock = DatabaseHelper.Instance.LockOpenConnection
        End Sub
    End Class


    ''' <summary>
    ''' Open batches; while this list is non-empty, IsBatch is True and dispatching does nothing.
    ''' </summary>
    Private _batchMarkers As New List(Of BatchMarker)

    ''' <summary>
    ''' Objects whose refresh waits for the batch to end; each is queued at most once.
    ''' </summary>
    Private _toRefresh As New List(Of IBusinessObject)

#Region " Real data "

    ''' <summary>
    ''' Pending ids per object type. The Boolean is the isNew flag, which is lowered to False once
    ''' any registration for that id says the object is not new.
    ''' </summary>
    Private _contactIds As New Dictionary(Of Guid, Boolean)

    Private _accountIds As New Dictionary(Of Guid, Boolean)

    Private _opportunityIds As New Dictionary(Of Guid, Boolean)

    Private _saleIds As New Dictionary(Of Guid, Boolean)

    Private _campaignIds As New Dictionary(Of Guid, Boolean)

    Private _caseIds As New Dictionary(Of Guid, Boolean)

    Private _leadIds As New Dictionary(Of Guid, Boolean)

    Private _taskIds As New Dictionary(Of Guid, Boolean)

    Private _quotationIDs As New Dictionary(Of Guid, Boolean)

#End Region

#Region " IBatchAccumulator "


    Public Sub Dispose() Implements IDisposable.Dispose
        ' A copy is iterated because each Dispose removes the marker from _batchMarkers; the last
        ' one to close dispatches.
        For Each item As BatchMarker In _batchMarkers.ToArray()
            item.Dispose()
        Next
        _batchMarkers.Clear()
    End Sub

    Public Function MarkStartBatch(ByVal noRefresh As Boolean) As IDisposable Implements IBatchAccumulator.MarkStartBatch
        Dim bm As New BatchMarker(Me, noRefresh)
        _batchMarkers.Add(bm)
        Return bm
    End Function

    Public Sub Refresh(ByVal obj As IBusinessObject) Implements IBatchAccumulator.Refresh
        If IsBatch Then
            ' Contains uses Equals, so registering the same object twice queues it once.
            If Not _toRefresh.Contains(obj) Then
                _toRefresh.Add(obj)
            End If
        Else
            ' CType throws InvalidCastException when obj is not an IRefreshableObject.
            Dim iobj = CType(obj, IRefreshableObject)
            iobj.Refresh(Nothing)
        End If
    End Sub

    Public Sub RegisterUpdateContact(ByVal id As Guid, ByVal isNew As Boolean) Implements IBatchAccumulator.RegisterUpdateContact
        DispatchOnCondition(_contactIds, id, isNew)
    End Sub

    ''' <summary>
    ''' Dispatches only on a change: a new id, or a known id going from new to not new. Example
    ''' inside a batch: (id, True) then (id, False) changes the entry twice, and a later (id, True)
    ''' changes nothing. Outside a batch, each dispatch clears the dictionary, so every call
    ''' dispatches.
    ''' </summary>
    Private Sub DispatchOnCondition(ByVal dict As Dictionary(Of Guid, Boolean), ByVal id As Guid, ByVal isNew As Boolean, Optional ByVal noRefresh As Boolean = False)
        If Not dict.ContainsKey(id) Then
            dict.Add(id, isNew)
            DispatchBatch(noRefresh)
        ElseIf Not isNew AndAlso dict(id) Then
            dict(id) = isNew
            DispatchBatch(noRefresh)
        End If
    End Sub

    Public Sub RegisterUpdateAccount(ByVal id As Guid, ByVal isNew As Boolean) Implements IBatchAccumulator.RegisterUpdateAccount
        DispatchOnCondition(_accountIds, id, isNew)
    End Sub

    Public Sub RegisterUpdateTask(ByVal id As Guid, ByVal isNew As Boolean) Implements IBatchAccumulator.RegisterUpdateTask
        DispatchOnCondition(_taskIds, id, isNew)
    End Sub

    Public Sub RegisterUpdateCampaign(ByVal id As Guid, ByVal isNew As Boolean) Implements IBatchAccumulator.RegisterUpdateCampaign
        DispatchOnCondition(_campaignIds, id, isNew)
    End Sub

    Public Sub RegisterUpdateCase(ByVal id As Guid, ByVal isNew As Boolean) Implements IBatchAccumulator.RegisterUpdateCase
        DispatchOnCondition(_caseIds, id, isNew)
    End Sub

    Public Sub RegisterUpdateLead(ByVal id As Guid, ByVal isNew As Boolean) Implements IBatchAccumulator.RegisterUpdateLead
        DispatchOnCondition(_leadIds, id, isNew)
    End Sub

    Public Sub RegisterUpdateSale(ByVal id As Guid, ByVal isNew As Boolean) Implements IBatchAccumulator.RegisterUpdateSale
        DispatchOnCondition(_saleIds, id, isNew)
    End Sub

    Public Sub RegisterUpdateOpportunity(ByVal id As Guid, ByVal isNew As Boolean) Implements IBatchAccumulator.RegisterUpdateOpportunity
        DispatchOnCondition(_opportunityIds, id, isNew)
    End Sub

    Public Sub RegisterUpdateQuotation(ByVal id As Guid, ByVal isNew As Boolean) Implements IBatchAccumulator.RegisterUpdateQuotation
        DispatchOnCondition(_quotationIDs, id, isNew)
    End Sub

#End Region

    Public ReadOnly Property IsBatch() As Boolean Implements IBatchAccumulator.IsBatch
        Get
            Return _batchMarkers.Any
        End Get
    End Property

    Public Sub DispatchBatch(ByVal noRefresh As Boolean) Implements IBatchAccumulator.DispatchBatch
        If Not IsBatch Then
            ' Each helper gets the whole dictionary, including isNew flags, and the ids are
            ' cleared only after DoWork returns, so a helper that throws leaves its ids pending.
            If _accountIds.Any Then
                Using helper As New AccountsSnapshotHelper
                    helper.DoWork(_accountIds)
                End Using
                _accountIds.Clear()
            End If

            If _contactIds.Any Then
                Using helper As New ContactsSnapshotHelper
                    helper.DoWork(_contactIds)
                End Using
                _contactIds.Clear()
            End If
            If _opportunityIds.Any Then
                Using helper As New OpportunitiesSnapshotHelper
                    helper.DoWork(_opportunityIds)
                End Using
                _opportunityIds.Clear()
            End If
            If _quotationIDs.Any Then
                Using helper As New QuotationsSnapshotHelper
                    helper.DoWork(_quotationIDs)
                End Using
                _quotationIDs.Clear()
            End If
            If _saleIds.Any Then
                Using helper As New SalesSnapshotHelper
                    helper.DoWork(_saleIds)
                End Using
                _saleIds.Clear()
            End If
            If _campaignIds.Any Then
                Using helper As New CampaignSnapshotHelper
                    helper.DoWork(_campaignIds)
                End Using
                _campaignIds.Clear()
            End If
            If _caseIds.Any Then
                Using helper As New CaseSnapshotHelper
                    helper.DoWork(_caseIds)
                End Using
                _caseIds.Clear()
            End If
            If _taskIds.Any Then
                Using helper As New TaskSnapshotHelper
                    helper.DoWork(_taskIds)
                End Using
                _taskIds.Clear()
            End If
            If _leadIds.Any Then
                Using helper As New LeadSnapshotHelper
                    helper.DoWork(_leadIds)
                End Using
                _leadIds.Clear()
            End If

            ' With noRefresh True, queued objects are dropped without being refreshed; the queue
            ' is still cleared.
            Dim toRefresh = _toRefresh.ToArray
            If toRefresh.Any Then
                If Not noRefresh Then
                    For Each obj As IBusinessObject In toRefresh
                        Dim iobj = CType(obj, IRefreshableObject)
                        iobj.Refresh(Nothing)
                    Next
                End If
                _toRefresh.Clear()
            End If
        End If
    End Sub

End Class
