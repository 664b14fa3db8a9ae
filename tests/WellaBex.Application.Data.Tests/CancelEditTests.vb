Imports System.ComponentModel
Imports System.Windows.Forms
Imports WellaBex.Application
Imports WellaBex.BusinessLayer
Imports Xunit

''' <summary>A saved record opened with Edit, a text field typed in and the form cancelled: the record stays as saved.</summary>
Partial Public Class DataFormTests

    ''' <summary>
    ''' Opens the form as its folder's Edit does (under the main window, on the record or on the grid's list), types into
    ''' the box (nothing when typed is Nothing), then clicks OK or Cancel; gives what the box showed on opening.
    ''' </summary>
    Private Shared Function EditAndClose(ByVal makeForm As Func(Of DataForm), ByVal dataSource As Object, ByVal box As String(), ByVal typed As String, ByVal ok As Boolean) As String
        Dim shown As String = Nothing
        Using bindHost As New UiBindHost()
            ShowDialogWithSteps(
                Function()
                    Dim form As DataForm = makeForm()
                    form.UIBindHost = bindHost
                    form.DataSource = dataSource
                    Return UnderMainWindow(form)
                End Function,
                Sub(form)
                    Dim field As Control = form
                    For Each name As String In box
                        field = Member(Of Control)(field, name)
                    Next
                    shown = field.Text
                    If typed IsNot Nothing Then
                        field.Text = typed
                        field.DataBindings("Text").WriteValue()
                    End If
                    If ok Then form.AcceptButton.PerformClick() Else form.CancelButton.PerformClick()
                End Sub)
        End Using
        Return shown
    End Function

    ''' <summary>Edit, type, Cancel; then Edit, OK with no change; then Edit, type, OK.</summary>
    Private Shared Sub CancelledEdit_KeepsTheSavedText(Of T)(ByVal record As T, ByVal dataSource As Object, ByVal makeForm As Func(Of DataForm), ByVal box As String(), ByVal read As Func(Of T, String), ByVal stored As Func(Of T))
        EditAndClose(makeForm, dataSource, box, "Cancelled", False)
        Assert.Equal("Saved", read(record))
        Assert.Equal("Saved", EditAndClose(makeForm, dataSource, box, Nothing, True))
        Assert.Equal("Saved", read(stored()))
        EditAndClose(makeForm, dataSource, box, "Kept", True)
        Assert.Equal("Kept", read(stored()))
    End Sub

    <Fact>
    Public Sub ContactLeadAndCampaign_EditCancelled_KeepTheSavedText()
        Dim contact As Contact = Contact.NewContact()
        contact.LastName = "Cancel"
        contact.Title = "Saved"
        contact.SaveObject()
        ' Contacts, leads and accounts open from their folders on the record itself, campaigns on the grid's list.
        contact = Contact.GetContact(contact.Id)
        CancelledEdit_KeepsTheSavedText(contact, contact, Function() New ContactsDataForm(DataFormMode.Edit),
            {"ContactMainDataControl1", "txtTitle"}, Function(c) c.Title, Function() Contact.GetContact(contact.Id))

        Dim lead As Lead = Lead.NewLead()
        lead.CompanyName = "Cancel " & Guid.NewGuid().ToString("N").Substring(0, 8)
        lead.Title = "Saved"
        lead.SaveObject()
        lead = Lead.GetLead(lead.Id)
        CancelledEdit_KeepsTheSavedText(lead, lead, Function() New LeadsDataForm(DataFormMode.Edit),
            {"LeadDataControl1", "txtTitle"}, Function(l) l.Title, Function() Lead.GetLead(lead.Id))

        Dim campaign As Campaign = Campaign.NewCampaign()
        campaign.Name = "Cancel " & Guid.NewGuid().ToString("N").Substring(0, 8)
        campaign.Description = "Saved"
        campaign.SaveObject()
        campaign = Campaign.GetCampaign(campaign.Id)
        CancelledEdit_KeepsTheSavedText(campaign, New BindingList(Of Campaign)({campaign}), Function() New CampaignsDataForm(DataFormMode.Edit),
            {"CampaignDataControl1", "txtNote"}, Function(c) c.Description, Function() Campaign.GetCampaign(campaign.Id))
    End Sub

    <Fact>
    Public Sub Account_EditCancelled_KeepsTheSavedText()
        Dim account As Account = Account.NewAccount()
        account.CoreName = "Cancel " & Guid.NewGuid().ToString("N").Substring(0, 8)
        account.CompanyPhone = "Saved"
        account.SaveObject()
        account = Account.GetAccount(account.Id)
        CancelledEdit_KeepsTheSavedText(account, account, Function() New AccountsDataForm(DataFormMode.Edit),
            {"AccountMainDataControl1", "txtCompanyPhone"}, Function(a) a.CompanyPhone, Function() Account.GetAccount(account.Id))
    End Sub
End Class
