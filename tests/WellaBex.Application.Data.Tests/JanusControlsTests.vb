Imports System.Drawing
Imports System.Windows.Forms
Imports Janus.Windows.UI.Tab
Imports WellaBex.Application
Imports WellaBex.BusinessLayer
Imports Xunit

''' <summary>The data forms' tab menu, checked type combo, Reports To combo and time box, used as a user does.</summary>
Partial Public Class DataFormTests

    ''' <summary>Sees the check boxes of a drop-down list by the messages its window gets.</summary>
    Private Class DropDownListSpy
        Implements IMessageFilter
        Public List As CheckedListBox
        Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            List = If(TryCast(Control.FromHandle(m.HWnd), CheckedListBox), List)
            Return False
        End Function
    End Class

    <Fact>
    Public Sub OpportunityTabsMenu_TickingHiddenTabsWhileTheFocusIsInTheLastShown_ShowsThem()
        Dim tabs As UITab = Nothing
        Dim hidden As List(Of UITabPage) = Nothing
        Dim shown As New List(Of TabPage)
        ' Ticks a page in the tab strip's menu; puts the focus in a page's grid.
        Dim tick As Action(Of UITabPage) =
            Sub(page)
                tabs.ContextMenuStrip.Show(tabs, Point.Empty)
                tabs.ContextMenuStrip.Items.OfType(Of ToolStripMenuItem)().First(Function(i) i.Text = page.Text).PerformClick()
                tabs.ContextMenuStrip.Close()
            End Sub
        Dim focusGrid As Action(Of UITabPage) = Sub(page) DirectCast(page.Controls(0), DataTabPageControl).GridEX.Focus()

        ' The opportunity's tabs on a data form of the opportunity.
        ShowDialogWithSteps(
            Function()
                Dim opportunity As Opportunity = Opportunity.NewOpportunity()
                Dim form As New DataForm(DataFormMode.Edit) With {.DataSource = opportunity}
                Dim pane As New OpportunityDataTabsControl With {.Dock = DockStyle.Fill}
                ' The tab layout that an earlier run saved would show the pages this test ticks.
                IO.File.Delete(BizUtils.GetSharedSettingsPath("tabLayout.xml", pane))
                pane.DataSource = opportunity
                form.Controls.Add(pane)
                tabs = Member(Of UITab)(pane, "contentTabs")
                Return form
            End Function,
            Sub(form)
                hidden = tabs.TabPages.Where(Function(p) Not p.TabVisible AndAlso p.Enabled AndAlso TypeOf p.Controls(0) Is DataTabPageControl).Take(3).ToList()
                tick(hidden(0))
            End Sub,
            Sub(form) focusGrid(hidden(0)),
            Sub(form) tick(hidden(1)),
            Sub(form) focusGrid(hidden(1)),
            Sub(form) tick(hidden(2)),
            Sub(form) shown.AddRange(DirectCast(tabs, TabControl).TabPages.Cast(Of TabPage)()))

        Assert.Equal(3, hidden.Count)
        Assert.Subset(New HashSet(Of TabPage)(shown), New HashSet(Of TabPage)(hidden))
    End Sub

    <Fact>
    Public Sub ActivityDateBox_PickingADayInItsCalendar_TellsTheFormOfTheChange()
        Dim changed As Boolean
        EnsureUiThread()
        uiThread.Invoke(New Action(
            Sub()
                Using box As New DateTimeControl()
                    AddHandler box.ValueChanged, Sub() changed = True
                    Dim calendar As Janus.Windows.CalendarCombo.CalendarCombo = Member(Of Janus.Windows.CalendarCombo.CalendarCombo)(box, "jsccDate")
                    calendar.Value = calendar.Value.AddDays(1)
                End Using
            End Sub))

        Assert.True(changed)
    End Sub

    <Fact>
    Public Sub NewAccount_TickingTheOneTypeOfItsTypeList_SavesIt()
        Dim software As WellaBex.ICharacteristic = DirectCast(AccountProducts.GetAccountProducts(), ICharacteristicCollection).AddNew("Software")
        Dim account As Account = Account.NewAccount()
        account.IsInteractive = True
        account.CoreName = "Initech " & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim spy As New DropDownListSpy()
        Dim typeBox As Control = Nothing
        Dim rowWholeInTheBoxFont As Boolean

        System.Windows.Forms.Application.AddMessageFilter(spy)
        Using bindHost As New UiBindHost()
            ShowDialogWithSteps(
                Function() New AccountsDataForm(DataFormMode.AddNew) With {.UIBindHost = bindHost, .Text = "New Account", .DataSource = account},
                Sub(form)
                    ' The type box's own button drops its list down.
                    typeBox = Member(Of Control)(Member(Of Control)(Member(Of Control)(form, "AccountMainDataControl1"), "MultiCategories2"), "InnerControl")
                    typeBox.Controls.OfType(Of Button)().First().PerformClick()
                End Sub,
                Sub(form)
                    rowWholeInTheBoxFont = spy.List.Font.Equals(typeBox.Font) AndAlso spy.List.ClientSize.Height >= spy.List.ItemHeight
                    spy.List.SetItemChecked(0, True)
                    form.AcceptButton.PerformClick()
                End Sub)
        End Using
        System.Windows.Forms.Application.RemoveMessageFilter(spy)

        Assert.True(rowWholeInTheBoxFont)
        Assert.Contains(software.GetId(), Account.GetAccount(account.AccountId).AccountProducts.GetIds())
    End Sub

    <Fact>
    Public Sub NewUser_LeavingReportsToWithNobodyPicked_MovesOnAndSavesWithNobody()
        Dim user As User = Users.GetUsers().CreateNew()
        user.UserName = "temp" & Guid.NewGuid().ToString("N").Substring(0, 6)
        user.Password = "s3cret"
        Dim leftReportsTo As Boolean
        Dim result As DialogResult

        Using bindHost As New UiBindHost()
            result = ShowDialogWithSteps(
                Function() New UsersDataForm(DataFormMode.AddNew) With {.UIBindHost = bindHost, .Text = "New User", .DataSource = user},
                Sub(form) Member(Of Control)(Member(Of Control)(form, "UserDataControl1"), "cmbReportsTo").Focus(),
                Sub(form) Member(Of Control)(Member(Of Control)(form, "UserDataControl1"), "txtTitle").Focus(),
                Sub(form)
                    leftReportsTo = Not Member(Of Control)(Member(Of Control)(form, "UserDataControl1"), "cmbReportsTo").Focused
                    form.AcceptButton.PerformClick()
                End Sub)
        End Using

        Assert.True(leftReportsTo)
        Assert.Equal(DialogResult.OK, result)
        Assert.Equal(Guid.Empty, User.GetUser(user.ID).ReportsTo)
    End Sub

    <Fact>
    Public Sub TimeBox_TimePickedFromTheList_ThenMidnightSetByCode_ShowsMidnight()
        Dim shown As String = Nothing
        EnsureUiThread()
        uiThread.Invoke(New Action(
            Sub()
                Using box As New TimeDropDown()
                    ' The user picks 09:00; then the form sets the time to midnight, as All day event does.
                    box.SelectedIndex = 18
                    box.Value = Date.Today
                    shown = box.Text
                End Using
            End Sub))

        Assert.Equal(Date.Today.ToString(Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern), shown)
    End Sub

    <Fact>
    Public Sub ShownAccountCombo_MadeReadOnlyForAnAccountNotInItsList_ShowsTheNameInItsLabel()
        Dim combo As AccountsComboBox = Nothing
        Dim shown As Label = Nothing
        ShowDialogWithSteps(
            Function()
                Dim form As New Form()
                combo = New AccountsComboBox With {.Dock = DockStyle.Top}
                form.Controls.Add(combo)
                Return form
            End Function,
            Sub(form) combo.UpdateReadOnly(Guid.NewGuid(), "Contoso Ltd"),
            Sub(form) shown = combo.Controls.OfType(Of Label)().FirstOrDefault(Function(l) l.Visible))

        Assert.NotNull(shown)
        Assert.Equal("Contoso Ltd", shown.Text)
    End Sub
End Class
