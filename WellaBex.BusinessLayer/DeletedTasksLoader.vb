' Finds tasks that have deletion signals in the database but whose ids are not returned by the
' task existence query, so the matching Outlook items can be deleted. The result is built on the
' first call and cached in the instance. Later calls return the same array, so a fresh loader is
' needed to see new deletions.
Imports WellaBex.CommonData
Imports WellaBex.DataLayer
Imports WellaBex.Integration.Outlook.OutlookSync
Imports WellaBex.Integration.Outlook.OutlookSync.DataContracts

Friend Class DeletedTasksLoader
    ''' <summary>
    ''' Optional filter on signal ids; when it is Nothing, every task deletion signal is considered.
    ''' </summary>
    Public Property DetectTaskExists() As Predicate(Of Guid)
    Public Sub New(ByVal auditListener As System.Diagnostics.TraceListener)
        Me.auditListener = auditListener
    End Sub

    Public Function DetectObjectsToDeleteInContactManager() As DeleteOutlookItem()
        If cachedDeleteOutlookItems Is Nothing Then
            Dim dictDeletedTasks As New Dictionary(Of Guid, DataLayer.DeleteSignal)
            For Each item In DatabaseHelper.Instance.GetDeletedSignals(ObjectTypeID.TaskID)
                Dim delSignal As DataLayer.DeleteSignal = item
                If Me.DetectTaskExists Is Nothing OrElse Me.DetectTaskExists(delSignal.Id) Then
                    ' The dictionary is keyed by id, so when one task has several signals, the
                    ' last one read supplies DeletedOn.
                    dictDeletedTasks(item.Id) = item
                End If
            Next

            If dictDeletedTasks.Count > 0 Then
                ' Ids returned by TTasks.SelectExists are dropped, and only the remaining ids
                ' become delete items.
                Dim contactManagerItems As List(Of DeleteOutlookItem) = (From item In dictDeletedTasks.Keys.Except(TTasks.SelectExists(dictDeletedTasks.Keys.ToArray())) _
                Select New DeleteOutlookItem With {.ID = item, .LastUpdatedUtc = dictDeletedTasks(item).DeletedOn}).ToList()
                For Each item As DeleteOutlookItem In contactManagerItems
                    If ConnectionManager.HasBeenDeleted(item.ID) Then
                        auditListener.WriteLine(String.Format("Will delete appointment/task {0}/{1} in Outlook because object not found in WellaBex", item.ID, item.EntryID))
                    End If
                Next
                cachedDeleteOutlookItems = contactManagerItems.ToArray()
            Else
                ' An empty array rather than Nothing is cached, so callers can always iterate the
                ' result.
                cachedDeleteOutlookItems = New DeleteOutlookItem() {}
            End If
        End If
        Return cachedDeleteOutlookItems
    End Function
    Private cachedDeleteOutlookItems() As DeleteOutlookItem
    Private ReadOnly auditListener As System.Diagnostics.TraceListener
End Class
