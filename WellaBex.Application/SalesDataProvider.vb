' Wraps a Sales collection so the DataProvider base can bind to it, fill it, save it and edit it.
' FillCore accepts four kinds of LookupObject: a ready Sales object, any sequence of Sale, a
' FindSalesCriteria, or anything else, which loads all sales. Add, Delete, Update and IsDirty act
' on mInnerDP and treat Nothing as "no list". RequestRefreshOfContentView folds outside changes
' into the list and, for Sale notifications, returns the affected items.
Imports System.Collections.ObjectModel
Imports WellaBex.BusinessLayer

Public Class SalesDataProvider
    Inherits DataProvider(Of Sale)

    ''' <summary>
    ''' Holds the collection behind DataObjectCollection; it is Nothing until FillCore runs.
    ''' </summary>
    Friend WithEvents mInnerDP As Sales

    Protected Overrides ReadOnly Property DataObjectCollection() As System.ComponentModel.BindingList(Of Sale)
        Get
            Return Me.mInnerDP
        End Get
    End Property

    Public Overrides Function RequestRefreshOfContentView(ByVal ids() As System.Guid, ByVal objectType As WellaBex.BusinessLayer.BusinessObjectType, ByVal updateMode As WellaBex.BusinessLayer.ObjectUpdateMode, ByRef obj As Object) As Object()
        If Not Me.mInnerDP Is Nothing Then
            ' This runs for every notification, before the Sale type test.
            Me.mInnerDP.ReplaceItem(obj)
        End If
        If objectType = BusinessLayer.BusinessObjectType.Sale AndAlso Not Me.mInnerDP Is Nothing Then
            Dim itemsList As New List(Of Object)
            For Each id As Guid In ids
                Select Case updateMode
                    Case WellaBex.BusinessLayer.ObjectUpdateMode.Delete
                        'Request to update the items that are shown in the content, they must be removed if we deleted the task
                        itemsList.Add(Me.mInnerDP.RequestUpdateContentViewOnDelete(id))
                    Case WellaBex.BusinessLayer.ObjectUpdateMode.Update
                        'Request to update the items that are shown in the content in case update operation may change those items
                        itemsList.Add(Me.mInnerDP.RequestUpdateContentViewOnUpdate(id, obj))
                    Case Else
                        Continue For
                End Select
            Next
            ' Nothing lookups are dropped before the emptiness check.
            itemsList.RemoveAll(Function(x) x Is Nothing)
            ' Insert falls into Case Else, so it collects nothing. The extra test makes a Sale
            ' Insert return a zero-length array instead of Nothing.
            If itemsList.Any() OrElse updateMode = BusinessLayer.ObjectUpdateMode.Insert Then
                Return itemsList.ToArray
            End If
        End If
        Return Nothing
    End Function

    Protected Overrides Function FillCore(ByVal asyncHost As WellaBex.BusinessLayer.IAsyncOpHost, ByVal extendedConditions As WellaBex.BusinessLayer.ExtendedConditions) As Boolean
        If Me.LookupObject IsNot Nothing Then
            ' A Sales instance is used as is, so the provider works on the caller's own collection
            ' object.
            If TypeOf Me.LookupObject Is BusinessLayer.Sales Then
                Me.mInnerDP = DirectCast(Me.LookupObject, BusinessLayer.Sales)
                Return True
            ElseIf (TypeOf Me.LookupObject Is IEnumerable(Of BusinessLayer.Sale)) Then
                Me.mInnerDP = New Sales(DirectCast(Me.LookupObject, IEnumerable(Of BusinessLayer.Sale)), False)
                Return True
            End If
        End If
        ' Both Nothing and unmatched lookup types reach this point; Nothing fails the TypeOf test
        ' and falls through to loading all sales.
        If TypeOf Me.LookupObject Is BusinessLayer.Sales.FindSalesCriteria Then
            Me.mInnerDP = Sales.GetSales(DirectCast(Me.LookupObject, BusinessLayer.Sales.FindSalesCriteria))
        Else
            Me.mInnerDP = Sales.GetSales()
        End If
        Return True
    End Function

    Protected Overrides Function UpdateCore() As Boolean
        ' No collection counts as success; exceptions from SaveObject reach the caller.
        If Not mInnerDP Is Nothing Then mInnerDP.SaveObject()
        Return True
    End Function

    Protected Overrides Sub AddCore(ByVal item As Sale)
        ' With no list, the sale is saved on its own; otherwise AddItem receives it.
        If Me.mInnerDP Is Nothing Then
            'Only save group if it does not belong to any list
            item.AcceptAndSave()
        Else
            Me.mInnerDP.AddItem(item)
        End If
    End Sub

    Protected Overrides Function DeleteCore(ByVal item As Sale) As Boolean
        If Me.mInnerDP Is Nothing Then Return False
        ' Returns False when the sale is not in the list.
        Return DirectCast(mInnerDP, Collection(Of Sale)).Remove(item)
    End Function

    Protected Overrides Function ApplyChangesCore() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property IsDirty() As Boolean
        Get
            ' Not dirty while no collection is loaded.
            If Me.mInnerDP Is Nothing Then Return False
            Return mInnerDP.IsDirty
        End Get
    End Property
End Class
