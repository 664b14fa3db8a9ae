' Holds the editable child collection of Process steps. It is built empty, from a reader its
' caller supplies, or by querying TProcesses for one opportunity and process type. Items added
' through data binding are created as child Process objects.
Imports Csla
Imports WellaBex.DataLayer
<Serializable()> _
Public Class Processes
    Inherits CslaBusinessCollectionBase(Of Processes, Process)

#Region " Business Methods "

    ''' <summary>
    ''' Data binding calls this for a new row; Process.NewProcess returns a child-marked step, which
    ''' is then added to this list.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim obj As Process = Process.NewProcess()
        MyBase.Add(obj)
        Return obj

    End Function

#End Region

#Region " Validation Rules "

#End Region

#Region " Constructors "
    Friend Shared Function NewProcesses() As Processes

        Return New Processes

    End Function
    Friend Shared Function GetProcesses(ByVal dr As Csla.Data.SafeDataReader) As Processes

        Return New Processes(dr)

    End Function
    ''' <summary>
    ''' The reader is disposed as soon as the collection has read every row, before the collection
    ''' is returned.
    ''' </summary>
    Public Shared Function GetProcessesForOpportunityByType(ByVal opportunityId As Guid, ByVal processTypeId As Integer) As Processes

        Dim retval As Processes

        Using Dr As New SafeExclusiveDataReader(TProcesses.SelectAllForOpportunityByType(opportunityId, processTypeId))
            retval = New Processes(Dr)
        End Using

        Return retval

    End Function

    Private Sub New()
        MarkAsChild()
    End Sub

    Private Sub New(ByVal dr As Csla.Data.SafeDataReader)
        MarkAsChild()
        Fetch(dr)
    End Sub

#End Region

#Region " Data Access Methods "

    Public Sub AddItem(ByVal item As Process)
        MyBase.Add(item)
    End Sub

    ''' <summary>
    ''' Consumes every remaining row of the reader, and each row becomes one child Process.
    ''' </summary>
    Private Sub Fetch(ByVal dr As Csla.Data.SafeDataReader)
        StartFetch()
        While dr.Read
            MyBase.Add(Process.GetProcess(dr))
        End While
        EndFetch()
    End Sub

#End Region

End Class
