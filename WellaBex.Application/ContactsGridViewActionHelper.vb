Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData.DataManagement

''' <summary>
''' Backs the contact lists' group edit, duplicate and show-on-map commands. It works on the
''' contacts currently selected in Control.
''' </summary>
Public Class ContactsGridViewActionHelper
    Public Control As ContentViewControl

    Protected ReadOnly Property ParentForm As Form
        Get
            Return Control.ParentForm
        End Get
    End Property

    Private Function SelectedContacts() As IEnumerable(Of Contact)
        Return Control.SelectedItems.OfType(Of Contact)()
    End Function

#Region "Duplicate"

    ''' <summary>
    ''' Each selected contact is copied into a new contact shown in the contact form; the ids of the
    ''' copies saved are returned.
    ''' </summary>
    Public Function DuplicateWithUi() As Guid()
        Return Control.DuplicateWithUi(Of Contact)(AddressOf DuplicateContact, AddressOf CreateDuplicateForm)
    End Function

    Private Shared Function DuplicateContact(ByVal source As Contact) As Contact
        Dim dup As Contact = Contact.NewContact()
        dup.DuplicateFrom(source, True)
        Return dup
    End Function

    Private Shared Function CreateDuplicateForm(ByVal source As Contact) As Form
        Dim frm As New ContactsDataForm(DataFormMode.AddNew)
        frm.Text = "Duplicate Contact"
        frm.DataSource = source
        Return frm
    End Function

#End Region

#Region "Show on map"

    ''' <summary>
    ''' Opens the selected contacts' default addresses on a web map: one address as a search, several
    ''' as a route through them in selection order. Contacts without an address are left out.
    ''' </summary>
    Public Sub ShowOnWeb()
        Dim addresses As New List(Of String)
        For Each c As Contact In SelectedContacts()
            Dim address As String = String.Join(", ", New String() {c.Line1, c.Line2, c.City, c.State, c.ZipCode, c.CountryName}.
                                                Where(Function(x) Not String.IsNullOrWhiteSpace(x)))
            If address.Length > 0 Then addresses.Add(address)
        Next
        If addresses.Count = 0 Then
            WellaBexApp.Show("None of the selected contacts has an address.", WellaBexApp.MessageCaption)
            Return
        End If
        Dim url As String
        If addresses.Count = 1 Then
            url = "https://www.google.com/maps/search/?api=1&query=" & Uri.EscapeDataString(addresses(0))
        Else
            url = "https://www.google.com/maps/dir/" & String.Join("/", addresses.Select(Function(a) Uri.EscapeDataString(a)))
        End If
        System.Diagnostics.Process.Start(url)
    End Sub

#End Region

