' Wraps the Opportunities collection so the DataProvider base can bind to it, fill it, save it and
' edit it. FillCore picks the query from LookupObject. Nothing loads with an empty view name and
' Guid.Empty. An Object() array supplies a view name, a contact filter and a sales stage filter.
' Any other value leaves the current collection in place. The other members act on mOpportunities
' and treat Nothing as "no list". RequestRefreshOfContentView keeps the list in step with changes
' made elsewhere.
Imports System.Collections.ObjectModel
Imports WellaBex.BusinessLayer

Public Class OpportunitiesDataProvider
    Inherits DataProvider(Of Opportunity)

    Friend WithEvents mOpportunities As Opportunities

    Protected Overrides ReadOnly Property DataObjectCollection() As System.ComponentModel.BindingList(Of Opportunity)
        Get
            Return Me.mOpportunities
        End Get
    End Property

    Public Overrides Function RequestRefreshOfContentView(ByVal ids() As System.Guid, ByVal objectType As WellaBex.BusinessLayer.BusinessObjectType, ByVal updateMode As WellaBex.BusinessLayer.ObjectUpdateMode, ByRef obj As Object) As Object()
        ' ReplaceItem runs for every notification, before the Opportunity type test.
        If Not Me.mOpportunities Is Nothing Then
            Me.mOpportunities.ReplaceItem(obj)
        End If
        If objectType = BusinessLayer.BusinessObjectType.Opportunity AndAlso Not Me.mOpportunities Is Nothing Then
            Dim itemsList As New List(Of Object)
            ' Results are added unfiltered here; the Nothing entries are stripped afterwards in
            ' one pass.
            For Each id As Guid In ids
                Select Case updateMode
                    Case WellaBex.BusinessLayer.ObjectUpdateMode.Update
                        'Request to update the items that are shown in the content in case update operation may change those items
                        itemsList.Add(Me.mOpportunities.RequestUpdateContentViewOnUpdate(id, obj))
                    Case WellaBex.BusinessLayer.ObjectUpdateMode.Delete
                        'Request to update the items that are shown in the content, they must be removed if we deleted the task
                        itemsList.Add(Me.mOpportunities.RequestUpdateContentViewOnDelete(id))
                    Case Else
                        'Not anything related to changes in tasks
                        Continue For
                End Select
            Next
            ' For example, an Update for three ids where one lookup gives Nothing returns two
            ' items, and if all give Nothing the method returns Nothing.
            itemsList.RemoveAll(Function(x) x Is Nothing)
            If itemsList.Any() Then
                Return itemsList.ToArray
            End If
        End If
        Return Nothing
    End Function

    Protected Overrides Function FillCore(ByVal asyncHost As WellaBex.BusinessLayer.IAsyncOpHost, ByVal extendedConditions As WellaBex.BusinessLayer.ExtendedConditions) As Boolean
        ' With no lookup object, every opportunity is loaded, with no contact filter.
        If Me.LookupObject Is Nothing Then
            Me.mOpportunities = Opportunities.GetOpportunities("", Guid.Empty)
        ElseIf TypeOf Me.LookupObject Is Object() Then
            ' The array must hold at least three elements: the view name, then a contact Guid or
            ' Nothing, then a sales stage Guid or Nothing.
            Dim params As Object() = DirectCast(Me.LookupObject, Object())
            Dim viewName As String = CStr(params(0))
            Dim ref As Object
            ref = params(1)
            ' A Nothing entry maps to Guid.Empty. For example, {name, contactId, Nothing} filters
            ' by contact only and adds no stage condition.
            Dim contactFilter As Guid = If((ref Is Nothing), Guid.Empty, CType(ref, Guid))
            ref = params(2)
            Dim stageFilter As Guid = If((ref Is Nothing), Guid.Empty, CType(ref, Guid))
            Dim condition As String
            Dim arguments As Dictionary(Of String, Object)
            ' Guid.Empty means no stage filter, so both the condition and the arguments stay
            ' empty. Otherwise the condition uses the @SalesStageID parameter, which is supplied
            ' under the key "SalesStageID".
            If stageFilter = Guid.Empty Then
                arguments = Nothing
                condition = ""
            Else
                condition = "Opportunities.SalesStageID=@SalesStageID"
                arguments = New Dictionary(Of String, Object)
                arguments.Add("SalesStageID", stageFilter)
            End If
            ' The contact filter travels as a separate argument, not inside the condition string.
            Me.mOpportunities = Opportunities.GetOpportunities(viewName, condition, arguments, contactFilter)
        End If
        ' A LookupObject of any other type leaves mOpportunities unchanged and still reports
        ' success.
        Return True
    End Function

    Protected Overrides Function UpdateCore() As Boolean
        ' Unlike the meetings provider, there is no Try here, so exceptions from SaveObject reach
        ' the caller.
        If Not mOpportunities Is Nothing Then mOpportunities.SaveObject()
        Return True
    End Function

    Protected Overrides Sub AddCore(ByVal item As Opportunity)
        If Me.mOpportunities Is Nothing Then
            'Only save group if it does not belong to any list
            item.AcceptAndSave()
        Else
            Me.mOpportunities.AddItem(item)
        End If
    End Sub

    Protected Overrides Function DeleteCore(ByVal item As Opportunity) As Boolean
        If Me.mOpportunities Is Nothing Then Return False
        ' Returns False when the item is not in the list.
        Return DirectCast(mOpportunities, Collection(Of Opportunity)).Remove(item)
    End Function

    Protected Overrides Function ApplyChangesCore() As Boolean
        Return True
    End Function

    Public Overrides ReadOnly Property IsDirty() As Boolean
        Get
            ' Not dirty while no collection is loaded.
            If Me.mOpportunities Is Nothing Then Return False
            Return mOpportunities.IsDirty
        End Get
    End Property

End Class
