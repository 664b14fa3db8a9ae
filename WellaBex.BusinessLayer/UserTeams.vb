' Editable CSLA collection of all user teams. GetUserTeams runs DataPortal_Fetch, which reads
' every row and adds one child UserTeam per row; Contains and GetItem find teams by UserTeamId
' with a linear scan, and GetSortedUserTeams copies a sorted view into a new child collection.
Imports System.ComponentModel
Imports Csla
Imports Csla.Data

''' <summary>
''' Represents a collection of UserTeam objects.
''' </summary>
<Serializable()> _
Public Class UserTeams
Inherits CslaBusinessCollectionBase(Of UserTeams, UserTeam)

    Public Overloads Function Contains(ByVal Id As Guid) As Boolean
        For Each item As UserTeam In Me
            If item.UserTeamId = Id Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Returns the first team with the id, or Nothing when none has it.
    ''' </summary>
    Public Overloads Function GetItem(ByVal Id As Guid) As UserTeam
        For Each item As UserTeam In Me
            If item.UserTeamId = Id Then
                Return item
            End If
        Next

        Return Nothing
    End Function

#Region " Criteria "

    <Serializable()> _
    Private Class FilterCriteria
    End Class

#End Region

#Region " Factory Methods "

    Private Sub New()
        ' require use of factory methods
    End Sub

    Public Shared Function GetUserTeams() As UserTeams

        Return DataPortal.Fetch(Of UserTeams)(New FilterCriteria)

    End Function

    ''' <summary>
    ''' Used for sorted copies; the copy is marked as a child collection.
    ''' </summary>
    Private Sub New(ByVal list As IList(Of UserTeam))
        MarkAsChild()
        Import(list, False)
    End Sub

    Public Function GetSortedUserTeams(ByVal propertyName As String, ByVal direction As ListSortDirection) As UserTeams
        ' Create a SortedBindingList<T> from this UserTeams
        Dim sortedList = New SortedBindingList(Of UserTeam)(Me)
        sortedList.ApplySort(propertyName, direction)

        ' Convert back to UserTeams
        Return New UserTeams(sortedList)
    End Function

#End Region

#Region " Data Access "

    Private Overloads Sub DataPortal_Fetch(ByVal criteria As FilterCriteria)
        Using dr As SafeDataReader = New SafeExclusiveDataReader(DataLayer.TUserTeams.SelectAll())
            Fetch(dr)
        End Using
    End Sub

    Private Overloads Sub Fetch(ByVal reader As SafeDataReader)
        StartFetch()

        While reader.Read()
            ' Each row becomes a child UserTeam through the reader factory, with no duplicate
            ' check, unlike UserList.
            Me.Add(UserTeam.GetUserTeam(reader))
        End While

        EndFetch()
    End Sub

#End Region

End Class