#Region "Group edit"

    Private Shared Function GetSeparator(ByVal fieldType As String) As String
        ' Only these two field types hold several values: a newline list and a comma list.
        Select Case fieldType
            Case "DropDownMultiSelect"
                Return Environment.NewLine
            Case "HierarchicalMultiSelect"
                Return ","
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds one template contact holding the values shared by every selected contact, shows it
    ''' in the contact form in group-edit mode, and writes what the user set back to each contact.
    ''' A field that was shared is written even when cleared; a field that differed is written only
    ''' when filled in. Categories and multi-value custom fields are merged: values the user took
    ''' off the shared set are removed, the others are added. Needs two or more contacts the user
    ''' may edit. Returns True when the contacts were saved.
    ''' </summary>
    Public Function GroupEdit() As Boolean
        Dim contacts As New List(Of Contact)
        For Each c As Contact In SelectedContacts()
            Dim fresh As Contact = GlobalCache.Instance.Refetch(c, False)
            If fresh Is Nothing Then Continue For
            If Not Settings.IsOwner(fresh, OwnershipMode.Edit) Then
                WellaBexApp.Show(String.Format("You do not have permissions to edit contact '{0}'", fresh.FullName))
                Return False
            End If
            contacts.Add(fresh)
        Next
        If contacts.Count < 2 Then
            WellaBexApp.Show("Two or more rows must be selected for group edit.", WellaBexApp.MessageCaption)
            Return False
        End If

        ' editContact is what the dialog edits; originalContact keeps the shared categories and
        ' custom values from before the dialog, to tell removals from values only some have.
        Dim editContact As Contact = Contact.NewContact()
        Dim originalContact As Contact = Contact.NewContact()
        Dim first As Contact = contacts(0)
        GlobalCache.Instance.Initialize()
        editContact.AccountId = first.AccountId
        editContact.Salutation = first.Salutation
        editContact.Title = first.Title
        editContact.Email = first.Email
        editContact.Phone = first.Phone
        editContact.PhoneExt = first.PhoneExt
        editContact.Fax = first.Fax
        editContact.Mobile = first.Mobile
        editContact.Line1 = first.Line1
        editContact.Line2 = first.Line2
        editContact.City = first.City
        editContact.State = first.State
        editContact.ZipCode = first.ZipCode
        editContact.CountryInfo = first.CountryInfo
        editContact.LeadSourceID = first.LeadSourceID
        editContact.OwnerID = first.OwnerID
        For Each t As ContactContactType In first.ContactTypes1
            editContact.ContactTypes1.Assign(t.ContactTypeId)
            originalContact.ContactTypes1.Assign(t.ContactTypeId)
        Next
        For Each t As ContactContactProduct In first.ContactTypes2
            editContact.ContactTypes2.Assign(t.ContactProductId)
            originalContact.ContactTypes2.Assign(t.ContactProductId)
        Next
        For Each d As ContactDetailData In first.DetailDatas
            Dim editData As ContactDetailData = editContact.DetailDatas(d.FieldName)
            If editData Is Nothing Then Continue For
            editData.Data = d.Data
            originalContact.DetailDatas(d.FieldName).Data = d.Data
        Next
        ' Nothing in these means the contacts disagree; left Nothing, each contact keeps its own.
        Dim outlookSync As Boolean? = first.LoadTrackingObject().OutlookSync
        Dim isPrimaryContact As Boolean? = first.IsPrimaryContact
        Dim optOutFromMassMail As Boolean? = first.OptOutFromMassMail

        ActionHelper.ShowWait("Please wait...", ParentForm)
        For Each other As Contact In contacts.Skip(1)
            If other.AccountId <> editContact.AccountId Then editContact.AccountId = Guid.Empty
            If other.Salutation <> editContact.Salutation Then editContact.Salutation = ""
            If other.Title <> editContact.Title Then editContact.Title = ""
            If other.Email <> editContact.Email Then editContact.Email = ""
            If other.Phone <> editContact.Phone Then editContact.Phone = ""
            If other.PhoneExt <> editContact.PhoneExt Then editContact.PhoneExt = ""
            If other.Mobile <> editContact.Mobile Then editContact.Mobile = ""
            If other.Fax <> editContact.Fax Then editContact.Fax = ""
            If other.Line1 <> editContact.Line1 Then editContact.Line1 = ""
            If other.Line2 <> editContact.Line2 Then editContact.Line2 = ""
            If other.City <> editContact.City Then editContact.City = ""
            If other.State <> editContact.State Then editContact.State = ""
            If other.ZipCode <> editContact.ZipCode Then editContact.ZipCode = ""
            If other.Country <> editContact.Country Then
                editContact.Country = ""
                editContact.CountryName = ""
            End If
            If other.LeadSourceID <> editContact.LeadSourceID Then editContact.LeadSourceID = Guid.Empty
            ' NO_USER_CHANGE marks mixed owners.
            If other.OwnerID <> editContact.OwnerID Then editContact.OwnerID = UserInfo.NO_USER_CHANGE.Id
            If outlookSync.HasValue AndAlso outlookSync.Value <> other.LoadTrackingObject().OutlookSync Then outlookSync = Nothing
            If isPrimaryContact.HasValue AndAlso isPrimaryContact.Value <> other.IsPrimaryContact Then isPrimaryContact = Nothing
            If optOutFromMassMail.HasValue AndAlso optOutFromMassMail.Value <> other.OptOutFromMassMail Then optOutFromMassMail = Nothing

            ' The category sets become what every contact has.
            Dim toDelete As New List(Of Guid)
            For Each t As ContactContactType In editContact.ContactTypes1
                If Not other.ContactTypes1.Contains(t.ContactTypeId) Then toDelete.Add(t.ContactTypeId)
            Next
            For Each id As Guid In toDelete
                editContact.ContactTypes1.Remove(id)
                originalContact.ContactTypes1.Remove(id)
            Next
            toDelete = New List(Of Guid)
            For Each t As ContactContactProduct In editContact.ContactTypes2
                If Not other.ContactTypes2.Contains(t.ContactProductId) Then toDelete.Add(t.ContactProductId)
            Next
            For Each id As Guid In toDelete
                editContact.ContactTypes2.Remove(id)
                originalContact.ContactTypes2.Remove(id)
            Next

            ' Multi-value custom fields keep the values every contact has; other fields are blanked
            ' where they differ.
            For Each d As ContactDetailData In other.DetailDatas
                If DirectCast(d, IDetailData).IsLoading Then Continue For
                Dim editData As ContactDetailData = editContact.DetailDatas(d.FieldName)
                If editData Is Nothing Then Continue For
                Dim existingValue As String = CStr(editData.Data)
                Dim otherValue As String = CStr(d.Data)
                Dim separator As String = GetSeparator(d.FieldType)
                If separator IsNot Nothing Then
                    Dim common As String = String.Join(separator,
                        If(existingValue, "").Split(New String() {separator}, StringSplitOptions.RemoveEmptyEntries).
                        Intersect(If(otherValue, "").Split(New String() {separator}, StringSplitOptions.RemoveEmptyEntries)).ToArray())
                    editData.Data = common
                    originalContact.DetailDatas(d.FieldName).Data = common
                ElseIf existingValue <> otherValue Then
                    editData.Data = ""
                    originalContact.DetailDatas(d.FieldName).Data = ""
                End If
            Next
        Next
        ActionHelper.CloseWait()

        Using dataForm As New ContactsDataForm(DataFormMode.AddNew)
            dataForm.Text = "Contacts Group Edit"
            dataForm.uipBottom.Closed = True
            dataForm.IsGroupEdit = True
            dataForm.Height = 450
            dataForm.DataSource = editContact
            dataForm.ContactMainDataControl1.txtContact.Enabled = False

            ' Which fields were shared before the dialog: those are written even when cleared.
            Dim hasAccount As Boolean = editContact.AccountId <> Guid.Empty
            Dim hasSalutation As Boolean = Not String.IsNullOrEmpty(editContact.Salutation)
            Dim hasTitle As Boolean = Not String.IsNullOrEmpty(editContact.Title)
            Dim hasEmail As Boolean = Not String.IsNullOrEmpty(editContact.Email)
            Dim hasPhone As Boolean = Not String.IsNullOrEmpty(editContact.Phone)
            Dim hasPhoneExt As Boolean = Not String.IsNullOrEmpty(editContact.PhoneExt)
            Dim hasFax As Boolean = Not String.IsNullOrEmpty(editContact.Fax)
            Dim hasMobile As Boolean = Not String.IsNullOrEmpty(editContact.Mobile)
            Dim hasAddress1 As Boolean = Not String.IsNullOrEmpty(editContact.Line1)
            Dim hasAddress2 As Boolean = Not String.IsNullOrEmpty(editContact.Line2)
            Dim hasCity As Boolean = Not String.IsNullOrEmpty(editContact.City)
            Dim hasState As Boolean = Not String.IsNullOrEmpty(editContact.State)
            Dim hasZip As Boolean = Not String.IsNullOrEmpty(editContact.ZipCode)
            Dim hasCountry As Boolean = Not editContact.CountryInfo.IsEmpty
            Dim hasLeadSource As Boolean = editContact.LeadSourceID <> Guid.Empty

            ContentViewControl.SetChecked(dataForm.ContactMainDataControl1.cbOLSync, outlookSync)
            ContentViewControl.SetChecked(dataForm.ContactMainDataControl1.cbIsPrimaryContact, isPrimaryContact)
            ContentViewControl.SetChecked(dataForm.ContactMainDataControl1.cbOptOutFromMassMail, optOutFromMassMail)

            If dataForm.ShowDialog(ParentForm) <> DialogResult.OK Then
                Return False
            End If
            outlookSync = ContentViewControl.GetChecked(dataForm.ContactMainDataControl1.cbOLSync)
            isPrimaryContact = ContentViewControl.GetChecked(dataForm.ContactMainDataControl1.cbIsPrimaryContact)
            optOutFromMassMail = ContentViewControl.GetChecked(dataForm.ContactMainDataControl1.cbOptOutFromMassMail)

            ActionHelper.ShowWait("Please wait...", ParentForm)
            Try
                Using WellaBexApp.SuspendDataBinding()
                    For Each target As Contact In contacts
                        If outlookSync.HasValue Then
                            Dim tracking = target.LoadTrackingObject()
                            If tracking.OutlookSync <> outlookSync.Value Then
                                tracking.OutlookSync = outlookSync.Value
                                tracking.Save()
                            End If
                        End If
                        If isPrimaryContact.HasValue Then target.IsPrimaryContact = isPrimaryContact.Value
                        If optOutFromMassMail.HasValue Then target.OptOutFromMassMail = optOutFromMassMail.Value
                        If editContact.OwnerID <> UserInfo.NO_USER_CHANGE.Id Then target.OwnerID = editContact.OwnerID
                        If editContact.AccountId <> Guid.Empty OrElse hasAccount Then target.AccountId = editContact.AccountId
                        If Not String.IsNullOrEmpty(editContact.Salutation) OrElse hasSalutation Then target.Salutation = editContact.Salutation
                        If Not String.IsNullOrEmpty(editContact.Title) OrElse hasTitle Then target.Title = editContact.Title
                        If Not String.IsNullOrEmpty(editContact.Email) OrElse hasEmail Then target.Email = editContact.Email
                        If Not String.IsNullOrEmpty(editContact.Phone) OrElse hasPhone Then target.Phone = editContact.Phone
                        If Not String.IsNullOrEmpty(editContact.PhoneExt) OrElse hasPhoneExt Then target.PhoneExt = editContact.PhoneExt
                        If Not String.IsNullOrEmpty(editContact.Fax) OrElse hasFax Then target.Fax = editContact.Fax
                        If Not String.IsNullOrEmpty(editContact.Mobile) OrElse hasMobile Then target.Mobile = editContact.Mobile
                        If Not String.IsNullOrEmpty(editContact.Line1) OrElse hasAddress1 Then target.Line1 = editContact.Line1
                        If Not String.IsNullOrEmpty(editContact.Line2) OrElse hasAddress2 Then target.Line2 = editContact.Line2
                        If Not String.IsNullOrEmpty(editContact.City) OrElse hasCity Then target.City = editContact.City
                        If Not String.IsNullOrEmpty(editContact.State) OrElse hasState Then target.State = editContact.State
                        If Not String.IsNullOrEmpty(editContact.ZipCode) OrElse hasZip Then target.ZipCode = editContact.ZipCode
                        If Not editContact.CountryInfo.IsEmpty OrElse hasCountry Then target.CountryInfo = editContact.CountryInfo
                        If editContact.LeadSourceID <> Guid.Empty OrElse hasLeadSource Then target.LeadSourceID = editContact.LeadSourceID

                        For Each editData As ContactDetailData In editContact.DetailDatas
                            Dim originalData As ContactDetailData = originalContact.DetailDatas(editData.FieldName)
                            Dim wasShared As Boolean = originalData IsNot Nothing AndAlso Not String.IsNullOrEmpty(originalData.LegacyData)
                            If String.IsNullOrEmpty(editData.LegacyData) AndAlso Not wasShared Then Continue For
                            Dim targetData As ContactDetailData = target.DetailDatas(editData.FieldName)
                            If targetData Is Nothing Then Continue For
                            Dim separator As String = GetSeparator(editData.FieldType)
                            If separator IsNot Nothing Then
                                Dim edited() As String = If(editData.LegacyData, "").Split(New String() {separator}, StringSplitOptions.RemoveEmptyEntries)
                                Dim own() As String = If(targetData.LegacyData, "").Split(New String() {separator}, StringSplitOptions.RemoveEmptyEntries)
                                Dim removed() As String = If(wasShared, originalData.LegacyData.Split(New String() {separator}, StringSplitOptions.RemoveEmptyEntries), New String() {}).Except(edited).ToArray()
                                Dim merged() As String = own.Union(edited).Except(removed).ToArray()
                                Array.Sort(merged)
                                targetData.Data = String.Join(separator, merged)
                            Else
                                targetData.Data = editData.Data
                            End If
                        Next

                        MergeTypes(target, editContact, originalContact)
                        target.SaveObject()
                    Next
                End Using
            Finally
                ActionHelper.CloseWait()
            End Try
        End Using
        WellaBexApp.MainForm.UpdateCurrentBindings()
        Return True
    End Function

    ''' <summary>
    ''' A category is taken off a contact only when every contact had it and the user removed it;
    ''' the edited categories are added where missing.
    ''' </summary>
    Private Shared Sub MergeTypes(ByVal target As Contact, ByVal editContact As Contact, ByVal originalContact As Contact)
        Dim list As New List(Of Guid)
        For Each t As ContactContactType In target.ContactTypes1
            If Not editContact.ContactTypes1.Contains(t.ContactTypeId) AndAlso originalContact.ContactTypes1.Contains(t.ContactTypeId) Then list.Add(t.ContactTypeId)
        Next
        For Each id As Guid In list
            target.ContactTypes1.Remove(id)
        Next
        For Each t As ContactContactType In editContact.ContactTypes1
            If Not target.ContactTypes1.Contains(t.ContactTypeId) Then target.ContactTypes1.Assign(t.ContactTypeId)
        Next
        list = New List(Of Guid)
        For Each t As ContactContactProduct In target.ContactTypes2
            If Not editContact.ContactTypes2.Contains(t.ContactProductId) AndAlso originalContact.ContactTypes2.Contains(t.ContactProductId) Then list.Add(t.ContactProductId)
        Next
        For Each id As Guid In list
            target.ContactTypes2.Remove(id)
        Next
        For Each t As ContactContactProduct In editContact.ContactTypes2
            If Not target.ContactTypes2.Contains(t.ContactProductId) Then target.ContactTypes2.Assign(t.ContactProductId)
        Next
    End Sub

#End Region

End Class
