Imports WellaBex.BusinessLayer
Imports Xunit

''' <summary>
''' Reports > Activity List reads the logged activities of its date range (Activities.GetActivities, as
''' ActivityListReporting.GetDataInner calls it, the To day included): an activity logged on a day is among
''' that day's rows. The day is last month's last, as the dashboard tests on this database expect no
''' completed activity this month.
''' </summary>
<Collection("Local database")>
Public Class ActivityListTests
    Private ReadOnly db As LocalDatabase

    Public Sub New(ByVal db As LocalDatabase)
        Me.db = db
    End Sub

    <Fact>
    Public Sub LoggedActivity_IsListedInItsDaysRange()
        Dim day As Date = Date.Today.AddDays(-Date.Today.Day)
        Dim logged As Activity = Activity.NewActivity(False)
        logged.CompletedDate = day.AddHours(15)
        logged.Description = "Called about the offer"
        logged.SaveObject()

        Dim listed = Activities.GetActivities(day, day.AddDays(1))

        Assert.Contains(listed, Function(a) a.ActivityID = logged.ActivityID)
    End Sub
End Class
