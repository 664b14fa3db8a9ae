Imports System.ComponentModel
Imports System.Windows.Forms
Imports Janus.Windows.EditControls
Imports WellaBex.Application
Imports WellaBex.BusinessLayer
Imports Xunit

''' <summary>A saved opportunity's Sales Stage, Lead Source and Probability on its form, opened with Edit.</summary>
Partial Public Class DataFormTests

    <Fact>
    Public Sub SavedOpportunity_ShowsStageSourceAndProbability_KeepsThemWhenAListIsClosedUnchosen_AndSavesAnotherChosen()
        Dim suffix As String = " " & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim stage As SalesStage = SalesStage.NewSalesStage()
        stage.Name = "Proposal" & suffix
        stage.Probability = 60
        stage.Enabled = True
        stage.SaveObject()
        Dim tradeFair As Guid = GlobalCache.Instance.GetLeadSources().EnsureIdForName("Trade Fair" & suffix)
        Dim webForm As Guid = GlobalCache.Instance.GetLeadSources().EnsureIdForName("Web Form" & suffix)
        GlobalCache.ClearCache()
        Dim saved As Opportunity = Opportunity.NewOpportunity()
        saved.Title = "Combos" & suffix
        saved.SalesStageId = stage.SalesStageId
        saved.LeadSourceId = webForm
        saved.SaveObject()
        Dim shown As String() = Nothing
        Dim leadSource As UIComboBox = Nothing
        ' Opened with Edit from the Opportunities folder; steps on the form's fields.
        Dim edit As Func(Of Action(Of Control)(), Boolean) =
            Function(steps)
                Using bindHost As New UiBindHost()
                    Dim opportunity As Opportunity = Opportunity.GetOpportunity(saved.OpportunityID)
                    Return ShowDialogWithSteps(
                        Function()
                            Dim form As DataForm = UnderMainWindow(New OpportunitiesDataForm(DataFormMode.Edit) With {.UIBindHost = bindHost, .Text = "Opportunity"})
                            form.DataSource = New BindingList(Of Opportunity)({opportunity})
                            Return form
                        End Function,
                        steps.Select(Function(s) New Action(Of Form)(Sub(form) s(Member(Of Control)(form, "OpportunityMainDataControl1")))).
                            Concat({Sub(form As Form) form.AcceptButton.PerformClick()}).ToArray()) = DialogResult.OK
                End Using
            End Function

        ' Shown, then the Lead Source list opened and closed with nothing chosen.
        Assert.True(edit({
            Sub(fields)
                shown = {"cmbSalesStage", "cmbLeadSource", "txtProbability"}.Select(Function(n) Member(Of Control)(fields, n).Text).ToArray()
                leadSource = Member(Of UIComboBox)(Member(Of Control)(fields, "cmbLeadSource"), "Combo")
                leadSource.Focus()
                leadSource.DroppedDown = True
            End Sub,
            Sub(fields) leadSource.DroppedDown = False}))
        Assert.Equal({"Proposal" & suffix, "Web Form" & suffix, "60%"}, shown)
        Assert.Equal(stage.SalesStageId, Opportunity.GetOpportunity(saved.OpportunityID).SalesStageId)
        Assert.Equal(webForm, Opportunity.GetOpportunity(saved.OpportunityID).LeadSourceId)

        ' Another source chosen.
        Assert.True(edit({
            Sub(fields)
                leadSource = Member(Of UIComboBox)(Member(Of Control)(fields, "cmbLeadSource"), "Combo")
                leadSource.Focus()
            End Sub,
            Sub(fields) leadSource.SelectedItem = leadSource.Items.First(Function(i) i.Text = "Trade Fair" & suffix),
            Sub(fields) Member(Of Control)(fields, "txtOpportunity").Focus()}))
        Assert.Equal(tradeFair, Opportunity.GetOpportunity(saved.OpportunityID).LeadSourceId)
    End Sub

    ''' <summary>Territory Plans: a region picked after another shows no plan until one is typed for it.</summary>
    <Fact>
    Public Sub TerritoryPlans_RegionWithoutPlans_ShowsNoneOfThePreviousRegionsPlan()
        Dim suffix As String = " " & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim regions As New List(Of Guid)
        For Each name In {"North", "South"}
            Dim region As SaleRegion = SaleRegion.NewSaleRegion()
            region.Name = name & suffix
            region.Enabled = True
            region.Save()
            regions.Add(region.SaleRegionID)
        Next
        GlobalCache.ClearCache()
        Dim shownForSouth As String = Nothing
        Dim pick As Action(Of Control, Guid) =
            Sub(plans, id)
                Dim combo As UIComboBox = Member(Of UIComboBox)(plans, "cmbRegion")
                combo.SelectedIndex = combo.Items.IndexOf(combo.Items.Cast(Of UIComboBoxItem)().First(Function(i) id.Equals(i.Value)))
            End Sub

        ' As Tools > Territory Plans shows it: the plans control filling a form.
        ShowDialogWithSteps(
            Function()
                Dim form As New Form With {.Text = "Territory Plans"}
                form.Controls.Add(New NamedObjectDataControl_Grace With {.Dock = DockStyle.Fill})
                Return form
            End Function,
            Sub(form)
                pick(form.Controls(0), regions(0))
                Member(Of Control)(form.Controls(0), "txtPlanForGAP").Text = "Open two stores"
            End Sub,
            Sub(form)
                pick(form.Controls(0), regions(1))
                shownForSouth = Member(Of Control)(form.Controls(0), "txtPlanForGAP").Text
            End Sub)

        Assert.Equal("", shownForSouth)
    End Sub
End Class
