''' <summary>
''' What a new meeting is created for: the objects it refers to (contacts, leads, tasks, the
''' folder's new-item context) and whether the meeting form lets the user change its contact.
''' </summary>
Public Class CreateMeetingContext

    ''' <summary>
    ''' The objects the meeting is for. The schedule view puts the meeting in the first one that
    ''' holds a task list and invites the e-mail of each one that has contact data.
    ''' </summary>
    Public Property Reference As Object()

    Public Property EnableEditContact As Boolean

End Class
