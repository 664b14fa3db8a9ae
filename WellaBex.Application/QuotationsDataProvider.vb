' Wraps the Quotations collection so the DataProvider base can bind to it, fill it, save it and
' edit it. FillCore loads every quotation, or, when LookupObject converts to a non-empty string,
' the quotations that GetQuotations selects with that string. The Add, Delete, Update and IsDirty
' members act on mQuotations and treat Nothing as "no list". RequestRefreshOfContentView folds
' outside changes into the list and returns the affected displayed items.
Imports System.Collections.ObjectModel
Imports WellaBex.BusinessLayer

Public Class QuotationsDataProvider
    Inherits DataProvider(Of Quotation)

    Friend WithEvents mQuotations As Quotations

    Protected Overrides ReadOnly Property DataObjectCollection() As System.ComponentModel.BindingList(Of Quotation)
        Get
            Return Me.mQuotations
        End Get
    End Property

    Public Overrides Function RequestRefreshOfContentView(ByVal ids() As System.Guid, ByVal objectType As WellaBex.BusinessLayer.BusinessObjectType, ByVal updateMode As WellaBex.BusinessLayer.ObjectUpdateMode, ByRef obj As Object) As Object()
        'We allow those items with same id to be rechanged
        If Not Me.mQuotations Is Nothing Then
            ' This runs for every notification, before the Quotation type test.
            Me.mQuotations.ReplaceItem(obj)
        End If
        ' Only Quotation notifications are collected; other types return Nothing.
        If objectType = BusinessLayer.BusinessObjectType.Quotation AndAlso Not Me.mQuotations Is Nothing Then
            Dim itemsList As New List(Of Object)
            For Each id As Guid In ids
                Select Case updateMode
                    Case WellaBex.BusinessLayer.ObjectUpdateMode.Delete
                        'Request to update the items that are shown in the content, they must be removed if we deleted the task
                        itemsList.Add(Me.mQuotations.RequestUpdateContentViewOnDelete(id))
                    Case WellaBex.BusinessLayer.ObjectUpdateMode.Update
                        'Request to update the items that are shown in the content in case update operation may change those items
                        itemsList.Add(Me.mQuotations.RequestUpdateContentViewOnUpdate(id, obj))
                    Case Else
                        ' Insert and any other mode add nothing for this id.
                        Continue For
                End Select
            Next

            ' Nothing lookups are removed first; for example, a Delete for ids that are not shown
            ' leaves the list empty.
            itemsList.RemoveAll(Function(x) x Is Nothing)
            ' An empty result gives Nothing rather than a zero-length array.
            If itemsList.Any() Then
                Return itemsList.ToArray
            End If
        End If
        Return Nothing
    End Function

    Protected Overrides Function FillCore(ByVal asyncHost As WellaBex.BusinessLayer.IAsyncOpHost, ByVal extendedConditions As WellaBex.BusinessLayer.ExtendedConditions) As Boolean
        ' CStr turns Nothing into a null string, so both Nothing and an empty string load
        ' everything. A LookupObject that CStr cannot convert throws before any load.
        If String.IsNullOrEmpty(CStr(Me.LookupObject)) Then
            Me.mQuotations = Quotations.GetQuotations
        Else
            ' The string is passed unchanged as the single argument of GetQuotations.
            Me.mQuotations = Quotations.GetQuotations(CStr(Me.LookupObject))
        End If
        Return True
    End Function

    Protected Overrides Function UpdateCore() As Boolean
        ' No collection counts as success; exceptions from SaveObject reach the caller.
        If Not mQuotations Is Nothing Then mQuotations.SaveObject()
        Return True
    End Function

    Protected Overrides Sub AddCore(ByVal item As Quotation)
        ' With no list, the quotation is saved on its own; otherwise AddItem receives it.
        If Me.mQuotations Is Nothing Then
            'Only save group if it does not belong to any list
            item.AcceptAndSave()
        Else
            Me.mQuotations.AddItem(item)
        End If
    End Sub

    Protected Overrides Function DeleteCore(ByVal item As Quotation) As Boolean
        If Me.mQuotations Is Nothing Then Return False
        ' Returns False when the item is not in the list.
        Return DirectCast(mQuotations, Collection(Of Quotation)).Remove(item)
    End Function

    Protected Overrides Function ApplyChangesCore() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property IsDirty() As Boolean
        Get
            ' Not dirty while no collection is loaded.
            If Me.mQuotations Is Nothing Then Return False
            Return mQuotations.IsDirty
        End Get
    End Property

End Class
