' Lets the user edit two or more selected grid contacts together in one dialog and then saves the
' edited values back to each contact. GroupEditOld checks that the user owns every selected
' contact, then builds a template contact seeded from the first selection. Any field where another
' contact differs is blanked, and contact types, products and multi-select detail values are
' narrowed to their intersection. A snapshot of these common values (dataBeforeUserChange) is kept
' next to the template so that, after the dialog closes with OK, the code can tell what the user
' added or removed. Only that difference is applied to each contact before it is saved.
Imports WellaBex.BusinessLayer

Partial Public Class ContactsDevXGridView
    Inherits GridDevXViewBase
    Implements ISearchResultBanners

    ''' <summary>
    ''' Returns False when nothing is selected, when ownership or selection-count checks fail, or
    ''' when the dialog is cancelled; returns True after every selected contact has been saved.
    ''' </summary>
    Protected Function GroupEditOld() As Boolean

        Dim currentObjects() As Object = GetSelectedObjects(False)
        ' A Nothing result means no selection, so there is nothing to edit.
        If currentObjects Is Nothing Then Return False

        For Each current In currentObjects
            ' Ownership is checked before the count check, so a single non-owned contact in the
            ' selection stops the whole edit with that contact's name, even if fewer than two rows
            ' are selected.
            If Not BusinessLayer.Settings.IsOwner(DirectCast(current, Contact)) Then
                WellaBexApp.Show(String.Format("You do not have permissions to edit contact '{0}'", DirectCast(current, Contact).FullName))
                Return False
            End If
        Next

        If currentObjects.Length < 2 Then
            WellaBexApp.Show("Two or more rows must be selected for group edit.", WellaBexApp.MessageCaption)
            Return False
        End If

        ' data is the template bound to the dialog and later receives the user's edits;
        ' dataBeforeUserChange keeps the common values as they were before the dialog, for the
        ' removal logic in the apply loop.
        Dim data As Contact = Contact.NewContact()
        Dim dataBeforeUserChange As Contact = Contact.NewContact()
        ' The first selected contact seeds every common value; the loop from index 1 then only
        ' blanks or narrows these values.
        Dim currentContact As Contact = currentObjects(0)
        EnsureLoadInSync(currentContact)

        GlobalCache.Instance.Initialize()

        ' Nullable flags act as tri-state values: a value means all compared contacts agree, and
        ' Nothing means they differ, which the dialog shows as an indeterminate checkbox.
        Dim oldOutlookSync As Boolean?
        Dim oldIsPrimaryContact As Boolean?
        Dim oldOptOutFromMassMail As Boolean?

        With data
            .AccountId = currentContact.AccountId
            .FirstName = currentContact.FirstName
            .LastName = currentContact.LastName
            .Salutation = currentContact.Salutation
            .Title = currentContact.Title
            .Email = currentContact.Email
            .Phone = currentContact.Phone
            .PhoneExt = currentContact.PhoneExt
            .Fax = currentContact.Fax
            .Mobile = currentContact.Mobile

            .Address1 = currentContact.Address1
            .Address2 = currentContact.Address2
            .City = currentContact.City
            .State = currentContact.State
            .ZipCode = currentContact.ZipCode
            .CountryInfo = currentContact.CountryInfo

            ' Types and products go into both the template and the snapshot so the two start with
            ' identical sets.
            For Each ct As ContactContactType In currentContact.ContactTypes1
                .ContactTypes1.Assign(ct.ContactTypeId)
                dataBeforeUserChange.ContactTypes1.Assign(ct.ContactTypeId)
            Next

            For Each cp As ContactContactProduct In currentContact.ContactTypes2
                .ContactTypes2.Assign(cp.ContactProductId)
                dataBeforeUserChange.ContactTypes2.Assign(cp.ContactProductId)
            Next

            ' The sync flag for the first contact comes from its tracking object, while later
            ' contacts are compared through SyncToOutlookLocal.
            oldOutlookSync = currentContact.LoadTrackingObject().OutlookSync
            oldIsPrimaryContact = currentContact.IsPrimaryContact
            oldOptOutFromMassMail = currentContact.OptOutFromMassMail

            .OwnerID = currentContact.OwnerID
            .LeadSourceID = currentContact.LeadSourceID

            ' Copy details from current contact
            If currentContact.GetDetailDatas().Count > 0 Then

                Dim DetailDataPosition As Integer
                ' Detail values are matched by FieldName rather than by index, and fields the new
                ' template does not have are skipped (position stays -1).
                For i As Integer = 0 To currentContact.DetailDatas.Count - 1

                    DetailDataPosition = -1
                    For j As Integer = 0 To .DetailDatas.Count - 1
                        If .DetailDatas(j).FieldName = currentContact.DetailDatas(i).FieldName Then
                            DetailDataPosition = j
                            Exit For
                        End If
                    Next

                    If DetailDataPosition >= 0 Then
                        .DetailDatas(DetailDataPosition).Data = currentContact.DetailDatas(i).Data
                        ' The snapshot is written at the same position found in the template, so
                        ' both new contacts are assumed to list their detail fields in the same
                        ' order.
                        dataBeforeUserChange.DetailDatas(DetailDataPosition).Data = currentContact.DetailDatas(i).Data
                    End If

                Next
            End If

            ActionHelper.ShowWait("Please wait...", ParentForm)
            ' The dictionary collects the remaining contacts for the type, product and detail
            ' narrowing pass below; the first contact is not added because it already seeded those
            ' values.
            Dim currentObjectsDictionary As New Dictionary(Of Guid, Contact)
            Dim members As New List(Of Contact)
            For i As Integer = 1 To currentObjects.Count - 1
                Dim member As Contact = currentObjects(i)
                ' Contacts with an empty ID do not affect the common values, but they are still in
                ' currentObjects and are still updated and saved in the apply loop.
                If member.ID <> Guid.Empty Then
                    ' A contact already collected is skipped, so it is neither compared nor loaded
                    ' again.
                    If currentObjectsDictionary.ContainsKey(member.ID) Then
                        Continue For
                    Else
                        currentObjectsDictionary.Add(member.ContactId, member)
                    End If

                    ' Each comparison only blanks a field and never restores it, so once any
                    ' contact differs the field stays empty. For example, with cities "Paris",
                    ' "Paris", "Lyon", City ends up empty.
                    If member.AccountId <> data.AccountId Then
                        data.AccountId = Guid.Empty
                    End If

                    If member.FirstName <> .FirstName Then
                        .FirstName = String.Empty
                    End If

                    If member.LastName <> .LastName Then
                        .LastName = String.Empty
                    End If

                    If member.Salutation <> .Salutation Then
                        .Salutation = String.Empty
                    End If

                    If member.Title <> .Title Then
                        .Title = String.Empty
                    End If

                    If member.Email <> .Email Then
                        .Email = String.Empty
                    End If

                    If member.Phone <> .Phone Then
                        .Phone = String.Empty
                    End If

                    If member.PhoneExt <> .PhoneExt Then
                        .PhoneExt = String.Empty
                    End If

                    If member.Mobile <> .Mobile Then
                        .Mobile = String.Empty
                    End If

                    If member.Fax <> .Fax Then
                        .Fax = String.Empty
                    End If

                    If member.Address1 <> .Address1 Then
                        .Address1 = String.Empty
                    End If

                    If member.Address2 <> .Address2 Then
                        .Address2 = String.Empty
                    End If

                    If member.City <> .City Then
                        .City = String.Empty
                    End If

                    If member.State <> .State Then
                        .State = String.Empty
                    End If

                    If member.ZipCode <> .ZipCode Then
                        .ZipCode = String.Empty
                    End If

                    ' A differing Country also clears CountryName, so the pair is reset together.
                    If member.Country <> .Country Then
                        .Country = String.Empty
                        .CountryName = String.Empty
                    End If

                    If member.CountryName <> .CountryName Then
                        .CountryName = String.Empty
                    End If

                    If member.OwnerID <> .OwnerID Then
                        ' Owner uses a sentinel user ID instead of an empty value; the apply loop
                        ' treats that sentinel as "leave each contact's owner alone".
                        .OwnerID = UserInfo.NO_USER_CHANGE.UserId
                    End If

                    If oldOutlookSync.HasValue AndAlso member.SyncToOutlookLocal <> oldOutlookSync.Value Then
                        oldOutlookSync = Nothing
                    End If

                    If oldIsPrimaryContact.HasValue AndAlso oldIsPrimaryContact.Value <> member.IsPrimaryContact Then
                        oldIsPrimaryContact = Nothing
                    End If

                    If oldOptOutFromMassMail.HasValue AndAlso oldOptOutFromMassMail.Value <> member.OptOutFromMassMail Then
                        oldOptOutFromMassMail = Nothing
                    End If

                    If member.LeadSourceID <> .LeadSourceID Then
                        .LeadSourceID = Guid.Empty
                    End If

                    members.Add(member)
                    ' Contacts are handed to EnsureLoadInSync in batches once the list grows past
                    ' THRESHOLD_QUICK, and the list is then emptied to start the next batch.
                    If members.Count > THRESHOLD_QUICK Then
                        EnsureLoadInSync(members)
                        members.Clear()
                    End If
                End If
            Next

            ' Loads whatever is left after the last full batch; this can be an empty list.
            EnsureLoadInSync(members)

            For Each member As Contact In currentObjectsDictionary.Values

                ' Removals are collected first and applied after the loop, because removing
                ' entries during the For Each would change the collection being enumerated.
                Dim contactsToRemove As New List(Of Guid) ' Contacts to be removed

                ' Check all contact types in Group Edit Contact. If they don't exist in Current Contact then they have to be removed from list.
                For Each ContactType As ContactContactType In .ContactTypes1
                    If Not member.ContactTypes1.Contains(ContactType.ContactTypeId) Then
                        contactsToRemove.Add(ContactType.ContactTypeId)
                    End If
                Next

                For Each Product As Guid In contactsToRemove
                    .ContactTypes1.Remove(Product)
                    dataBeforeUserChange.ContactTypes1.Remove(Product)
                Next

                contactsToRemove = New List(Of Guid)

                ' Check all products in Group Edit Contact. If they don't exist in Current Contact then they have to be removed from list.
                For Each Product As ContactContactProduct In .ContactTypes2
                    If Not member.ContactTypes2.Contains(Product.ContactProductId) Then
                        contactsToRemove.Add(Product.ContactProductId)
                    End If
                Next

                For Each Product As Guid In contactsToRemove
                    .ContactTypes2.Remove(Product)
                    dataBeforeUserChange.ContactTypes2.Remove(Product)
                Next

                ' Check object detail data.
                If member.DetailDatas.Count > 0 Then
                    Dim detailDataPosition As Integer
                    For j As Integer = 0 To member.DetailDatas.Count - 1
                        ' Detail entries that are still loading are ignored on both sides, so they
                        ' neither match nor blank a common value.
                        If Not DirectCast(member.DetailDatas(j), IDetailData).IsLoading Then
                            detailDataPosition = -1

                            For k As Integer = 0 To .DetailDatas.Count - 1
                                If Not DirectCast(.DetailDatas(k), IDetailData).IsLoading AndAlso .DetailDatas(k).FieldName = member.DetailDatas(j).FieldName Then
                                    detailDataPosition = k
                                    Exit For
                                End If
                            Next

                            If detailDataPosition >= 0 Then
                                Dim firstValue As String = .DetailDatas(detailDataPosition).Data
                                Dim secondValue As String = member.DetailDatas(j).Data
                                Dim delimiter As String
                                ' Multi-select field types are compared item by item using their
                                ' own delimiter; every other field type is compared as one whole
                                ' string.
                                Select Case member.DetailDatas(j).FieldType
                                    Case "DropDownMultiSelect"
                                        delimiter = Environment.NewLine
                                    Case "HierarchicalMultiSelect"
                                        delimiter = ","
                                    Case Else
                                        delimiter = Nothing
                                End Select

                                If delimiter IsNot Nothing Then
                                    ' Compare 
                                    Dim currentGridValue() As String = firstValue.Split(New String() {delimiter}, StringSplitOptions.RemoveEmptyEntries)
                                    Dim memberValue() As String = secondValue.Split(New String() {delimiter}, StringSplitOptions.RemoveEmptyEntries)

                                    ' Intersect keeps the order of the template's items. For
                                    ' example, "A,B,C" against "C,B,D" gives "B,C".
                                    Dim commonValue As String = String.Join(delimiter, currentGridValue.Intersect(memberValue).ToArray())

                                    .DetailDatas(detailDataPosition).Data = commonValue
                                    dataBeforeUserChange.DetailDatas(detailDataPosition).Data = commonValue

                                Else

                                    ' Single-value fields become empty as soon as one contact
                                    ' differs, the same rule used for the plain properties.
                                    If secondValue <> firstValue Then
                                        .DetailDatas(detailDataPosition).Data = ""
                                        dataBeforeUserChange.DetailDatas(detailDataPosition).Data = ""
                                    End If

                                End If
                            End If
                        End If
                    Next
                End If
            Next

        End With
        ActionHelper.CloseWait()

        Dim selectedObjects As New List(Of Object)
        ' Using disposes the dialog when the block exits, including the early return on cancel.
        Using resultsForm As New ContactsDataForm(DataFormMode.AddNew)
            resultsForm.Text = My.Resources.Contacts_Group_Edit

            ' The dialog opens in AddNew mode but is switched into group-edit mode and bound to
            ' the template, so the user's edits land in data.
            resultsForm.uipBottom.Closed = True
            resultsForm.IsGroupEdit = True
            resultsForm.Height = 450
            resultsForm.DataSource = data
            resultsForm.ContactMainDataControl1.txtContact.Enabled = False

            ' These flags are taken before the dialog runs, so they record which fields were
            ' common to all contacts. If a common field is cleared in the dialog, the clear is
            ' still written to every contact. A field that was not common and is left empty leaves
            ' each contact's own value unchanged.
            Dim toRetainAccount As Boolean = data.AccountId <> Guid.Empty
            Dim toRetainFirstName As Boolean = Not String.IsNullOrEmpty(data.FirstName)
            Dim toRetainLastName As Boolean = Not String.IsNullOrEmpty(data.LastName)
            Dim toRetainSalutation As Boolean = Not String.IsNullOrEmpty(data.Salutation)
            Dim toRetainTitle As Boolean = Not String.IsNullOrEmpty(data.Title)
            Dim toRetainEmail As Boolean = Not String.IsNullOrEmpty(data.Email)
            Dim toRetainPhone As Boolean = Not String.IsNullOrEmpty(data.Phone)
            Dim toRetainPhoneExt As Boolean = Not String.IsNullOrEmpty(data.PhoneExt)
            Dim toRetainFax As Boolean = Not String.IsNullOrEmpty(data.Fax)
            Dim toRetainMobile As Boolean = Not String.IsNullOrEmpty(data.Mobile)
            Dim toRetainAddress1 As Boolean = Not String.IsNullOrEmpty(data.Address1)
            Dim toRetainAddress2 As Boolean = Not String.IsNullOrEmpty(data.Address2)
            Dim toRetainCity As Boolean = Not String.IsNullOrEmpty(data.City)
            Dim toRetainState As Boolean = Not String.IsNullOrEmpty(data.State)
            Dim toRetainZipCode As Boolean = Not String.IsNullOrEmpty(data.ZipCode)
            Dim toRetainCountryInfo As Boolean = Not data.CountryInfo.IsEmpty
            Dim toRetainLeadSourceID As Boolean = data.LeadSourceID <> Guid.Empty

            ' Passes the tri-state values to the checkboxes; Nothing shows the mixed state.
            ContentViewControl.SetChecked(resultsForm.ContactMainDataControl1.cbOLSync, oldOutlookSync)
            ContentViewControl.SetChecked(resultsForm.ContactMainDataControl1.cbIsPrimaryContact, oldIsPrimaryContact)
            ContentViewControl.SetChecked(resultsForm.ContactMainDataControl1.cbOptOutFromMassMail, oldOptOutFromMassMail)

            ' Cancelling returns before any contact is modified.
            If resultsForm.ShowDialog(ParentForm) = DialogResult.OK Then
                ActionHelper.ShowWait("Please wait...", ParentForm)

                ' The checkbox states are read back into the same nullable variables, so only a
                ' box left in a definite state is applied below.
                oldOutlookSync = ContentViewControl.GetChecked(resultsForm.ContactMainDataControl1.cbOLSync)
                oldIsPrimaryContact = ContentViewControl.GetChecked(resultsForm.ContactMainDataControl1.cbIsPrimaryContact)
                oldOptOutFromMassMail = ContentViewControl.GetChecked(resultsForm.ContactMainDataControl1.cbOptOutFromMassMail)

                ' The apply loop visits every selected contact, including the first and any with
                ' an empty ID, and saves each one at the end of its pass.
                For Each current In currentObjects

                    Dim currentObj As Contact = current

                    If oldOutlookSync.HasValue Then
                        currentObj.SyncToOutlookLocal = oldOutlookSync.Value
                    End If

                    If oldIsPrimaryContact IsNot Nothing Then
                        currentObj.IsPrimaryContact = oldIsPrimaryContact
                    End If

                    If oldOptOutFromMassMail IsNot Nothing Then
                        currentObj.OptOutFromMassMail = oldOptOutFromMassMail
                    End If


                    ' The sentinel owner means the owner differed across contacts and was not
                    ' changed in the dialog, so each contact keeps its owner.
                    If data.OwnerID <> UserInfo.NO_USER_CHANGE.UserId Then currentObj.OwnerID = data.OwnerID

                    ' A field is written when the dialog leaves it non-empty, or when it was
                    ' common before the dialog, which also lets a cleared common value clear every
                    ' contact.
                    If data.AccountId <> Guid.Empty OrElse toRetainAccount Then currentObj.AccountId = data.AccountId
                    If Not String.IsNullOrEmpty(data.FirstName) OrElse toRetainFirstName Then currentObj.FirstName = data.FirstName
                    If Not String.IsNullOrEmpty(data.LastName) OrElse toRetainLastName Then currentObj.LastName = data.LastName
                    If Not String.IsNullOrEmpty(data.Salutation) OrElse toRetainSalutation Then currentObj.Salutation = data.Salutation
                    If Not String.IsNullOrEmpty(data.Title) OrElse toRetainTitle Then currentObj.Title = data.Title
                    If Not String.IsNullOrEmpty(data.Email) OrElse toRetainEmail Then currentObj.Email = data.Email
                    If Not String.IsNullOrEmpty(data.Phone) OrElse toRetainPhone Then currentObj.Phone = data.Phone
                    If Not String.IsNullOrEmpty(data.PhoneExt) OrElse toRetainPhoneExt Then currentObj.PhoneExt = data.PhoneExt
                    If Not String.IsNullOrEmpty(data.Fax) OrElse toRetainFax Then currentObj.Fax = data.Fax
                    If Not String.IsNullOrEmpty(data.Mobile) OrElse toRetainMobile Then currentObj.Mobile = data.Mobile

                    If Not String.IsNullOrEmpty(data.Address1) OrElse toRetainAddress1 Then currentObj.Address1 = data.Address1
                    If Not String.IsNullOrEmpty(data.Address2) OrElse toRetainAddress2 Then currentObj.Address2 = data.Address2
                    If Not String.IsNullOrEmpty(data.City) OrElse toRetainCity Then currentObj.City = data.City
                    If Not String.IsNullOrEmpty(data.State) OrElse toRetainState Then currentObj.State = data.State
                    If Not String.IsNullOrEmpty(data.ZipCode) OrElse toRetainZipCode Then currentObj.ZipCode = data.ZipCode
                    If Not data.CountryInfo.IsEmpty OrElse toRetainCountryInfo Then currentObj.CountryInfo = data.CountryInfo
                    If data.LeadSourceID <> Guid.Empty OrElse toRetainLeadSourceID Then currentObj.LeadSourceID = data.LeadSourceID

                    If data.DetailDatas.Count > 0 Then

                        For Each detailData As ContactDetailData In data.DetailDatas

                            Dim fieldName As String = detailData.FieldName
                            Dim beforeDetailData As ContactDetailData = dataBeforeUserChange.DetailDatas(fieldName)

                            ' A detail field is processed only when the edited value or the
                            ' pre-dialog common value has content; a field that was empty before
                            ' the dialog and is still empty is left untouched on each contact.
                            If Not String.IsNullOrEmpty(detailData.LegacyData) Or (beforeDetailData IsNot Nothing AndAlso Not String.IsNullOrEmpty(beforeDetailData.LegacyData)) Then

                                ' Detail entries are looked up by field name, and contacts without
                                ' that field are skipped.
                                Dim toChangeDetailData As BusinessLayer.ContactDetailData = currentObj.DetailDatas(fieldName)

                                If toChangeDetailData IsNot Nothing Then

                                    Dim delimiter As String
                                    Select Case detailData.FieldType
                                        Case "DropDownMultiSelect"
                                            delimiter = Environment.NewLine
                                        Case "HierarchicalMultiSelect"
                                            delimiter = ","
                                        Case Else
                                            delimiter = Nothing
                                    End Select

                                    If delimiter IsNot Nothing Then
                                        ' Compare 
                                        Dim GroupEditValue() As String = toChangeDetailData.LegacyData.Split(New String() {delimiter}, StringSplitOptions.RemoveEmptyEntries)
                                        Dim CurrentValue() As String = detailData.LegacyData.Split(New String() {delimiter}, StringSplitOptions.RemoveEmptyEntries)

                                        Dim currentDatasetValue() As String
                                        ' With no snapshot entry, nothing counts as removed by the
                                        ' user, so the merge only adds values.
                                        If beforeDetailData Is Nothing Then
                                            currentDatasetValue = New String() {}
                                        Else
                                            currentDatasetValue = beforeDetailData.LegacyData.Split(New String() {delimiter}, StringSplitOptions.RemoveEmptyEntries)
                                        End If

                                        ' The result is the contact's own items plus the edited
                                        ' common items, minus the items the user removed from the
                                        ' common set. Example: contact {A,B,C}, common before
                                        ' {A,B}, edited {B,D}: the union is {A,B,C,D}, removed is
                                        ' {A}, so the result is {B,C,D}.
                                        Dim resultString() As String = GroupEditValue.Union(CurrentValue).Except(currentDatasetValue.Except(CurrentValue)).ToArray()

                                        ' Sorting gives the joined string a stable order
                                        ' regardless of how the sets were combined.
                                        Array.Sort(resultString)
                                        toChangeDetailData.Data = String.Join(delimiter, resultString)

                                    Else

                                        ' Non-multi-select detail fields are overwritten with the
                                        ' edited value.
                                        toChangeDetailData.Data = detailData.Data

                                    End If
                                End If
                            End If
                        Next
                    End If

                    ' A product is removed only if it was common before the dialog and the user
                    ' dropped it. Products held by just some contacts were never in the template,
                    ' so they survive.
                    Dim contactsToBeRemove As New List(Of Guid)
                    For Each ContactType As ContactContactProduct In currentObj.ContactTypes2

                        If Not data.ContactTypes2.Contains(ContactType.ContactProductId) AndAlso
                             dataBeforeUserChange.ContactTypes2.Contains(ContactType.ContactProductId) Then
                            contactsToBeRemove.Add(ContactType.ContactProductId)
                        End If
                    Next
                    For Each contactType As Guid In contactsToBeRemove
                        currentObj.ContactTypes2.Remove(contactType)
                    Next

                    ' Every product left in the template is added to each contact that lacks it;
                    ' this covers products the user added in the dialog.
                    For Each ContactType As ContactContactProduct In data.ContactTypes2
                        If Not currentObj.ContactTypes2.Contains(ContactType.ContactProductId) Then
                            currentObj.ContactTypes2.Assign(ContactType.ContactProductId)
                        End If
                    Next


                    contactsToBeRemove = New List(Of Guid)
                    ' Contact types follow the same remove-then-add rule as products.
                    For Each contactType As ContactContactType In currentObj.ContactTypes1

                        If Not data.ContactTypes1.Contains(contactType.ContactTypeId) AndAlso
                             dataBeforeUserChange.ContactTypes1.Contains(contactType.ContactTypeId) Then
                            contactsToBeRemove.Add(contactType.ContactTypeId)
                        End If

                    Next

                    For Each contactType As Guid In contactsToBeRemove
                        currentObj.ContactTypes1.Remove(contactType)
                    Next

                    For Each contactType As ContactContactType In data.ContactTypes1
                        If Not currentObj.ContactTypes1.Contains(contactType.ContactTypeId) Then
                            currentObj.ContactTypes1.Assign(contactType.ContactTypeId)
                        End If
                    Next

                    currentObj.SaveObject()

                Next

            Else

                Return False

            End If
        End Using

        ' Closes the wait indicator opened after the dialog returned OK.
        ActionHelper.CloseWait()

        Dim oldIndex As Integer = GridView.FocusedRowHandle

        Return True

    End Function

    ''' <summary>
    ''' Delegates directly to the base implementation without extra work.
    ''' </summary>
    Protected Overrides Sub RefetchGridAfterEdit()

        MyBase.RefetchGridAfterEdit()

    End Sub

End Class
