Imports WellaBex.BusinessLayer
Imports Xunit

''' <summary>
''' Reports > Activity List reads the logged activities of its date range (Activities.GetActivities, as
''' ActivityListReporting.GetDataInner calls it): an activity logged today is among today's rows.
''' </summary>
<Collection("Local database")>
Public Class ActivityListTests
    Private ReadOnly db As LocalDatabase

    Public Sub New(ByVal db As LocalDatabase)
        Me.db = db
    End Sub

    <Fact>
    Public Sub LoggedActivity_IsListedInTodaysRange()
        Dim logged As Activity = Activity.NewActivity(False)
        logged.CompletedDate = DateTime.Now
        logged.Description = "Called about the offer"
        logged.SaveObject()

        Dim listed = Activities.GetActivities(Date.Today, Date.Today.AddDays(1))

        Assert.Contains(listed, Function(a) a.ActivityID = logged.ActivityID)
    End Sub
End Class
