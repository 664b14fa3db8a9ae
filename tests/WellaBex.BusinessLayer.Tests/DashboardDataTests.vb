Imports WellaBex.BusinessLayer
Imports Xunit

''' <summary>
''' The tables the Dashboards folder draws from (DashView.DisplayDashViewWorkerInner), read from the local database as
''' the dashboard reads them.
''' </summary>
<Collection("Local database")>
Public Class DashboardDataTests
    Private ReadOnly db As LocalDatabase

    Public Sub New(ByVal db As LocalDatabase)
        Me.db = db
    End Sub

    <Fact>
    Public Sub LeadsTable_ListsASavedLeadWithItsOwner_AndCompletedActivitiesAreRead()
        Dim company As String = "Fabrikam " & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim lead As Lead = Lead.NewLead()
        lead.CompanyName = company
        lead.SaveObject()

        Dim leadsTable As DataTable = Leads.GetAllLeads(Nothing)
        Dim row As DataRow = Assert.Single(leadsTable.Rows.Cast(Of DataRow)(), Function(r) Object.Equals(company, r("CompanyName")))
        Assert.Equal("Ada Admin", row("Owner"))
        Assert.Equal("Undefined", row("City"))
        Assert.Equal("Undefined", row("Campaigns_Name"))

        Dim month As New Reporting.ReportingParameters With {.DateMin = Date.Today.AddDays(1 - Date.Today.Day), .DateMax = Date.Today.AddDays(1 - Date.Today.Day).AddMonths(1)}
        Dim completed As DataTable = Activities.GetAllActivitiesCompleted(New Guid() {Guid.Empty}, month)
        Assert.Empty(completed.Rows)
    End Sub
End Class
