' Holds the calendar tasks visible to the current user as a collection of meeting tasks, and
' exposes the working-day bounds and default meeting length stored in application settings. Items
' come either from a reader the caller supplies, as a child collection, or from a full task query
' over the user's contact and user id lists. Both paths go through Fetch, which keeps only
' calendar tasks. Fetches, bulk adds and saves are bracketed by StartFetch and EndFetch. Update
' deletes removed tasks before inserting or updating the rest against a given contact.
Imports WellaBex.DataLayer
Imports WellaBex.TEMP
Imports WellaBex.CommonData
Imports System.ComponentModel

''' <summary>
''' meeting is just a task with activitytype="Meeting".
''' </summary>
<Serializable()> _
Public Class Meetings
    Inherits CslaBusinessIndexedCollection(Of Meetings, Task)

    Public Shared Property WORKING_DAY_START() As TimeSpan
        Get
            ' A stored zero means unset and yields 8:00. The setter saves settings at once, and
            ' storing zero brings the default back on the next read.
            Dim result = My.Settings.WorkDayStarts
            If result = TimeSpan.Zero Then
                result = New TimeSpan(8, 0, 0)
            End If
            Return result
        End Get
        Set(ByVal value As TimeSpan)
            My.Settings.WorkDayStarts = value
            My.Settings.Save()
        End Set
    End Property

    Public Shared Property WORKING_DAY_END() As TimeSpan
        Get
            Dim result = My.Settings.WorkDayEnds
            ' A stored zero falls back to 17:00, as for the day start.
            If result = TimeSpan.Zero Then
                result = New TimeSpan(17, 0, 0)
            End If
            Return result
        End Get
        Set(ByVal value As TimeSpan)
            My.Settings.WorkDayEnds = value
            My.Settings.Save()
        End Set
    End Property

    Public Shared Property DEFAULT_MEETING_DURATION() As TimeSpan
        Get
            Dim result = My.Settings.WorkMeetingDuration
            ' A stored zero falls back to one hour.
            If result = TimeSpan.Zero Then
                result = New TimeSpan(1, 0, 0)
            End If
            Return result
        End Get
        Set(ByVal value As TimeSpan)
            My.Settings.WorkMeetingDuration = value
            My.Settings.Save()
        End Set
    End Property

    Public Shared ReadOnly Property ActivityTypeMeetingID() As Guid
        Get
            Return DataLayer.TActivityType.ActivityTypeMeetingID
        End Get
    End Property

    Protected Overrides Sub PrepareItem(ByVal item As Task)
        'mark the task as a meeting:
        item.IsMeeting = True

        MyBase.PrepareItem(item)
    End Sub

#Region " Factory "

    Friend Shared Function GetMeetings(ByVal dr As SafeExclusiveDataReader) As Meetings
        ' The child path marks the collection as child and reads every remaining row of dr; the
        ' caller keeps and disposes the reader.
        Dim userContactList = DataLayer.DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)
        Return New Meetings(dr, userContactList)
    End Function
    Public Shared Function GetMeetings() As Meetings
        Return New Meetings
    End Function

    Private Sub New(ByVal dr As SafeExclusiveDataReader, ByVal userContactList As HashSet(Of Guid))
        MarkAsChild()
        Fetch(dr, userContactList)
    End Sub


    Private Sub New()
        FetchAll()
    End Sub

#End Region

#Region " from Tasks "

    Public Shared ReadOnly Property Empty() As Meetings
        Get
            ' Nothing reaches the public constructor, whose AddRange skips a null sequence, so
            ' each access returns a new, empty collection.
            Return New Meetings(Nothing)
        End Get
    End Property
    'from Tasks:
    Public Sub New(ByVal meetings As IEnumerable(Of Task))
        AddRange(meetings)
    End Sub

    Public Sub AddItem(ByVal item As Task)
        Add(item)
    End Sub

    Protected Overrides Sub RemoveItem(ByVal index As Integer)
        MyBase.RemoveItem(index)
    End Sub

    Public Sub AddRange(ByVal tasks As IEnumerable(Of Task))

        StartFetch()

        If Not tasks Is Nothing Then
            For Each member In tasks
                ' Tasks are matched by Id, so a task already present or repeated in the input is
                ' added once: ids 1, 2, 1 add two items.
                If Find(member.Id) Is Nothing Then
                    Add(member)
                End If
            Next
        End If

        EndFetch()

    End Sub

#End Region

#Region " Data Access "

    ''' <summary>
    ''' separated from DataPortal_Fetch to make sure GetTask will be called only once for each task.
    ''' </summary>
    ''' <remarks>userContactList is the list of the contacts of the current user (even subordinates, the whole chain)</remarks>
    Private Sub Fetch(ByVal dr As SafeExclusiveDataReader, ByVal userContactList As HashSet(Of Guid))
        StartFetch()

        While dr.Read
            Dim item = Task.GetTask(dr, userContactList, FillRecordParameters.Full)
            ' Rows that are not calendar tasks are still read through GetTask but are dropped.
            If item.IsCalendar Then
                Add(item)
            End If
        End While

        EndFetch()
    End Sub

    Private Sub FetchAll()
        'retrieves all tasks with actiontypid="Meeting".
        Dim userContactList = DataLayer.DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)
        Dim userIdList = DataLayer.DatabaseHelper.GetUserIdList(Settings.UserId)
        ' The two select modes are combined as flags into one query.
        Dim selectMode As TaskSelectMode = TaskSelectMode.CreateMode Or TaskSelectMode.AttendanceMode
        Using dr As New SafeExclusiveDataReader(TTasks.SelectAll(selectMode, userContactList, Nothing, True, userIdList, Nothing, Nothing, 0))
            Fetch(dr, userContactList)
        End Using
    End Sub

    Friend Sub Update(ByVal contact As Contact)
        StartFetch()
        Try

        'delete tasks
        For Each member In DeletedList
            member.DeleteSelf()
        Next
        DeletedList.Clear()

        'insert/update tasks
        For Each member In Me
            ' New tasks are inserted, changed ones updated, and unchanged ones left alone; the
            ' Finally block closes the fetch bracket even if a save throws.
            If member.IsNew Then
                member.Insert(contact)
            ElseIf member.IsDirty Then
                member.Update(contact)
            End If
        Next

        Finally
            EndFetch()
        End Try
    End Sub
#End Region
End Class
