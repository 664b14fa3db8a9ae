Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports WellaBex.Application
Imports WellaBex.BusinessLayer
Imports Xunit

''' <summary>
''' The data forms of the folders' New commands, shown modal over a local database on the SQL Server stand-in as
''' the folders show them (a new object, a bind host, DataSource, ShowDialog), their OK button clicked while open.
''' </summary>
<Collection("Local database")>
Partial Public Class DataFormTests
    Private ReadOnly db As LocalDatabase

    Public Sub New(ByVal db As LocalDatabase)
        Me.db = db
    End Sub

    ''' <summary>A Friend member of a form or control (the designer's controls), read by reflection.</summary>
    Friend Shared Function Member(Of T)(ByVal owner As Object, ByVal name As String) As T
        Return DirectCast(owner.GetType().GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(owner), T)
    End Function

    ''' <summary>The one UI thread of the run, with its message loop (WinForms on Mono serves one thread per process).</summary>
    Friend Shared uiThread As Control

    Friend Shared Sub EnsureUiThread()
        If uiThread IsNot Nothing Then Return
        Dim ready As New ManualResetEvent(False)
        Dim thread As New Thread(
            Sub()
                uiThread = New Control()
                uiThread.CreateControl()
                ready.Set()
                System.Windows.Forms.Application.Run()
            End Sub)
        thread.IsBackground = True
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        ready.WaitOne()
    End Sub

    ''' <summary>
    ''' On the UI thread: makes the form, shows it modal and runs each step in turn, one per timer tick while it is
    ''' up; returns the dialog's result, or throws what the showing or a step threw. The form is disposed.
    ''' </summary>
    Private Shared Function ShowDialogWithSteps(ByVal makeForm As Func(Of Form), ByVal ParamArray steps As Action(Of Form)()) As DialogResult
        EnsureUiThread()
        Dim result As DialogResult = DialogResult.None
        Dim err As Exception = Nothing
        uiThread.Invoke(New Action(
            Sub()
                Dim nextStep As Integer = 0
                Using form As Form = makeForm(), timer As New System.Windows.Forms.Timer With {.Interval = 300}
                    AddHandler timer.Tick,
                        Sub()
                            Try
                                If nextStep >= steps.Length Then
                                    timer.Stop()
                                    form.Close()
                                    Return
                                End If
                                nextStep += 1
                                steps(nextStep - 1)(form)
                            Catch ex As Exception
                                err = ex
                                timer.Stop()
                                form.Close()
                            End Try
                        End Sub
                    Try
                        timer.Start()
                        result = form.ShowDialog()
                    Catch ex As Exception
                        err = ex
                    End Try
                End Using
            End Sub))
        If err IsNot Nothing Then Throw New TargetInvocationException(err)
        Return result
    End Function

    <Fact>
    Public Sub NewAccount_OkWithoutAName_KeepsTheFormOpenUnsaved_OkWithOneSavesAndCloses()
        Dim account As Account = Account.NewAccount()
        account.IsInteractive = True
        Dim openAfterFirstOk As Boolean
        Dim newAfterFirstOk As Boolean
        Dim result As DialogResult

        Using bindHost As New UiBindHost()
            result = ShowDialogWithSteps(
                Function() New AccountsDataForm(DataFormMode.AddNew) With {.UIBindHost = bindHost, .Text = "New Account", .DataSource = account},
                Sub(form) form.AcceptButton.PerformClick(),
                Sub(form)
                    openAfterFirstOk = form.Visible
                    newAfterFirstOk = account.IsNew
                    ' The name typed in its box, which hands it to the account when the box is left.
                    Dim nameBox As Control = Member(Of Control)(Member(Of Control)(form, "AccountMainDataControl1"), "txtAccount")
                    nameBox.Text = "Northwind " & Guid.NewGuid().ToString("N").Substring(0, 8)
                    nameBox.DataBindings("Text").WriteValue()
                    form.AcceptButton.PerformClick()
                End Sub)
        End Using

        Assert.True(openAfterFirstOk)
        Assert.True(newAfterFirstOk)
        Assert.Equal(DialogResult.OK, result)
        Assert.False(account.IsNew)
        Assert.StartsWith("Northwind ", Account.GetAccount(account.Id).CoreName)
    End Sub

    <Fact>
    Public Sub NewSale_ShowsItsTotal_AndOkWithoutAContactKeepsItOpenWithTheMessage()
        Dim sale As Sale = Sale.NewSale
        Dim shownTotal As Object = Nothing
        Dim openAfterOk As Boolean
        Dim message As String = Nothing

        Using bindHost As New UiBindHost()
            ShowDialogWithSteps(
                Function() New SalesDataForm(DataFormMode.AddNew) With {.UIBindHost = bindHost, .Text = "New Sale", .DataSource = sale},
                Sub(form)
                    Dim fields As Control = Member(Of Control)(form, "SaleDataControl1")
                    shownTotal = Member(Of Control)(fields, "txtTotal").DataBindings("Value").DataSource
                    form.AcceptButton.PerformClick()
                End Sub,
                Sub(form)
                    openAfterOk = form.Visible
                    message = Member(Of ErrorProvider)(form, "errorProvider").GetError(Member(Of Control)(Member(Of Control)(form, "SaleDataControl1"), "cmbContact"))
                End Sub)
        End Using

        Assert.Same(sale, shownTotal)
        Assert.True(openAfterOk)
        Assert.Equal("Contact is required.", message)
        Assert.True(sale.IsNew)
    End Sub

    <Fact>
    Public Sub NewLead_ShowsItsAddress_AsksForCompanyContactOrEmail_ThenSavesWithTheAddress()
        Dim lead As Lead = Lead.NewLead()
        lead.IsInteractive = True
        lead.DefaultAddress = New ContactAddress With {.Address1 = "1 Main Street", .City = "Springfield"}
        Dim shownCity As String = Nothing
        Dim openAfterFirstOk As Boolean
        Dim message As String = Nothing
        Dim result As DialogResult

        Using bindHost As New UiBindHost()
            result = ShowDialogWithSteps(
                Function() New LeadsDataForm(DataFormMode.AddNew) With {.UIBindHost = bindHost, .Text = "New Lead", .DataSource = lead},
                Sub(form)
                    shownCity = Member(Of IHasDefaultAddress)(Member(Of Control)(form, "LeadDataControl1"), "AddressBox1").DefaultAddress.City
                    form.AcceptButton.PerformClick()
                End Sub,
                Sub(form)
                    openAfterFirstOk = form.Visible
                    Dim company As Control = Member(Of Control)(Member(Of Control)(form, "LeadDataControl1"), "txtCompanyName")
                    message = Member(Of ErrorProvider)(form, "errorProvider").GetError(company)
                    company.Text = "Contoso"
                    form.AcceptButton.PerformClick()
                End Sub)
        End Using

        Assert.Equal("Springfield", shownCity)
        Assert.True(openAfterFirstOk)
        Assert.Equal("Company, OR Contact, OR Email is required.", message)
        Assert.Equal(DialogResult.OK, result)
        Dim stored As Lead = Lead.GetLead(lead.Id)
        Assert.Equal("1 Main Street", stored.DefaultAddress.Address1)
        Assert.Equal("Springfield", stored.DefaultAddress.City)
    End Sub

    <Fact>
    Public Sub NewCampaign_SavedWithOk_StaysSaved_WhenALaterEditIsCancelled()
        Dim campaign As Campaign = Campaign.NewCampaign()
        campaign.IsInteractive = True
        campaign.Name = "Spring " & Guid.NewGuid().ToString("N").Substring(0, 8)

        Using bindHost As New UiBindHost()
            ShowDialogWithSteps(
                Function() New CampaignsDataForm(DataFormMode.AddNew) With {.UIBindHost = bindHost, .Text = "New Campaign", .DataSource = campaign},
                Sub(form) form.AcceptButton.PerformClick())
            ShowDialogWithSteps(
                Function() New CampaignsDataForm(DataFormMode.Edit) With {.UIBindHost = bindHost, .Text = "Campaign", .DataSource = campaign},
                Sub(form)
                    campaign.Description = "Edited"
                    form.CancelButton.PerformClick()
                End Sub)
        End Using

        Assert.False(campaign.IsNew)
        Assert.Equal("", campaign.Description)
    End Sub

    <Fact>
    Public Sub SaleSidePanel_ShowsTheSalesTotal()
        Dim sale As Sale = Sale.NewSale
        sale.ShipmentAndHandling = 25D
        Dim shown As FieldViewControl = Nothing

        ShowDialogWithSteps(
            Function()
                Dim form As New Form()
                Dim panel As New SaleDetailControl With {.Dock = DockStyle.Fill}
                form.Controls.Add(panel)
                panel.DataSource = sale
                Return form
            End Function,
            Sub(form)
                Dim panel As SaleDetailControl = DirectCast(form.Controls(0), SaleDetailControl)
                panel.UpdateControls()
                shown = Member(Of FieldListViewControl)(panel, "SaleFieldListView1").GetFieldViewControl("Total")
            End Sub)

        Assert.Equal(25D, CDec(shown.Value))
    End Sub

    <Fact>
    Public Sub SavedSale_OpensWithItsAccountAndContact_AndOkSavesItWithThem()
        Dim account As Account = Account.NewAccount()
        account.CoreName = "Fabrikam " & Guid.NewGuid().ToString("N").Substring(0, 8)
        account.SaveObject()
        Dim contact As Contact = Contact.NewContactByAccountID(account.AccountId)
        contact.FirstName = "Dana"
        contact.LastName = "Park"
        contact.SaveObject()
        GlobalCache.Instance.ResetAccountList()
        GlobalCache.Instance.ResetContactList()
        Dim sale As Sale = Sale.NewSale(account.AccountId)
        sale.ContactId = contact.ContactId
        sale.Description = "Opened again"
        sale.SaveObject()
        sale = Sale.GetSale(sale.SaleID)
        Dim shownAccount As Guid
        Dim shownContact As Guid
        Dim result As DialogResult

        Using bindHost As New UiBindHost()
            result = ShowDialogWithSteps(
                Function() New SalesDataForm(DataFormMode.Edit) With {.UIBindHost = bindHost, .Text = "Sale", .DataSource = sale},
                Sub(form)
                    Dim fields As Control = Member(Of Control)(form, "SaleDataControl1")
                    shownAccount = Member(Of AccountsComboBox)(fields, "cmbAccount").SelectedId
                    shownContact = Member(Of ContactsComboBox)(fields, "cmbContact").SelectedId
                    Member(Of Control)(fields, "txtDescription").Text = "Edited"
                    Member(Of Control)(fields, "txtDescription").DataBindings("Text").WriteValue()
                    form.AcceptButton.PerformClick()
                End Sub)
        End Using

        Assert.Equal(account.AccountId, shownAccount)
        Assert.Equal(contact.ContactId, shownContact)
        Assert.Equal(DialogResult.OK, result)
        Dim stored As Sale = Sale.GetSale(sale.SaleID)
        Assert.Equal("Edited", stored.Description)
        Assert.Equal(contact.ContactId, stored.ContactId)
    End Sub

    <Fact>
    Public Sub DecisionTeamTab_OnAnOpportunity_AddNewMakesAMemberOfThatOpportunity()
        Dim opportunity As Opportunity = Opportunity.NewOpportunity()
        Dim newItem As Object = Nothing

        EnsureUiThread()
        uiThread.Invoke(New Action(
            Sub()
                ' The tab on a data form of the opportunity, as the opportunity's form and folder hold it.
                Using form As New DataForm(DataFormMode.Edit) With {.DataSource = opportunity}, page As New DecisionTeamMembersDataTabPageControl()
                    form.Controls.Add(page)
                    newItem = page.GetType().GetMethod("GetNewItem", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(page, Nothing)
                End Using
            End Sub))

        Assert.Equal(opportunity.OpportunityID, Assert.IsType(Of DecisionTeamMember)(newItem).OpportunityId)
    End Sub

    <Fact>
    Public Sub Relationship_OpportunityPickedAsTargetKind_IsTheTargetKind()
        Dim chosen As Guid = Guid.Empty
        EnsureUiThread()
        uiThread.Invoke(New Action(
            Sub()
                Using relation As New RelationshipDataControl()
                    relation.TargetObjectTypeID = WellaBex.CommonData.ObjectTypeID.OpportunityID
                    chosen = relation.TargetObjectTypeID
                End Using
            End Sub))

        Assert.Equal(CType(WellaBex.CommonData.ObjectTypeID.OpportunityID, Guid), chosen)
    End Sub
End Class
