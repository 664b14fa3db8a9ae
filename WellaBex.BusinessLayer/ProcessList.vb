' Builds read-only lists of ProcessInfo for one opportunity, optionally narrowed to a process
' type. Each public factory wraps its arguments in its own criteria class. The data portal then
' picks the DataPortal_Fetch overload whose parameter type matches that class. Both overloads
' share Fetch, which turns every row of the reader into a ProcessInfo.
Imports Csla
Imports Csla.Data
Imports WellaBex.DataLayer

<Serializable()> _
Public Class ProcessList
  Inherits CslaReadOnlyCollection(Of ProcessList, ProcessInfo)

#Region " Shared Factory Methods "

  Private Sub New()
    MyBase.New()
  End Sub

  ''' <summary>
  ''' The list is read-only, so the flag is lowered only for the copy loop and raised again
  ''' afterwards.
  ''' </summary>
  Private Sub New(ByVal list As IList(Of ProcessInfo))
    IsReadOnly = False
    For Each item As ProcessInfo In list
      Me.Add(item)
    Next
    IsReadOnly = True
  End Sub

  Public Shared Function GetProcessListForOpportunity( _
    ByVal opportunityId As Guid _
  ) As ProcessList
    Return DataPortal.Fetch(Of ProcessList) _
      (New OpportunityCriteria(opportunityId))
  End Function

  Public Shared Function GetProcessListForOpportunityByType( _
    ByVal opportunityId As Guid, _
    ByVal processTypeId As Integer _
  ) As ProcessList
    Return DataPortal.Fetch(Of ProcessList) _
      (New OpportunityTypeCriteria(opportunityId, processTypeId))
  End Function

#End Region

#Region " Data Access "

  Private Class OpportunityCriteria
    Public OpportunityId As Guid
    Public Sub New(ByVal opportunityId As Guid)
      Me.OpportunityId = opportunityId
    End Sub
  End Class

  Private Class OpportunityTypeCriteria
    Public OpportunityId As Guid
    Public ProcessTypeId As Integer
    Public Sub New(ByVal opportunityId As Guid, ByVal processTypeId As Integer)
      Me.OpportunityId = opportunityId
      Me.ProcessTypeId = processTypeId
    End Sub

  End Class

  ''' <summary>
  ''' Reached for OpportunityCriteria; OpportunityTypeCriteria goes to the overload below instead.
  ''' </summary>
  Private Sub DataPortal_Fetch(ByVal criteria As OpportunityCriteria)
    Using dr As New SafeExclusiveDataReader(TProcesses.SelectAllForOpportunity(criteria.OpportunityId))
      Fetch(dr)
    End Using

  End Sub

  Private Sub DataPortal_Fetch(ByVal criteria As OpportunityTypeCriteria)
    Using dr As New SafeExclusiveDataReader(TProcesses.SelectAllForOpportunityByType(criteria.OpportunityId, criteria.ProcessTypeId))
      Fetch(dr)
    End Using

  End Sub

  Private Sub Fetch(ByVal reader As SafeDataReader)
    StartFetch()
    ' Adds one item per row. A query with no rows yields an empty list, not Nothing.
    While reader.Read
      Me.Add(New ProcessInfo(reader))
    End While
    EndFetch()

  End Sub

#End Region

End Class
