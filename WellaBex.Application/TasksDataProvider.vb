Imports System.Collections.ObjectModel
Imports WellaBex.BusinessLayer

Public Class TasksDataProvider
    Inherits DataProvider(Of Task)

    Private mTasks As Tasks

    ''' <summary>
    ''' isLinq: the provider feeds a LINQ query (DevX view) rather than a loaded list.
    ''' </summary>
    Public Sub New(ByVal isLinq As Boolean)
        MyBase.New(New DataProviderArgs With {.IsLinq = isLinq})
    End Sub

    Protected Overrides ReadOnly Property DataObjectCollection() As System.ComponentModel.BindingList(Of Task)
        Get
            Return Me.mTasks
        End Get
    End Property

    Public Overrides Function RequestRefreshOfContentView(ByVal ids() As System.Guid, ByVal objectType As WellaBex.BusinessLayer.BusinessObjectType, ByVal updateMode As WellaBex.BusinessLayer.ObjectUpdateMode, ByRef obj As Object) As Object()
        'We allow those items with same id to be rechanged
        If Not Me.mTasks Is Nothing Then
            ' This runs for every notification, before the object type check, so other object
            ' types reach it too.
            Me.mTasks.ReplaceItem(obj)
        End If

        If objectType = BusinessLayer.BusinessObjectType.Task AndAlso Not Me.mTasks Is Nothing Then
            Dim itemsList As New List(Of Object)
            Dim currentItem As Task
            For Each id As Guid In ids
                Select Case updateMode
                    Case WellaBex.BusinessLayer.ObjectUpdateMode.Delete
                        'Request to update the items that are shown in the content, they must be removed if we deleted the task
                        currentItem = Me.mTasks.RequestUpdateContentViewOnDelete(id)
                        If currentItem Is Nothing Then Continue For
                        itemsList.Add(currentItem)
                    Case WellaBex.BusinessLayer.ObjectUpdateMode.Update
                        'Request to update the items that are shown in the content in case update operation may change those items
                        currentItem = Me.mTasks.RequestUpdateContentViewOnUpdate(id, obj)
                        If currentItem Is Nothing Then Continue For
                        itemsList.Add(currentItem)
                    Case WellaBex.BusinessLayer.ObjectUpdateMode.Insert
                        'If the item is not contained in the collection yet, add it and return it
                        If Not Me.mTasks.Contains(id) Then
                            Dim insertedTask As Task = TryCast(obj, Task)
                            If insertedTask IsNot Nothing AndAlso insertedTask.ID = id Then
                                Me.mTasks.Add(insertedTask)
                                itemsList.Add(insertedTask)
                            End If
                        End If
                    Case Else
                        'Not anything related to changes in tasks
                        Continue For
                End Select
            Next

            ' Nothing is returned rather than an empty array when no id produced an item.
            If itemsList.Any() Then
                Return itemsList.ToArray
            End If
        End If
        Return Nothing
    End Function

    Protected Overrides Function FillCore(ByVal asyncHost As WellaBex.BusinessLayer.IAsyncOpHost, ByVal extendedConditions As WellaBex.BusinessLayer.ExtendedConditions) As Boolean
        Dim dataAvailable As Boolean = False
        ' Search criteria are used only when they name a view. Otherwise, and for any other
        ' LookupObject, all tasks are loaded, so the fill always returns True.
        If Not Me.LookupObject Is Nothing AndAlso TypeOf Me.LookupObject Is TaskSearchCriteria Then
            Dim searchCriteria As TaskSearchCriteria = DirectCast(Me.LookupObject, TaskSearchCriteria)
            If Not String.IsNullOrEmpty(searchCriteria.ViewName) Then
                Me.mTasks = Tasks.GetTasks(searchCriteria, True, Nothing, True)
                dataAvailable = True
            End If
        End If
        If Not dataAvailable Then
            Me.mTasks = Tasks.GetTasks(True, Nothing, True)
            dataAvailable = True
        End If
        Return dataAvailable
    End Function

    Protected Overrides Function UpdateCore() As Boolean
        If Not mTasks Is Nothing Then mTasks.SaveObject()
        Return True
    End Function

    Protected Overrides Sub AddCore(ByVal item As Task)
        ' With no list loaded the item is saved at once. Otherwise it only joins the list and
        ' nothing is saved here.
        If Me.mTasks Is Nothing Then
            'Only save group if it does not belong to any list
            item.AcceptAndSave()
        Else
            Me.mTasks.AddItem(item)
        End If
    End Sub

    Protected Overrides Function DeleteCore(ByVal item As Task) As Boolean
        ' Uses Collection(Of Task).Remove and returns False when the task is not in the list.
        If Me.mTasks Is Nothing Then Return False
        Return DirectCast(mTasks, Collection(Of Task)).Remove(item)
    End Function

    Public Overrides Function CreateDataQuery(ByVal source As IDisposable) As System.Linq.IQueryable
        ' source must be a ClarityGridDataContext, and any other type makes DirectCast throw.
        Return DirectCast(source, WellaBex.BusinessLayer.Linq.ClarityGridDataContext).WrapTasks()
    End Function

    Private linqSource As WellaBex.BusinessLayer.Linq.ClarityGridDataContext
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The field is cleared after disposing so a second Dispose call does not dispose the
        ' context again. Base disposal runs last.
        If Not Me.linqSource Is Nothing Then
            Me.linqSource.Dispose()
            Me.linqSource = Nothing
        End If
        MyBase.Dispose(disposing)
    End Sub

    Protected Overrides Function ApplyChangesCore() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property IsDirty() As Boolean
        Get
            If Me.mTasks Is Nothing Then Return False
            Return mTasks.IsDirty
        End Get
    End Property

End Class
