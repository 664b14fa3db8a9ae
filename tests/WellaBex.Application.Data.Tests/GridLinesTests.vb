Imports System.ComponentModel
Imports System.Reflection
Imports System.Windows.Forms
Imports WellaBex.Application
Imports WellaBex.BusinessLayer
Imports Xunit

''' <summary>The grids of the data forms as a user types in them: a sale's product lines and an account's rights list.</summary>
Partial Public Class DataFormTests

    ''' <summary>The form, made while the program's main window is up (the data forms' tabs update its bindings after a change).</summary>
    Friend Shared Function UnderMainWindow(ByVal form As Form) As Form
        Dim mainForm As FieldInfo = GetType(WellaBexApp).GetField("_mainForm", BindingFlags.Static Or BindingFlags.NonPublic)
        Dim notifications = GCF.NotificationService
        Dim foreground = Csla.ApplicationContext.GetForegroundContext
        mainForm.SetValue(Nothing, New MainForm())
        ' The main window hands its services back when the form goes, as CloseAndMailTests does.
        AddHandler form.Disposed,
            Sub()
                mainForm.SetValue(Nothing, Nothing)
                GCF.NotificationService = notifications
                Csla.ApplicationContext.GetForegroundContext = foreground
            End Sub
        Return form
    End Function

    ''' <summary>The grid's inner view, where the user clicks and types.</summary>
    Friend Shared Function View(ByVal grid As Control) As DataGridView
        Return grid.Controls.OfType(Of DataGridView)().Single()
    End Function

    <Fact>
    Public Sub SaleLines_QuantityTypedAndLeftWithEnterThenTab_IsCommitted_AndTheFormStays()
        Dim account As Account = Account.NewAccount()
        account.CoreName = "Lines " & Guid.NewGuid().ToString("N").Substring(0, 8)
        account.SaveObject()
        Dim contact As Contact = Contact.NewContactByAccountID(account.AccountId)
        contact.LastName = "Buyer"
        contact.SaveObject()
        Dim sale As Sale = Sale.NewSale(account.AccountId)
        sale.ContactId = contact.ContactId
        For Each price As Decimal In {10D, 20D}
            Dim line As DocumentItem = DocumentItem.NewDocumentItem(sale.SaleID)
            line.ItemNumber = "P" & price
            line.Quantity = 1
            line.ListPrice = price
            sale.Items.AddItem(line)
        Next
        sale.SaveObject()
        sale = Sale.GetSale(sale.SaleID)
        Dim quantities As Single() = Nothing
        Dim subTotal As Decimal
        Dim openAfter As Boolean

        Using bindHost As New UiBindHost()
            ' Opened with Edit from the Sales folder, whose list the form shows.
            ShowDialogWithSteps(
                Function() UnderMainWindow(New SalesDataForm(DataFormMode.Edit) With {.UIBindHost = bindHost, .Text = "Sale", .DataSource = New BindingList(Of Sale)({sale})}),
                Sub(form)
                    Dim lines As DataGridView = View(Member(Of Control)(Member(Of Control)(Member(Of Control)(form, "SaleDataTabsControl1"), "ItemsDataTabPageControl1"), "GridEX"))
                    lines.CurrentCell = lines.Rows(0).Cells("RawQty")
                    ' Typing 3 in the Qty cell, then Enter (to the next line's Qty cell), typing 3 there and Tab.
                    For Each key As Keys In {Keys.Enter, Keys.Tab}
                        lines.BeginEdit(True)
                        lines.EditingControl.Text = "3"
                        GetType(DataGridView).GetMethod("ProcessDialogKey", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(lines, {key})
                    Next
                    quantities = sale.Items.Select(Function(l) l.Quantity).ToArray()
                    subTotal = sale.SubTotal
                    openAfter = form.Visible
                End Sub)
        End Using

        Assert.True(openAfter)
        Assert.Equal({3.0F, 3.0F}, quantities)
        Assert.Equal(90D, subTotal)
    End Sub

    <Fact>
    Public Sub AccountContacts_DoubleClickingEachRow_OpensThatContact()
        Dim account As Account = Account.NewAccount()
        account.CoreName = "Contacts " & Guid.NewGuid().ToString("N").Substring(0, 8)
        account.SaveObject()
        For Each name As String In {"Alice", "Bob"}
            Dim contact As Contact = Contact.NewContactByAccountID(account.AccountId)
            contact.LastName = name
            contact.SaveObject()
            Dim note As ContactNote = ContactNote.NewStandaloneContactNote(contact.ContactId)
            note.Note = "Met " & name
            note.SaveObject()
        Next
        ' Opened with its contacts read, as the tab shows them once they have loaded.
        Dim edited As Account = Account.GetAccount(account.AccountId)
        Assert.Equal(2, edited.Contacts.Count)
        Dim page As DataTabPageControl = Nothing
        Dim opened As New List(Of String)
        ' A double-click on a row: its first click makes the row current, then the tab opens it (from the message loop).
        Dim doubleClick As Action(Of Integer) =
            Sub(row)
                Dim grid As DataGridView = View(Member(Of Control)(page, "GridEX"))
                grid.CurrentCell = grid.Rows(row).Cells(0)
                page.BeginInvoke(New Action(Sub() GetType(DataTabPageControl).GetMethod("Edit", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(page, Nothing)))
            End Sub
        Dim okContact As Action(Of Form) =
            Sub(accountForm)
                Dim contactForm As Form = System.Windows.Forms.Application.OpenForms.OfType(Of ContactsDataForm)().Single()
                opened.Add(Member(Of Control)(Member(Of Control)(contactForm, "ContactMainDataControl1"), "txtContact").Text)
                contactForm.AcceptButton.PerformClick()
            End Sub

        Using bindHost As New UiBindHost()
            ShowDialogWithSteps(
                Function() UnderMainWindow(New AccountsDataForm(DataFormMode.Edit) With {.UIBindHost = bindHost, .Text = "Account", .DataSource = New BindingList(Of Account)({edited})}),
                Sub(form) page = Member(Of DataTabPageControl)(Member(Of Control)(form, "AccountDataTabsControl1"), "ContactsDataTabPageControl1"),
                Sub(form) doubleClick(0),
                okContact,
                Sub(form) doubleClick(1),
                okContact)
        End Using

        Assert.Equal({"Alice", "Bob"}, opened)
    End Sub

    <Fact>
    Public Sub AccountRightsList_ShowsEachUserOnce_AndATickIsSavedForThatRowsUser()
        For Each name As String In {"ana", "omar"}
            Dim colleague As User = Users.GetUsers().CreateNew()
            colleague.UserName = name & Guid.NewGuid().ToString("N").Substring(0, 6)
            colleague.Password = "s3cret"
            colleague.SaveObject()
        Next
        GlobalCache.Instance.ClearUserList()
        Dim listed As UserInfo() = GlobalCache.Instance.GetUserListFull().Where(Function(u) Not u.IsInactive).ToArray()
        Dim shown As String() = Nothing
        Dim rights As SharedPermissionIds

        EnsureUiThread()
        uiThread.Invoke(New Action(
            Sub()
                Using list As New SelectUserPermissions()
                    list.SelectedIDs = New SharedPermissionIds()
                    Member(Of CheckBox)(list, "chkAllUsers").Checked = False
                    Dim grid As Control = Member(Of Control)(list, "GridEX")
                    shown = View(grid).Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("UserName").Value)).ToArray()
                    ' Read ticked on the first row.
                    View(grid).Rows(0).Cells("Read").Value = True
                    rights = list.SelectedIDs
                End Using
            End Sub))

        Assert.Equal(listed.Select(Function(u) u.UserName), shown)
        Assert.Equal({listed(0).UserId}, rights.Visible.Values)
    End Sub

    <Fact>
    Public Sub AccountRightsList_EditTicked_AlsoSavesReadForThatRowsUser()
        GlobalCache.Instance.ClearUserList()
        Dim first As UserInfo = GlobalCache.Instance.GetUserListFull().First(Function(u) Not u.IsInactive)
        Dim rights As SharedPermissionIds

        EnsureUiThread()
        uiThread.Invoke(New Action(
            Sub()
                Using list As New SelectUserPermissions()
                    list.AccessLevel = AccessPermissionLevels.Read Or AccessPermissionLevels.Edit
                    list.SelectedIDs = New SharedPermissionIds()
                    Member(Of CheckBox)(list, "chkAllUsers").Checked = False
                    ' Edit ticked on the first row: the grid ticks Read with it.
                    View(Member(Of Control)(list, "GridEX")).Rows(0).Cells("Edit").Value = True
                    rights = list.SelectedIDs
                End Using
            End Sub))

        Assert.Equal({first.UserId}, rights.Edit.Values)
        Assert.Equal({first.UserId}, rights.Visible.Values)
    End Sub
End Class
