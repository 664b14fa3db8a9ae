' Wraps a collection of meeting Task objects so the DataProvider base can bind to it, fill it,
' save it and edit it. The base reads the list through DataObjectCollection and calls the Core
' overrides here for each operation. FillCore never queries anything: it installs Meetings.Empty,
' so the list only grows through AddCore and through refresh notifications. RejectChangesCore
' walks mMeetings without a Nothing check, so FillCore must run first.
Imports System.Collections.ObjectModel
Imports WellaBex.BusinessLayer

Public Class MeetingsDataProvider
    Inherits DataProvider(Of Task)

    ''' <summary>
    ''' Holds the collection behind DataObjectCollection; it stays Nothing until FillCore runs, and
    ''' the Nothing checks below test this field.
    ''' </summary>
    Friend WithEvents mMeetings As Meetings

    Protected Overrides ReadOnly Property DataObjectCollection() As System.ComponentModel.BindingList(Of Task)
        Get
            Return Me.mMeetings
        End Get
    End Property

    Protected Overrides Function FillCore(ByVal asyncHost As WellaBex.BusinessLayer.IAsyncOpHost, ByVal extendedConditions As WellaBex.BusinessLayer.ExtendedConditions) As Boolean
        ' LookupObject, asyncHost and extendedConditions are ignored, so every fill starts from an
        ' empty meetings list and reports success.
        Me.mMeetings = Meetings.Empty
        Return True
    End Function

    Public Overrides Function RequestRefreshOfContentView(ByVal ids() As System.Guid, ByVal objectType As WellaBex.BusinessLayer.BusinessObjectType, ByVal updateMode As WellaBex.BusinessLayer.ObjectUpdateMode, ByRef obj As Object) As Object()
        ' obj goes to ReplaceItem before objectType is tested, so this runs for every
        ' notification, not only for meetings.
        If Me.mMeetings IsNot Nothing Then
            Me.mMeetings.ReplaceItem(obj)
        End If
        If objectType = BusinessLayer.BusinessObjectType.Meeting AndAlso Not Me.mMeetings Is Nothing Then
            Dim itemsList As New List(Of Object)
            Dim currentItem As Task
            Dim originalItem As BusinessLayer.Task
            ' Each id is handled on its own and Nothing results are skipped; for example, a Delete
            ' for two ids where only one returns an item yields a one-element array.
            For Each id As Guid In ids
                Select Case updateMode
                    Case WellaBex.BusinessLayer.ObjectUpdateMode.Delete
                        'Request to update the items that are shown in the content, they must be removed if we deleted the task
                        currentItem = Me.mMeetings.RequestUpdateContentViewOnDelete(id)
                        If currentItem Is Nothing Then Continue For
                        itemsList.Add(currentItem)
                    Case WellaBex.BusinessLayer.ObjectUpdateMode.Update
                        'Request to update the items that are shown in the content in case update operation may change those items
                        originalItem = Me.mMeetings.RequestUpdateContentViewOnUpdate(id, obj)
                        If originalItem Is Nothing Then Continue For
                        itemsList.Add(originalItem)
                    Case Else
                        'Not anything related to changes in tasks
                        Continue For
                End Select
            Next

            ' Insert falls into Case Else, and an empty result returns Nothing rather than an
            ' empty array, so callers must test for Nothing.
            If itemsList.Any() Then
                Return itemsList.ToArray
            End If
        End If
        Return Nothing
    End Function

    Protected Overrides Function UpdateCore() As Boolean
        ' Any exception from SaveObject becomes a False result, and a Nothing collection counts as
        ' success.
        Try
            If Not mMeetings Is Nothing Then mMeetings.SaveObject()
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Protected Overrides Function RejectChangesCore() As Boolean
        ' For each dirty item, Refresh(Nothing) runs before CancelEdit; clean items are left as
        ' they are.
        For Each item As Task In DirectCast(Me.mMeetings, Collection(Of Task))
            If item.IsDirty Then
                item.Refresh(Nothing)
                item.CancelEdit()
            End If
        Next
        Return True
    End Function

    Protected Overrides Sub AddCore(ByVal item As Task)
        ' With no list, the new item is saved on its own; otherwise it is handed to the list's
        ' AddItem.
        If Me.mMeetings Is Nothing Then
            'Only save group if it does not belong to any list
            item.AcceptAndSave()
        Else
            Me.mMeetings.AddItem(item)
        End If
    End Sub

    Protected Overrides Function DeleteCore(ByVal item As Task) As Boolean
        If Me.mMeetings Is Nothing Then Return False
        ' Collection.Remove returns False when the item is not in the list.
        Return DirectCast(mMeetings, Collection(Of Task)).Remove(item)
    End Function

    Protected Overrides Function ApplyChangesCore() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property IsDirty() As Boolean
        Get
            ' With no collection there is nothing to save, so the provider is never dirty before a
            ' fill.
            If Me.mMeetings Is Nothing Then Return False
            Return mMeetings.IsDirty
        End Get
    End Property

End Class
