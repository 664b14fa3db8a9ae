' Yields the task behind each selected appointment in the schedule. An appointment that has no
' task is deleted from the schedule and not yielded. Since the function is an iterator, the
' deletions and any error handling happen only while the caller is enumerating.
Imports WellaBex.BusinessLayer
Imports GCF.ComponentModel
Imports WellaBex.Application.Localization
Imports WellaBex.Windows.Desktop.Dialogs
Imports WellaBex.Windows.Desktop.ObjectFactories
Imports DevExpress.XtraScheduler
Imports GCF.ServiceModel
Imports GCF.Core
Imports WellaBex.BusinessLayer.Services
Partial Public Class MeetingsDevXScheduleView
    Inherits ScheduleDevXView
    Implements IMeetingsView

    Private Iterator Function GetSelectedMeetings() As IEnumerable(Of Task) Implements IMeetingsView.GetSelectedMeetings
        Try
            If Schedule.SelectedAppointments.Count > 0 Then

                ' `ToArray` copies the selection so that `item.Delete()` can remove appointments
                ' without changing the collection being looped over.
                For Each item As Appointment In Schedule.SelectedAppointments.ToArray()
                    Dim task As Task = Me.GetTask(item)
                    If task Is Nothing Then
                        ' bad request. it should be removed
                        item.Delete()
                        Continue For
                    End If

                    Yield task

                Next

            End If

        Catch ex As Exception
            ' An exception is shown to the user and ends the sequence early, so the caller gets
            ' only the tasks yielded before the failure.
            GCF.LogService.ShowEx(ex)
        End Try
    End Function
End Class
