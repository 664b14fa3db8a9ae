Imports System.ComponentModel
Imports System.Windows.Forms
Imports Janus.Windows.EditControls
Imports WellaBex.Application
Imports WellaBex.BusinessLayer
Imports Xunit

''' <summary>Escape and Enter in an open list of the opportunity form.</summary>
Partial Public Class DataFormTests

    <Fact>
    Public Sub OpportunityForm_EscapeOrEnterInAnOpenList_ClosesTheListNotTheForm()
        Dim leadSource As UIComboBox = Nothing
        Dim openAfter As New List(Of Boolean)
        ' The key as the message loop hands it to the focused list, which is open.
        Dim press As Action(Of Form, Keys) =
            Sub(form, key)
                leadSource.DroppedDown = True
                leadSource.PreProcessMessage(Message.Create(leadSource.Handle, &H100, New IntPtr(key), IntPtr.Zero))
                openAfter.Add(form.DialogResult = DialogResult.None)
            End Sub
        Using bindHost As New UiBindHost()
            ShowDialogWithSteps(
                Function()
                    Dim form As DataForm = UnderMainWindow(New OpportunitiesDataForm(DataFormMode.AddNew) With {.UIBindHost = bindHost, .Text = "Opportunity"})
                    form.DataSource = New BindingList(Of Opportunity)({Opportunity.NewOpportunity()})
                    Return form
                End Function,
                Sub(form)
                    leadSource = Member(Of UIComboBox)(Member(Of Control)(Member(Of Control)(form, "OpportunityMainDataControl1"), "cmbLeadSource"), "Combo")
                    leadSource.Focus()
                End Sub,
                Sub(form) press(form, Keys.Escape),
                Sub(form) press(form, Keys.Return),
                Sub(form) form.CancelButton.PerformClick())
        End Using
        Assert.Equal({True, True}, openAfter)
    End Sub
End Class
