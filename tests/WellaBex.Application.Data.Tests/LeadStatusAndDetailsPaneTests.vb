Imports System.Windows.Forms
Imports WellaBex.Application
Imports WellaBex.BusinessLayer
Imports Xunit

''' <summary>
''' A saved lead's form shows its status (the status box gets its list when the lead's fields load), and the main
''' window's details pane, closed and opened again, stays shown for its view.
''' </summary>
Partial Public Class DataFormTests

    <Fact>
    Public Sub SavedLead_OpensWithItsStatus()
        Dim lead As Lead = Lead.NewLead()
        lead.CompanyName = "Contoso " & Guid.NewGuid().ToString("N").Substring(0, 8)
        lead.LeadStatusID = CommonData.ObjectTypeID.LeadStatusID_Working
        lead.SaveObject()
        lead = Lead.GetLead(lead.Id)
        Dim shown As String = Nothing

        Using bindHost As New UiBindHost()
            ShowDialogWithSteps(
                Function() New LeadsDataForm(DataFormMode.Edit) With {.UIBindHost = bindHost, .Text = "Lead", .DataSource = lead},
                Sub(form) shown = Member(Of Control)(Member(Of Control)(form, "LeadDataControl1"), "cmbLeadStatusID").Text)
        End Using

        Assert.Equal("Working", shown)
    End Sub

    <Fact>
    Public Sub DetailsPane_OpenedAgain_StaysShownForTheView()
        Dim shown As Boolean
        ' The main window takes the status notifications while it lives.
        Dim notifications = GCF.NotificationService
        EnsureUiThread()
        uiThread.Invoke(New Action(
            Sub()
                Using main As New MainForm()
                    main.CurrentContentView = WellaBexApp.RootFolder.OpportunitiesFolder.CurrentContentView
                    Dim pane = Member(Of Janus.Windows.UI.Dock.UIPanel)(main, "uipContentDetails")
                    pane.Closed = True
                    pane.Closed = False
                    shown = main.CurrentContentView.ShowDetailsPanel
                End Using
            End Sub))
        GCF.NotificationService = notifications

        Assert.True(shown)
    End Sub
End Class
