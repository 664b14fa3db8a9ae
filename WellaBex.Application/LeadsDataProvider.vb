' Adapts a Leads list to the generic DataProvider. The mInnerDP field is the single list that
' FillCore sets and that Add, Delete, Update, IsDirty and the base class's DataObjectCollection
' all use. FillCore picks an empty list in LINQ mode; otherwise it takes a passed-in list or runs
' a GetLeads search chosen by the lookup object's type. RequestRefreshOfContentView replaces the
' changed object in the list and reports the leads affected by lead notices.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData
Imports System.Data.Linq

Public Class LeadsDataProvider
  : Inherits DataProvider(Of Lead)

  ''' <summary>
  ''' isLinq: the provider feeds a LINQ query (DevX view) rather than a loaded list.
  ''' </summary>
  Public Sub New(ByVal isLinq As Boolean)
    MyBase.New(New DataProviderArgs With {.IsLinq = isLinq})
  End Sub

#Region "Support extensions"
  Friend WithEvents mInnerDP As Leads

  Protected Overrides ReadOnly Property DataObjectCollection() As ComponentModel.BindingList(Of Lead)
    Get
      Return mInnerDP
    End Get
  End Property
#End Region

  ''' <summary>
  ''' The changed object is replaced in the list first, whatever its type, before any lead ids are
  ''' processed.
  ''' </summary>
  Public Overrides Function RequestRefreshOfContentView(ids() As System.Guid, objectType As BusinessObjectType, updateMode As ObjectUpdateMode, ByRef obj As Object) As Object()
    If mInnerDP IsNot Nothing Then
      mInnerDP.ReplaceItem(obj)
    End If

    If objectType = BusinessObjectType.Lead AndAlso mInnerDP IsNot Nothing Then
      Dim refreshedLeads As New List(Of Object)

      For Each id In ids
        Select Case updateMode
          Case ObjectUpdateMode.Delete
            Dim removedLead = mInnerDP.RequestUpdateContentViewOnDelete(id)
            refreshedLeads.Add(removedLead)
          Case ObjectUpdateMode.Update
            refreshedLeads.Add(mInnerDP.RequestUpdateContentViewOnUpdate(id, obj))
        End Select
      Next

      ' Ids with no matching lead produce Nothing, and those entries are dropped here.
      refreshedLeads.RemoveAll(Function(x) x Is Nothing)

      ' Add returns an empty array rather than Nothing, because the loop handles only Delete and
      ' Update; non-lead object types always return Nothing.
      If refreshedLeads.Any OrElse updateMode = ObjectUpdateMode.Add Then
        Return refreshedLeads.ToArray
      End If
    End If

    Return Nothing
  End Function

  Public Overrides Function CreateDataQuery(source As IDisposable) As IQueryable
    Return DirectCast(source, Linq.ClarityGridDataContext).WrapLeads
  End Function

  Private linqSource As Linq.ClarityGridDataContext
  Protected Overrides Sub Dispose(disposing As Boolean)
    If linqSource IsNot Nothing Then linqSource.Dispose() : linqSource = Nothing
    MyBase.Dispose(disposing)
  End Sub

  Protected Overrides Function FillCore(asyncHost As IAsyncOpHost,
                                        extendedConditions As ExtendedConditions) As Boolean
    If IsLinq Then
      If mInnerDP Is Nothing Then mInnerDP = New Leads(New Lead() {}, False)
    Else
      ' A Leads lookup object is used directly and any other Lead sequence is wrapped; both cases
      ' return at once.
      If LookupObject IsNot Nothing Then
        If TypeOf LookupObject Is Leads Then
          mInnerDP = DirectCast(LookupObject, Leads)
          Return True
        Else
          If TypeOf LookupObject Is IEnumerable(Of Lead) Then
            mInnerDP = New Leads(DirectCast(LookupObject, IEnumerable(Of Lead)), False)
            Return True
          End If
        End If
      End If

      ' Otherwise the lookup object's type picks the query: FindLeadsCriteria, LeadSearchInfo, or
      ' all leads when it is neither type or is Nothing.
      If TypeOf LookupObject Is Leads.FindLeadsCriteria Then
        mInnerDP = Leads.GetLeads(TryCast(LookupObject, Leads.FindLeadsCriteria))
      ElseIf TypeOf LookupObject Is LeadSearchInfo Then
        mInnerDP = Leads.GetLeads(DirectCast(LookupObject, LeadSearchInfo), Nothing)
      Else
        mInnerDP = Leads.GetLeads
      End If
    End If

    Return True
  End Function

  Protected Overrides Function UpdateCore() As Boolean
    If mInnerDP IsNot Nothing Then
      mInnerDP.SaveObject()
    End If

    Return True
  End Function

  Protected Overrides Sub AddCore(item As Lead)
    If mInnerDP Is Nothing Then
      item.AcceptAndSave()
    Else
      ' The item is appended at the end of the list, with no ordering applied.
      mInnerDP.AddItem(item)
    End If
  End Sub

  Protected Overrides Function DeleteCore(item As Lead) As Boolean
    If mInnerDP Is Nothing Then Return False
    Return mInnerDP.Remove(item)
  End Function

  Protected Overrides Function ApplyChangesCore() As Boolean
    ' All leads were applied in UpdateCore
    Return True
  End Function

  Public Overrides ReadOnly Property IsDirty As Boolean
    Get
      If mInnerDP Is Nothing Then Return False

      Return mInnerDP.IsDirty
    End Get
  End Property
End Class
