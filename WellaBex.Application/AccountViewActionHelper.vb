' Backs the actions an accounts view runs on its selected rows: it builds a duplicate-entry form
' or a copy of an account, and it runs a group edit across several selected accounts. GroupEdit
' refetches the selection through the global cache and checks edit rights. It then folds the
' accounts into a master account that holds only the values they all share, plus an itemAccount
' that keeps the types, products and detail values that were common. It shows the master in a
' dialog and writes back to each account only the fields the user set or that started out common.
' Selection, parent form and refresh all go through the Control field, so it must be set first.
Imports System.ServiceModel
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonContentView
Imports WellaBex.CommonData.DataManagement

Public Class AccountViewActionHelper
    ''' <summary>
    ''' Must be assigned before any other member is called, since SelectedAccounts, ParentForm and
    ''' the closing Refresh in GroupEdit all dereference it.
    ''' </summary>
    Public Control As ContentViewControl
    ''' <summary>
    ''' Maps each selected account through GlobalCache.Instance.Refetch with False and drops any
    ''' that come back as Nothing, so the result can be shorter than the selection. The query is
    ''' deferred, so the refetch happens while the caller enumerates it.
    ''' </summary>
    Private Function RefetchAccounts() As IEnumerable(Of Account)
        Return (From x In SelectedAccounts()
                Select GlobalCache.Instance.Refetch(x, False)
                ).Where(Function(x) x IsNot Nothing)
    End Function

    ''' <summary>
    ''' OfType keeps only the selected items that are Account objects, and any other item type in
    ''' the selection is skipped without notice.
    ''' </summary>
    Private Function SelectedAccounts() As IEnumerable(Of Account)
        Return Control.SelectedItems.OfType(Of Account)
    End Function

    Protected ReadOnly Property ParentForm As Form
        Get
            Return Control.ParentForm
        End Get
    End Property

    ''' <summary>
    ''' Returns an add-new form bound to source but does not show it. Showing and disposing the form
    ''' are left to the caller.
    ''' </summary>
    Public Function CreateDuplicateForm(ByVal source As Account) As DataForm
        Dim frm As New AccountsDataForm(DataFormMode.AddNew)
        frm.Text = "Duplicate Account"
        frm.DataSource = source
        Return frm
    End Function

    ''' <summary>
    ''' Creates a fresh account and fills it from source through DuplicateFrom with True. The copy
    ''' is returned unsaved.
    ''' </summary>
    Public Function DuplicateAccount(ByVal source As Account) As Account
        Dim dup = Account.NewAccount()
        dup.DuplicateFrom(source, True)
        Return dup
    End Function

    ''' <summary>
    ''' Returns True only when the dialog is confirmed and the save loop finishes. It returns False
    ''' on a permission failure, when fewer than two accounts are selected, when the dialog is
    ''' cancelled, or when the contact-owner prompt is cancelled.
    ''' </summary>
    Public Function GroupEdit() As Boolean
        Dim workingAccounts As New List(Of Account)
        ' The first account the user may not edit stops the whole operation with a message naming
        ' it, before anything is built or changed.
        For Each acct In RefetchAccounts()
            If Not Settings.IsOwner(acct, OwnershipMode.Edit) Then
                WellaBexApp.Show(String.Format("You do not have permissions to edit account '{0}'", acct.Name))
                Return False
            End If
            workingAccounts.Add(acct)
        Next
        Dim accounts() As Account = workingAccounts.ToArray
        ' The count is taken after the refetch, so if one of two selected rows refetches as
        ' Nothing, the user still gets the two-or-more message.
        If accounts.Length < 2 Then
            WellaBexApp.Show("Two or more rows must be selected for group edit.", WellaBexApp.MessageCaption)
            Return False
        Else
            Dim ac As Account
            ' masterAccount is what the dialog edits. It is seeded from the first account, and
            ' each field is blanked where a later account differs. itemAccount keeps the
            ' pre-dialog common types, products and detail values, which later separates entries
            ' the user removed from entries that were never common.
            Dim masterAccount As Account = Account.NewAccount(NewObjectMode.NoDefaults)
            Dim itemAccount As Account = Account.NewAccount(NewObjectMode.NoDefaults)
            ac = accounts(0)
            masterAccount.OwnerId = ac.OwnerId
            masterAccount.CoreName = ac.CoreName
            masterAccount.BranchName = ac.BranchName
            masterAccount.CompanyPhone = ac.CompanyPhone
            masterAccount.Website = ac.Website
            masterAccount.Description = ac.Description
            masterAccount.Address1 = ac.Address1
            masterAccount.Address2 = ac.Address2
            masterAccount.City = ac.City
            masterAccount.State = ac.State
            masterAccount.ZipCode = ac.ZipCode
            masterAccount.CountryInfo = ac.CountryInfo
            masterAccount.LeadSourceID = ac.LeadSourceID
            masterAccount.PriceLevelID = ac.PriceLevelID
            ' The first account's types and products go into both new accounts, and the loop below
            ' narrows them to the intersection.
            For Each acat As AccountAccountType In ac.AccountTypes
                masterAccount.AccountTypes.Assign(acat.AccountTypeId)
                itemAccount.AccountTypes.Assign(acat.AccountTypeId)
            Next
            For Each aprod As AccountAccountProduct In ac.AccountProducts
                masterAccount.AccountProducts.Assign(aprod.AccountProductId)
                itemAccount.AccountProducts.Assign(aprod.AccountProductId)
            Next

            If ac.DetailDatas.Count > 0 Then
                Dim startIdx As Integer
                For startIdx = 0 To ac.DetailDatas.Count - 1
                    Dim acc1 As AccountDetailData = ac.DetailDatas.Item(startIdx)
                    ' A detail is copied only when the master already has a field with the same
                    ' name. The found index jidx is applied to itemAccount as well, so the two new
                    ' accounts' detail lists are expected to line up position by position.
                    Dim jidx As Integer = -1
                    For i As Integer = 0 To masterAccount.DetailDatas.Count - 1
                        If masterAccount.DetailDatas(i).FieldName = acc1.FieldName Then
                            jidx = i
                            Exit For
                        End If
                    Next
                    If jidx >= 0 Then
                        masterAccount.DetailDatas(jidx).FieldValue = acc1.FieldValue
                        itemAccount.DetailDatas(jidx).FieldValue = acc1.FieldValue
                    End If
                Next
            End If

            ' isShared stays a value only while every account has the same IsShared and an equal
            ' SharedWith. allUsers tracks whether the ClearRights ids are absent on all of them.
            ' Nothing means the accounts are mixed.
            Dim isShared As Boolean? = ac.IsShared
            Dim sharedPerm As SharedPermissionIds = ac.SharedWith
            Dim allUsers As Boolean? = Not sharedPerm.GetIds(AccessPermissionLevels.ClearRights).HasValue
            ' Starts at index 1 because accounts(0) seeded the master. For example, with City
            ' values "Paris", "Paris" and "Lyon", the master City stays "Paris" after index 1 and
            ' becomes "" at index 2.
            For i As Integer = 1 To accounts.Count - 1
                Dim acct As Account = accounts(i)
                ' Once isShared becomes Nothing it never returns to a value, so the SharedWith and
                ' allUsers checks below stop for the remaining accounts.
                If isShared.HasValue AndAlso isShared.Value <> acct.IsShared Then
                    isShared = Nothing
                End If
                If isShared.HasValue Then
                    If Not sharedPerm.Equals(acct.SharedWith) Then
                        isShared = Nothing
                    ElseIf allUsers.HasValue Then
                        If (Not acct.SharedWith.GetIds(AccessPermissionLevels.ClearRights).HasValue) <> allUsers.Value Then
                            allUsers = Nothing
                        End If
                    End If
                End If

                ' A differing owner is marked with the NO_USER_CHANGE id rather than blanked, and
                ' the save loop skips that id, so owners stay unchanged unless a real owner is
                ' picked.
                If Not acct.OwnerId = masterAccount.OwnerId Then
                    masterAccount.OwnerId = UserInfo.NO_USER_CHANGE.UserId
                End If
                If Not acct.CoreName = masterAccount.CoreName Then
                    masterAccount.CoreName = ""
                End If
                If Not acct.BranchName = masterAccount.BranchName Then
                    masterAccount.BranchName = ""
                End If
                If Not acct.CompanyPhone = masterAccount.CompanyPhone Then
                    masterAccount.CompanyPhone = ""
                End If
                If Not acct.Website = masterAccount.Website Then
                    masterAccount.Website = ""
                End If
                If Not acct.Address1 = masterAccount.Address1 Then
                    masterAccount.Address1 = ""
                End If
                If Not acct.Address2 = masterAccount.Address2 Then
                    masterAccount.Address2 = ""
                End If
                If Not acct.City = masterAccount.City Then
                    masterAccount.City = ""
                End If
                If Not acct.State = masterAccount.State Then
                    masterAccount.State = ""
                End If
                If Not acct.ZipCode = masterAccount.ZipCode Then
                    masterAccount.ZipCode = ""
                End If
                If Not acct.Description = masterAccount.Description Then
                    masterAccount.Description = ""
                End If
                ' A differing Country blanks both Country and CountryName. CountryName is also
                ' compared on its own, since it can differ while Country matches.
                If Not acct.Country = masterAccount.Country Then
                    masterAccount.Country = ""
                    masterAccount.CountryName = ""
                End If
                If Not acct.CountryName = masterAccount.CountryName Then
                    masterAccount.CountryName = ""
                End If

                ' Lead source and price level are cleared when any account differs, so the dialog
                ' shows no value for them.
                If Not acct.LeadSourceID = masterAccount.LeadSourceID Then
                    masterAccount.LeadSourceID = Nothing
                End If
                If Not acct.PriceLevelID = masterAccount.PriceLevelID Then
                    masterAccount.PriceLevelID = Nothing
                End If
                ' Removes types that the current account lacks from both master and itemAccount.
                ' Removal is deferred to a second loop so the collection is not changed while it
                ' is being enumerated.
                Dim idsToRemove As New List(Of Guid)
                For Each atype As AccountAccountType In masterAccount.AccountTypes
                    If Not acct.AccountTypes.Contains(atype.AccountTypeId) Then
                        idsToRemove.Add(atype.AccountTypeId)
                    End If
                Next
                For Each atyp As Guid In idsToRemove
                    masterAccount.AccountTypes.Remove(atyp)
                    itemAccount.AccountTypes.Remove(atyp)
                Next

                idsToRemove = New List(Of Guid)
                For Each ap As AccountAccountProduct In masterAccount.AccountProducts
                    If Not acct.AccountProducts.Contains(ap.AccountProductId) Then
                        idsToRemove.Add(ap.AccountProductId)
                    End If
                Next
                For Each ap As Guid In idsToRemove
                    masterAccount.AccountProducts.Remove(ap)
                    itemAccount.AccountProducts.Remove(ap)
                Next

                ' Each detail the master also has is passed through
                ' ReplaceValueForGroupEditPrepare with this account's value. The resulting master
                ' value is then copied into itemAccount under the same field name.
                If acct.DetailDatas.Count > 0 Then
                    For Each masterDetailData As AccountDetailData In acct.DetailDatas
                        Dim detailData As AccountDetailData = masterAccount.DetailDatas(masterDetailData.FieldName)
                        If detailData IsNot Nothing Then
                            detailData.ReplaceValueForGroupEditPrepare(masterDetailData.FieldValue)
                            itemAccount.DetailDatas(detailData.FieldName).FieldValue = detailData.FieldValue
                        End If
                    Next
                End If
            Next

            ' The dialog edits masterAccount directly through DataSource, so after OK its
            ' properties hold the user's choices.
            Using actform As New AccountsDataForm(DataFormMode.AddNew)
                actform.Text = "Accounts Group Edit"
                actform.uipBottom.Closed = True
                actform.IsGroupEdit = True
                actform.Height = 350
                actform.DataSource = masterAccount
                ' Kept so an owner change made in the dialog can be detected before saving.
                Dim origAcctOwnerId As Guid = masterAccount.OwnerId
                Dim applyOrigAcctCoreName As Boolean
                Dim applyOrigAcctBranchName As Boolean
                Dim applyOrigAcctCompanyPhone As Boolean
                Dim applyOrigAcctWebsite As Boolean
                Dim applyOrigAcctDescription As Boolean
                Dim applyOrigAcctAddress1 As Boolean
                Dim applyOrigAcctAddress2 As Boolean
                Dim applyOrigAcctCity As Boolean
                Dim applyOrigAcctState As Boolean
                Dim applyOrigAcctZipCode As Boolean
                Dim applyOrigAcctCountry As Boolean
                Dim applyOrigAcctLeadSourceID As Boolean
                Dim applyOrigAcctPriceLevelId As Boolean
                ' Each flag records whether a field was common and non-empty before the dialog. On
                ' save, a field is written when it is non-empty now or its flag is set. If every
                ' account had City "Paris" and the user clears it, all accounts get "". If cities
                ' were mixed and the user leaves the blank, no account changes.
                applyOrigAcctCoreName = Not [String].IsNullOrEmpty(masterAccount.CoreName)
                applyOrigAcctBranchName = Not [String].IsNullOrEmpty(masterAccount.BranchName)
                applyOrigAcctCompanyPhone = Not [String].IsNullOrEmpty(masterAccount.CompanyPhone)
                applyOrigAcctWebsite = Not [String].IsNullOrEmpty(masterAccount.Website)
                applyOrigAcctDescription = Not [String].IsNullOrEmpty(masterAccount.Description)
                applyOrigAcctAddress1 = Not [String].IsNullOrEmpty(masterAccount.Address1)
                applyOrigAcctAddress2 = Not [String].IsNullOrEmpty(masterAccount.Address2)
                applyOrigAcctCity = Not [String].IsNullOrEmpty(masterAccount.City)
                applyOrigAcctState = Not [String].IsNullOrEmpty(masterAccount.State)
                applyOrigAcctZipCode = Not [String].IsNullOrEmpty(masterAccount.ZipCode)
                applyOrigAcctCountry = Not masterAccount.CountryInfo.IsEmpty
                applyOrigAcctLeadSourceID = masterAccount.LeadSourceID <> Guid.Empty
                applyOrigAcctPriceLevelId = masterAccount.PriceLevelID <> Guid.Empty
                Call ContentViewControl.SetChecked(actform.AccountMainDataControl1.chbIsShared, isShared)
                ' A mixed sharing state also makes the all-users checkbox indeterminate, even when
                ' the ClearRights test agreed for every account.
                If Not isShared.HasValue Then allUsers = Nothing
                Call ContentViewControl.SetChecked(actform.AccountMainDataControl1.selShared.chkAllUsers, allUsers)
                ' allUsers only has a value when isShared does, which means every account had an
                ' equal SharedWith, so the first account's set is shown. Otherwise the selector
                ' starts empty.
                If allUsers.HasValue Then
                    actform.AccountMainDataControl1.selShared.SelectedIDs = sharedPerm
                Else
                    actform.AccountMainDataControl1.selShared.SelectedIDs = New SharedPermissionIds()
                End If
                ' The selector's IDs are read back directly after the dialog rather than through
                ' masterAccount.
                actform.AccountMainDataControl1.selShared.DataBindings.Clear()

                If actform.ShowDialog(ParentForm) = DialogResult.OK Then
                    Dim ownerChanged As Boolean = actform.EnableChangingOwner
                    isShared = ContentViewControl.GetChecked(actform.AccountMainDataControl1.chbIsShared)
                    ' isShared is nullable, and an If on Nothing takes the Else branch. An
                    ' indeterminate sharing box therefore leaves allUsers as Nothing, so
                    ' SharedWith is not written.
                    If isShared Then
                        allUsers = ContentViewControl.GetChecked(actform.AccountMainDataControl1.selShared.chkAllUsers)
                    Else
                        allUsers = Nothing
                    End If
                    sharedPerm = actform.AccountMainDataControl1.selShared.SelectedIDs

                    ' From here on, every way out of the method calls CloseWait: the cancel
                    ' branch, the Catch and the normal end.
                    ActionHelper.ShowWait("Please wait...", ParentForm)
                    Try
                    ' The contact-owner prompt appears only when the user enabled owner changing
                    ' and chose a different, non-empty owner.
                    If masterAccount.OwnerId <> origAcctOwnerId AndAlso masterAccount.OwnerId <> Guid.Empty AndAlso ownerChanged Then
                        Dim acctNames As New Text.StringBuilder
                        Dim contactNames As New Text.StringBuilder
                        For Each acct In accounts
                            Dim hasNonDefaultOwnerContacts As Boolean = False
                            For Each contact In acct.Contacts
                                If contact.OwnerID <> Guid.Empty Then
                                    ' The name lists stop growing just past 200 characters to keep
                                    ' the message readable. The cap only limits what is listed,
                                    ' and a Yes answer still resets every matching contact on all
                                    ' accounts.
                                    If contactNames.Length > 200 Then Exit For
                                    hasNonDefaultOwnerContacts = True
                                    If contactNames.Length > 0 Then
                                        contactNames.Append(", ")
                                    End If
                                    contactNames.Append(contact.FullName)
                                End If
                            Next

                            If hasNonDefaultOwnerContacts Then
                                If acctNames.Length > 0 Then
                                    acctNames.Append(", ")
                                End If
                                acctNames.Append(acct.Name)
                            End If
                            If acctNames.Length > 200 OrElse contactNames.Length > 200 Then Exit For
                        Next
                        If acctNames.Length > 0 Then

                            acctNames.Insert(0, "Affected accounts: ")
                            acctNames.AppendLine()
                            acctNames.AppendLine()
                            acctNames.Append("Affected contacts: ")
                            acctNames.Append(contactNames)
                            Select Case MessageBox.Show(ParentForm, _
                                                        "Some contacts under some accounts have non-default owners. Do you want to reset all such contacts to default owner setting (Same as account)?" & vbCrLf & vbCrLf & acctNames.ToString, _
                                                        "Confirm", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, _
                                                        MessageBoxDefaultButton.Button3)
                                ' Yes resets each contact's non-empty owner to Guid.Empty on all
                                ' accounts, and No keeps them. Cancel or closing the box aborts
                                ' before any account is written and returns False.
                                Case DialogResult.Yes
                                    For Each acct In accounts
                                        For Each contact In acct.Contacts
                                            If contact.OwnerID <> Guid.Empty Then
                                                contact.OwnerID = Guid.Empty
                                            End If
                                        Next
                                    Next
                                Case DialogResult.No
                                Case Else
                                    Call ActionHelper.CloseWait()
                                    Return False
                            End Select
                        End If
                    End If
                    ' Data binding stays suspended and saves are batched for the whole loop. The
                    ' Using blocks end both even when a save throws.
                    Using safe1 As IDisposable = WellaBexApp.SuspendDataBinding()
                        Using batch As IDisposable = ConnectionManager.BatchAccumulator.MarkStartBatch(False)
                            For Each acct In accounts
                                ' Ownership is checked again here, through WellaBexApp.IsOwner,
                                ' and any account that fails is skipped without a message.
                                If Not WellaBexApp.IsOwner(acct, OwnershipMode.Edit) Then Continue For
                                ' Sharing is written only when the checkbox ended in a definite
                                ' state. SharedWith is written only when the all-users state is
                                ' also known.
                                If isShared IsNot Nothing Then
                                    acct.IsShared = isShared.Value
                                    If Not allUsers Is Nothing Then
                                        acct.SharedWith = sharedPerm
                                    End If
                                End If
                                ' The owner is written only for a real owner choice, never for an
                                ' empty id or the NO_USER_CHANGE id.
                                If ownerChanged AndAlso masterAccount.OwnerId <> Guid.Empty AndAlso masterAccount.OwnerId <> UserInfo.NO_USER_CHANGE.UserId Then
                                    acct.OwnerId = masterAccount.OwnerId
                                End If
                                If Not [String].IsNullOrEmpty(masterAccount.CoreName) OrElse applyOrigAcctCoreName Then
                                    acct.CoreName = masterAccount.CoreName
                                End If
                                If Not [String].IsNullOrEmpty(masterAccount.BranchName) OrElse applyOrigAcctBranchName Then
                                    acct.BranchName = masterAccount.BranchName
                                End If
                                If Not [String].IsNullOrEmpty(masterAccount.CompanyPhone) OrElse applyOrigAcctCompanyPhone Then
                                    acct.CompanyPhone = masterAccount.CompanyPhone
                                End If

                                If Not [String].IsNullOrEmpty(masterAccount.Website) OrElse applyOrigAcctWebsite Then
                                    acct.Website = masterAccount.Website
                                End If

                                If Not [String].IsNullOrEmpty(masterAccount.Description) OrElse applyOrigAcctDescription Then
                                    acct.Description = masterAccount.Description
                                End If

                                If Not [String].IsNullOrEmpty(masterAccount.Address1) OrElse applyOrigAcctAddress1 Then
                                    acct.Address1 = masterAccount.Address1
                                End If

                                If Not [String].IsNullOrEmpty(masterAccount.Address2) OrElse applyOrigAcctAddress2 Then
                                    acct.Address2 = masterAccount.Address2
                                End If

                                If Not [String].IsNullOrEmpty(masterAccount.City) OrElse applyOrigAcctCity Then
                                    acct.City = masterAccount.City
                                End If

                                If Not [String].IsNullOrEmpty(masterAccount.State) OrElse applyOrigAcctState Then
                                    acct.State = masterAccount.State
                                End If

                                If Not [String].IsNullOrEmpty(masterAccount.ZipCode) OrElse applyOrigAcctZipCode Then
                                    acct.ZipCode = masterAccount.ZipCode
                                End If

                                If Not masterAccount.CountryInfo.IsEmpty OrElse applyOrigAcctCountry Then
                                    acct.CountryInfo = masterAccount.CountryInfo
                                End If

                                If masterAccount.LeadSourceID <> Guid.Empty OrElse applyOrigAcctLeadSourceID Then
                                    acct.LeadSourceID = masterAccount.LeadSourceID
                                End If

                                If masterAccount.PriceLevelID <> Guid.Empty OrElse applyOrigAcctPriceLevelId Then
                                    acct.PriceLevelID = masterAccount.PriceLevelID
                                End If

                                ' ReplaceValueForGroupEditMerge receives both the dialog value and
                                ' the pre-dialog common value from itemAccount, so it can tell an
                                ' edited value from one that was never shared.
                                If masterAccount.DetailDatas.Count > 0 Then
                                    For Each acDtl As AccountDetailData In masterAccount.DetailDatas
                                        Dim detailData As AccountDetailData = acct.DetailDatas(acDtl.FieldName)
                                        If detailData IsNot Nothing Then
                                            Dim origData As AccountDetailData = itemAccount.DetailDatas(acDtl.FieldName)
                                            detailData.ReplaceValueForGroupEditMerge(acDtl, origData)
                                        End If
                                    Next
                                End If

                                ' A product is removed from an account only if it was common
                                ' before the dialog and the user took it off the master. Products
                                ' that only this account had are kept, and every master product is
                                ' then assigned. If A has {P1,P2} and B has {P1,P3}, and the user
                                ' drops P1 and adds P4, A ends with {P2,P4} and B with {P3,P4}.
                                Dim deletedList As New List(Of Guid)
                                For Each prod As AccountAccountProduct In acct.AccountProducts
                                    If Not masterAccount.AccountProducts.Contains(prod.AccountProductId) Then
                                        If itemAccount.AccountProducts.Contains(prod.AccountProductId) Then
                                            deletedList.Add(prod.AccountProductId)
                                        End If
                                    End If
                                Next

                                For Each depi As Guid In deletedList
                                    acct.AccountProducts.Remove(depi)
                                Next


                                For Each prod As AccountAccountProduct In masterAccount.AccountProducts
                                    If Not acct.AccountProducts.Contains(prod.AccountProductId) Then
                                        acct.AccountProducts.Assign(prod.AccountProductId)
                                    End If
                                Next

                                ' Account types follow the same remove-then-assign rule as
                                ' products, again using itemAccount to find removals made by the
                                ' user.
                                deletedList = New List(Of Guid)
                                For Each atype As AccountAccountType In acct.AccountTypes
                                    If Not masterAccount.AccountTypes.Contains(atype.AccountTypeId) Then
                                        If itemAccount.AccountTypes.Contains(atype.AccountTypeId) Then
                                            deletedList.Add(atype.AccountTypeId)
                                        End If
                                    End If
                                Next
                                For Each atyp As Guid In deletedList
                                    acct.AccountTypes.Remove(atyp)
                                Next

                                For Each atype As AccountAccountType In masterAccount.AccountTypes
                                    If Not acct.AccountTypes.Contains(atype.AccountTypeId) Then
                                        acct.AccountTypes.Assign(atype.AccountTypeId)
                                    End If
                                Next

                                ' Each account is finalised with SolidifyUpdate(True) and then
                                ' saved inside the open batch.
                                acct.SolidifyUpdate(True)
                                acct.SaveObject()
                            Next

                        End Using
                    End Using
                    Catch
                        ' Closes the wait indicator and rethrows the same exception. Accounts
                        ' saved earlier in the loop are not undone here.
                        Call ActionHelper.CloseWait()
                        Throw
                    End Try
                Else
                    Return False
                End If
            End Using
        End If
        ' Runs only on the success path, refreshing the view and the main form's bindings before
        ' the final CloseWait.
        Control.Refresh()
        WellaBexApp.MainForm.UpdateCurrentBindings()
        Call ActionHelper.CloseWait()
        Return True
    End Function

    ''' <summary>
    ''' Returns "" for Nothing and any other string as it is.
    ''' </summary>
    Private Shared Function Nz(ByVal s As String) As String
        If s Is Nothing Then Return ""
        Return s
    End Function

End Class
