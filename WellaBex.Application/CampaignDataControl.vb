' Shows a campaign's counts of leads, opportunities, quotations and sales, computing them on a
' background worker. Setting CampaignId calls RunStats, which resets the labels to "(counting)"
' and either starts the worker or cancels a busy one. Each finished run calls RunStats again, so a
' campaign chosen mid-query is queried next. Partial counts reach the labels through
' ProgressChanged, and ShowResult drops any result whose ID is not the current campaign.
Imports WellaBex.BusinessLayer
Partial Public Class CampaignDataControl

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        cmbStatus.ObjectTypeID = WellaBex.CommonData.ObjectTypeID.CampaignStatusID
        cmbType.ObjectTypeID = WellaBex.CommonData.ObjectTypeID.CampaignTypeID
    End Sub

    Private Sub TableLayoutPanel1_Paint(sender As Object, e As PaintEventArgs) Handles TableLayoutPanel1.Paint

    End Sub

    Private Sub caendarStart_ValueChanged(sender As Object, e As EventArgs) Handles calendarStart.ValueChanged, calendarEnd.ValueChanged

    End Sub

    Private Sub Label4_Click(sender As Object, e As EventArgs) Handles Label4.Click, Label17.Click, Label12.Click, Label9.Click, lblCountOfSales.Click, lblCountOfQuotations.Click, lblCountOfLeads.Click, lblCountOfOpportunities.Click

    End Sub

    Private _campaignId As Guid
    Public Property CampaignId As Guid
        Get
            Return _campaignId
        End Get
        Set(value As Guid)
            ' Assigning the same ID again does nothing, so the counts are not refreshed.
            If Not value = _campaignId Then
                _campaignId = value
                RunStats()
            End If
        End Set
    End Property


    ''' <summary>
    ''' Holds the ID last handed to the worker; RunStats compares it with CampaignId to decide
    ''' whether a new query is due.
    ''' </summary>
    Private _statId As Guid
    Private Sub RunStats()
        If CampaignId <> _statId Then
            ' A fresh StatResult has every count Nothing, so all four labels show "(counting)".
            Me.ShowResult(New StatResult With {.ID = CampaignId})

            If Not bgQueryStats.IsBusy Then
                _statId = CampaignId
                bgQueryStats.RunWorkerAsync(_statId)
            Else
                ' _statId is left unchanged here, so when the cancelled run completes, RunStats
                ' sees a mismatch and starts the query for the new campaign.
                bgQueryStats.CancelAsync()
            End If
        End If
    End Sub

    Private Sub ShowResult(r As StatResult)
        ' Ignores late results, e.g. progress from a run for campaign A arriving after the user
        ' switched to B.
        If CampaignId = r.ID Then
            If r.Leads.HasValue Then
                lblCountOfLeads.Text = r.Leads.Value.ToString("#,##0")
            Else
                lblCountOfLeads.Text = "(counting)"
            End If
            If r.Opps.HasValue Then
                lblCountOfOpportunities.Text = r.Opps.Value.ToString("#,##0")
            Else
                lblCountOfOpportunities.Text = "(counting)"
            End If
            If r.Quotations.HasValue Then
                lblCountOfQuotations.Text = r.Quotations.Value.ToString("#,##0")
            Else
                lblCountOfQuotations.Text = "(counting)"
            End If
            If r.Sales.HasValue Then
                lblCountOfSales.Text = r.Sales.Value.ToString("#,##0")
            Else
                lblCountOfSales.Text = "(counting)"
            End If
        End If
    End Sub

    Private Sub bgQueryStats_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgQueryStats.RunWorkerCompleted
        ' Only a run that completed without error is shown.
        If e.Error Is Nothing AndAlso Not e.Cancelled AndAlso TypeOf e.Result Is StatResult Then
            Me.ShowResult(CType(e.Result, StatResult))
        End If

        ' If the campaign did not change during the run, _statId already matches and nothing
        ' restarts.
        RunStats()
    End Sub


    Private Sub bgQueryStats_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgQueryStats.ProgressChanged
        Me.ShowResult(CType(e.UserState, StatResult))
    End Sub

    Private Sub bgQueryStats_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgQueryStats.DoWork

        Dim r As New StatResult
        r.ID = CType(e.Argument, Guid)
        r.Leads = Campaigns.CountOfLeads(r.ID)

        ' Cancellation is checked only between counts, so the count in progress finishes and later
        ' counts stay Nothing.
        If Not bgQueryStats.CancellationPending Then
            ' Reported as 25, 50 and 75 percent after one, two and three of the four counts.
            bgQueryStats.ReportProgress(25, r)
            r.Opps = Campaigns.CountOfOpportunities(r.ID)

            If Not bgQueryStats.CancellationPending Then
                bgQueryStats.ReportProgress(50, r)
                r.Quotations = Campaigns.CountOfQuotations(r.ID)

                If Not bgQueryStats.CancellationPending Then
                    bgQueryStats.ReportProgress(75, r)
                    r.Sales = Campaigns.CountOfSales(r.ID)
                End If
            End If
        End If

        e.Result = r
    End Sub

    ''' <summary>
    ''' A Nothing count means that count has not been computed yet.
    ''' </summary>
    <Serializable()> _
    Public Structure StatResult
        Public ID As Guid
        Public Leads As Int32?
        Public Opps As Int32?
        Public Quotations As Int32?
        Public Sales As Int32?
    End Structure
End Class
