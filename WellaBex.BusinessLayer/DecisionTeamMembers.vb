' Keeps the decision team members of one opportunity as a CSLA child collection. Members are
' loaded row by row from a parent's data reader and saved in one pass when the owning opportunity
' updates. Members added through data binding come from the member factory without an opportunity
' id. Update therefore stamps every member with the opportunity's id before saving them all.
Imports System.Data.SqlClient
Imports CommonData = WellaBex.CommonData
Imports DataLayer = WellaBex.DataLayer

<Serializable()> _
Public Class DecisionTeamMembers
    Inherits CslaBusinessCollectionBase(Of DecisionTeamMembers, DecisionTeamMember)

#Region " Business Methods "

    ''' <summary>
    ''' Called by data binding to add a blank row. The item joins the list before it is returned, so
    ''' the grid sees it immediately.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object

        Dim item As DecisionTeamMember = DecisionTeamMember.NewDecisionTeamMember
        ' add to collection
        MyBase.Add(item)
        Return item
    End Function

#End Region


#Region " Factory Methods "

    Friend Shared Function NewDecisionTeamMembers() As DecisionTeamMembers
        Return New DecisionTeamMembers()
    End Function


    Friend Shared Function GetDecisionTeamMembers(ByVal dr As Csla.Data.SafeDataReader) As DecisionTeamMembers
        Return New DecisionTeamMembers(dr)
    End Function


    Private Sub New()
        MarkAsChild()
    End Sub

    Private Sub New(ByVal dr As Csla.Data.SafeDataReader)
        MarkAsChild()
        Fetch(dr)
    End Sub

#End Region

#Region " Business Methods "

    Public Overloads Sub AddItem(ByVal item As DecisionTeamMember)
        MyBase.Add(item)
    End Sub

#End Region

#Region " Data Access Methods "

    Private Overloads Sub Fetch(ByVal dr As Csla.Data.SafeDataReader)
        Me.StartFetch()
        ' Each row becomes a child member built from the same reader, and StartFetch and EndFetch
        ' bracket the whole load.
        Do While dr.Read()
            MyBase.Add(DecisionTeamMember.GetDecisionTeamMember(dr))
        Loop

        Me.EndFetch()
    End Sub

    Friend Overloads Sub Update(ByVal opportunity As Opportunity)

        ' update all our child DecisionTeamMember objects
        For Each child As DecisionTeamMember In Me
            child.OpportunityId = opportunity.OpportunityID
        Next
        SaveAllItems()
    End Sub

#End Region



End Class
