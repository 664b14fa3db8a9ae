' Read-only list with one GroupInfo per group, loaded by GetGroupList through the DataPortal from
' TGroups.SelectAll, one item for each row read.
Option Explicit On
Option Strict On

Imports Csla
Imports Csla.Data

Imports WellaBex.DataLayer

<Serializable()> _
Public Class GroupList
    Inherits CslaReadOnlyCollection(Of GroupList, GroupInfo)

#Region " Factory Methods "

    Private Sub New()
    End Sub

    Private Sub New(ByVal list As IList(Of GroupInfo))
        ' Read-only is lifted only while the given items are copied in, then set again.
        IsReadOnly = False
        For Each group In list
            Me.Add(group)
        Next
        IsReadOnly = True
    End Sub

    Public Shared Function GetGroupList() As GroupList
        Return DataPortal.Fetch(Of GroupList)(Nothing)

    End Function

#End Region

#Region " Data Access "

    Private Sub DataPortal_Fetch(ByVal criteria As Object)
        Using reader As SafeDataReader = New SafeExclusiveDataReader(TGroups.SelectAll)
            Fetch(reader)
        End Using
    End Sub

    Private Sub Fetch(ByVal reader As SafeDataReader)
        ' StartFetch and EndFetch bracket the additions; an empty result leaves the list empty.
        StartFetch()
        While reader.Read
            Me.Add(New GroupInfo(reader))
        End While
        EndFetch()
    End Sub

#End Region

End Class
