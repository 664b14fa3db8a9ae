' Scheduler control subclass that adds no members of its own.
Imports DevExpress.XtraScheduler
Imports DevExpress.XtraScheduler.Native


Friend Class ScheduleControlCustomized
    Inherits SchedulerControl
End Class
