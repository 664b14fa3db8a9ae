' Holds the list of ChangeDriver children, and the list is itself marked as a child. It is filled
' by a data-portal fetch for one opportunity or from a reader passed in by its parent. Both paths
' share Fetch, which turns each reader row into a ChangeDriver through its reader constructor.
' Rows added from the UI go through AddNewCore.
Imports System.Data.SqlClient
Imports WellaBex.DataLayer
Imports Csla


<Serializable()> _
Public Class ChangeDrivers
    Inherits CslaBusinessCollectionBase(Of ChangeDrivers, ChangeDriver)

#Region " Business and Validation Rules "

#End Region

#Region " Methods "

    ''' <summary>
    ''' New rows use the parameterless factory, so they start with no decision team member.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim item As ChangeDriver
        item = ChangeDriver.NewChangeDriver()

        Me.Add(item)

        Return item

    End Function

#End Region

#Region " Factory Methods "

    Public Shared Function GetChangeDrivers(ByVal opportunityId As Guid) As ChangeDrivers
        Return DataPortal.Fetch(Of ChangeDrivers)(New OpportunityCriteria(opportunityId))
    End Function

    ''' <summary>
    ''' Gives a new parent an empty child list without going to the database.
    ''' </summary>
    Friend Shared Function NewChangeDrivers() As ChangeDrivers
        Return New ChangeDrivers()
    End Function

    Friend Shared Function GetChangeDrivers(ByVal dr As Csla.Data.SafeDataReader) As ChangeDrivers

        Return New ChangeDrivers(dr)
    End Function

    Private Sub New()
        ' must have factory methods
        MarkAsChild()
    End Sub

    Private Sub New(ByVal dr As Csla.Data.SafeDataReader)
        MarkAsChild()
        Fetch(dr)
    End Sub

    Public Sub AddItem(ByVal item As ChangeDriver)
        Me.Add(item)
    End Sub

    Private Sub DataPortal_Fetch(ByVal criteria As OpportunityCriteria)

        Using dr = New SafeExclusiveDataReader( _
            DataLayer.TChangeDrivers.SelectAllForOpportunity(criteria.OpportunityId))

            Fetch(dr)

        End Using

    End Sub

    ''' <summary>
    ''' Reads until the reader is used up; each row becomes a child ChangeDriver, and all adds fall
    ''' between StartFetch and EndFetch.
    ''' </summary>
    Private Sub Fetch(ByVal dr As Csla.Data.SafeDataReader)

        StartFetch()

        Do While dr.Read

            Me.Add(ChangeDriver.GetChangeDriver(dr))

        Loop

        EndFetch()

    End Sub

#End Region

#Region " Nested Classes "

    Private Class OpportunityCriteria

        Public OpportunityId As Guid
        Public Sub New(ByVal opportunityId As Guid)

            Me.OpportunityId = opportunityId
        End Sub

    End Class

#End Region


End Class
