' Holds the activities of an action plan type as an editable collection. It can load from a reader
' supplied by the parent, load every stored activity, sort, export to a DataTable and save its
' changes. Update is called with the owning ActionPlanType and writes deletions first, then
' inserts and updates. Fetch and Update both wrap their work in StartFetch and EndFetch.
#Region " Imports "

Imports System.ComponentModel
Imports Csla
Imports Csla.Data
Imports System.Security.Principal

#End Region

''' <summary>
''' Collection containing a list of ActionPlanTypeActivity objects.
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class ActionPlanTypeActivities
    Inherits CslaBusinessCollectionBase(Of ActionPlanTypeActivities, ActionPlanTypeActivity)

#Region " Private Vars "

#End Region

#Region " Set Functions "

    Protected Overrides Function AddNewCore() As Object

        ' New items come from the activity's own factory and are appended before being returned to
        ' the binding AddNew path.
        Dim item As ActionPlanTypeActivity = ActionPlanTypeActivity.NewActionPlanTypeActivity
        Me.Add(item)
        Return item

    End Function

#End Region

    Friend Shared Function NewActionPlanTypeActivities() As ActionPlanTypeActivities
        ' The parameterless constructor loads every stored activity, so this call and the public
        ' GetActionPlanTypeActivities both return all rows, not an empty collection.
        Return New ActionPlanTypeActivities
    End Function

    Friend Shared Function GetActionPlanTypeActivities(ByVal dr As SafeDataReader) As ActionPlanTypeActivities
        Return New ActionPlanTypeActivities(dr)
    End Function

    Public Shared Function GetActionPlanTypeActivities() As ActionPlanTypeActivities
        Return New ActionPlanTypeActivities
    End Function

    Private Sub New(ByVal dr As SafeDataReader)
        ' Marked as child because the parent's reader supplies the rows and the parent saves them
        ' through Update.
        Me.MarkAsChild()
        Fetch(dr)
    End Sub

    Private Sub New()
        FetchAll()
    End Sub

    Private Sub New(ByVal list As IList(Of ActionPlanTypeActivity))
        Me.MarkAsChild()
        Import(list, False)
    End Sub

#Region " Private Methods "

#End Region

#Region " Public Methods "

    Public Overloads Sub Remove(ByVal actionPlanTypeActivityId As Guid)

        For i As Integer = 0 To Me.Count - 1
            If Me.Item(i).ActionPlanTypeActivityId = actionPlanTypeActivityId Then
                ' Exit For right after removing stops the loop, so only the first match goes and
                ' the shrunk list is never indexed past its end.
                Me.Remove(Me.Item(i))
                Exit For
            End If
        Next
    End Sub

    Public Function GetActionPlanTypeActivity(ByVal actionPlanTypeActivityId As Guid) As ActionPlanTypeActivity

        For i As Integer = 0 To Me.Count - 1
            If Me.Item(i).ActionPlanTypeActivityId = actionPlanTypeActivityId Then
                Return Me.Item(i)
            End If
        Next
        ' Returns Nothing when no activity has the id.
        Return Nothing
    End Function

    Public Function GetSortedActionPlanTypeActivities(ByVal propertyName As String, ByVal direction As System.ComponentModel.ListSortDirection) As ActionPlanTypeActivities

        Dim sortedList As New SortedBindingList(Of ActionPlanTypeActivity)(Me)

        sortedList.ApplySort(propertyName, direction)

        ' The sorted view's items are imported into a new child collection; this one keeps its
        ' order.
        Return New ActionPlanTypeActivities(sortedList)

    End Function

    Public Function GetTable() As DataTable

        Dim table As DataTable = New DataTable("Activities")

        With table.Columns
            ' Columns created without a type default to String; the two day counts are Integer so
            ' they sort numerically.
            .AddRange(New DataColumn() {New DataColumn("Id", GetType(System.Guid)), _
                                        New DataColumn("ActivityType"), _
                                        New DataColumn("Regarding"), _
                                        New DataColumn("AssignedTo"), _
                                        New DataColumn("StartAfterDays", GetType(Integer)), _
                                        New DataColumn("DueAfterDays", GetType(Integer))})
        End With

        For Each myActivity In Me

            table.Rows.Add(New Object() {myActivity.ActionPlanTypeActivityId, _
                                         myActivity.ActivityType, _
                                         myActivity.Regarding, _
                                         myActivity.AssignedTo, _
                                         myActivity.StartAfterDays, _
                                         myActivity.DueAfterDays})
        Next

        Return table
    End Function

#End Region




#Region " Data Access "

    Private Sub Fetch(ByVal dr As SafeDataReader)
        Me.StartFetch()
        ' Reads every remaining row of the reader; the caller owns and disposes it.
        While dr.Read()
            Me.Add(ActionPlanTypeActivity.GetActionPlanTypeActivity(dr))
        End While
        EndFetch()

    End Sub
    Private Sub FetchAll()

        Using dr As New SafeExclusiveDataReader(WellaBex.DataLayer.TActionPlanTypeActivities.SelectAll)
            Fetch(dr)
        End Using

    End Sub

    Friend Sub Update(ByVal actionPlanType As ActionPlanType)
        Me.StartFetch()
        Try

        ' Deletions go first, each told which ActionPlanType it belongs to. The deleted list is
        ' then cleared so those items are not deleted again on the next save.
        For Each myDeletedActionPlanActivity In DeletedList
            myDeletedActionPlanActivity.DeleteSelf(actionPlanType)
        Next
        Me.DeletedList.Clear()

        For Each pa As ActionPlanTypeActivity In Me
            ' New items are inserted, changed ones are updated, and untouched ones are skipped.
            If pa.IsNew Then
                pa.Insert(actionPlanType)
            ElseIf pa.IsDirty Then
                pa.Update(actionPlanType)
            End If
        Next
        Finally
            ' EndFetch runs even when a database call throws, so the bracket opened by StartFetch
            ' is always closed.
            EndFetch()
        End Try
    End Sub

#End Region

End Class
