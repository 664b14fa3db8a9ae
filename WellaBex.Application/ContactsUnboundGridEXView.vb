' Presents contacts in a Janus grid on top of GridEXView and supplies the contact-specific pieces
' the base view asks for: the edit form, extra dynamic columns, custom-field name mapping, row-key
' resolution, load syncing, refetch and filter value lists. Rows arrive either from Search, which
' binds FindContacts results directly, or through WrapNewDataSource, which wraps object lists in a
' Contacts collection. The command bar is routed through commandManager_CommandClick to activity
' logging, tasks, meetings, mail merge, mass email, labels, Excel export, map and duplicate
' actions. Most of these read the grid's selected rows, refetch each Contact through GlobalCache,
' call a dialog or helper and then refresh the main form. GroupEditOld merges the selected
' contacts into one template contact, lets the user edit it and writes back only the values that
' were shared or that the user supplied.
Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Linq
Imports WellaBex.BusinessLayer
Imports Janus.Data
Imports Janus.Windows.FilterEditor
Imports Janus.Windows.GridEX
Imports Janus.Windows.GridEX.EditControls
Imports Janus.Windows.UI.CommandBars
Imports Janus.Windows.UI.Dock
Imports System.Windows.Forms
Imports WellaBex.Wcf.Interface
Imports Janus.Windows.UI

Partial Public Class ContactsUnboundGridEXView
    Inherits GridEXView
    Implements ISearchResultBanners

    ''' <summary>
    ''' A single exporter instance is created with the view, and ExtraFieldExporter hands back that
    ''' same object on every call.
    ''' </summary>
    Private _extraFieldsExporter As New ContactsExtraFieldExporter
    Private excludeFolders As Guid()

    ''' <summary>
    ''' Builds a fresh contact form in Edit mode on each call, so no state carries over from one
    ''' edit to the next.
    ''' </summary>
    Friend Overrides Function GetDataEditForm() As DataForm
        Dim form As DataForm = New ContactsDataForm(DataFormMode.Edit)
        form.Text = "Edit Contacts"
        Return form
    End Function

#Region "ISearchResultBanners Members"

    ''' <summary>
    ''' The search text and email flag go into the criteria unchanged, and the resulting list is
    ''' bound straight to the grid rather than going through WrapNewDataSource.
    ''' </summary>
    Public Overloads Overrides Sub Search(ByVal text As String, ByVal requireEmail As Boolean)
        SetDataSourceDirect(Contacts.FindContacts(New FindContactsCriteria With {.Search = text, .RequireEmail = requireEmail}, Nothing))
    End Sub
    ''' <summary>
    ''' Columns tagged "DetailField" keep the base link behaviour. Every other link column is
    ''' treated as a contact link: the current row's contact is looked up, and the clicked value is
    ''' then either handed to the embedded-search selection or used as the mail address.
    ''' </summary>
    Protected Overrides Sub OnLinkClicked(value As String, e As Janus.Windows.GridEX.ColumnActionEventArgs)
        If CStr(e.Column.Tag) = "DetailField" Then
            MyBase.OnLinkClicked(value, e)
            Return
        End If

        ' Depends on the ContactID cell still being bound on the current row, which is why
        ' FixColumns only hides that column. CType fails if the cell value is not a Guid.
        Dim contact As Contact = GlobalCache.Instance.FetchActiveContact(CType(GridEX.CurrentRow.Cells("ContactID").Value, Guid), False)

        ' In embedded search mode a link click selects the contact for the host instead of opening
        ' mail.
        If IsEmbeddedSearch Then
            OnEmbeddedSearchSelect(contact)
            Return
        End If

        ActionHelper.MailTo(value, "contact", contact, ParentForm)
    End Sub
    ''' <summary>
    ''' Identifies this view as the contact view for permission and routing checks made through
    ''' ObjectTypeID.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectTypeID() As WellaBex.CommonData.ObjectTypeID
        Get
            Return Global.WellaBex.CommonData.ObjectTypeID.ContactID
        End Get
    End Property
#End Region

    ''' <summary>
    ''' The base load runs first so the designer-created commands exist before the map command gets
    ''' image index 1 from the image list.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        cmdShowOnMap.Image = images.Images(1)
    End Sub

    ''' <summary>
    ''' Runs after the base has built its columns. It changes the format of the two type columns and
    ''' adds contact columns that the base does not create. Each column lookup can return Nothing,
    ''' so the format changes are guarded.
    ''' </summary>
    Protected Overrides Sub FixColumns()
        MyBase.FixColumns()

        ' Set type columns cast indicator to none to be consistent with field list
        Dim col As GridEXColumn

        col = Me.GridEX.RootTable.Columns("Types1")

        If Not col Is Nothing Then
            ' The "@" format string is applied only when the column exists; a missing Types1 or
            ' Types2 column is simply skipped.
            col.FormatString = "@"
        End If

        col = Me.GridEX.RootTable.Columns("Types2")

        If Not col Is Nothing Then
            col.FormatString = "@"
        End If

        'Create dynamic columns
        CreateDynColumn("CountryName", "Country Name", False)
        ' The first text is the data member and the second is the caption shown in the grid and
        ' the field list. Salutation uses the overload without a caption.
        CreateDynColumn("Country", "Country Code", False)
        Dim ogColumn As GridEXColumn = CreateDynColumn("OptOutFromMassMail", "Opt out", False)
        ' The opt-out flag is shown as a checkbox rather than as a True/False text value.
        ogColumn.ColumnType = ColumnType.CheckBox
        CreateDynColumn("PrefixName", "Name-1.Prefix", False)
        CreateDynColumn("FirstName", "Name-2.First", False)
        CreateDynColumn("MiddleName", "Name-3.Middle", False)
        CreateDynColumn("LastName", "Name-4.Last", False)
        CreateDynColumn("SuffixName", "Name-5.Suffix", False)
        CreateDynColumn("FullName", "Full Name", False)
        CreateDynColumn("Salutation", False)
        CreateDynColumn("LeadSourceName", "Lead Source", False)

        ' The primary flag becomes a narrow checkbox column. The width of 44 is set first and is
        ' then overridden as the column auto-sizes to its data.
        Dim cnColumn As GridEXColumn = CreateDynColumn("IsPrimaryContact", "Primary", False)
        If cnColumn IsNot Nothing Then
            cnColumn.ColumnType = ColumnType.CheckBox
            cnColumn.Width = 44
            cnColumn.AutoSizeMode = ColumnAutoSizeMode.DataWidth
        End If

        ' Hidden rather than removed, and left bound, because OnLinkClicked reads the ContactID
        ' cell of the current row.
        HideColumn("ContactID", False)
    End Sub

    ''' <summary>
    ''' Fixed key under which reports for the contact list are looked up.
    ''' </summary>
    Protected Overrides ReadOnly Property ReportingFolderName() As String
        Get
            Return "Context_ContactList"
        End Get
    End Property

    ''' <summary>
    ''' Detail field definitions come from the cached contact list. Cast is lazy, so an element that
    ''' is not an ILegacyFieldInfo throws only when the sequence is enumerated.
    ''' </summary>
    Public Overrides Function GetDetailFieldsList() As System.Collections.Generic.IEnumerable(Of ILegacyFieldInfo)
        Return GlobalCache.Instance.GetContactDetailFieldList().Cast(Of ILegacyFieldInfo)()
    End Function
    ''' <summary>
    ''' Always allows the base view to load rows for this list.
    ''' </summary>
    Protected Overrides ReadOnly Property AllowLoadRows() As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Kept empty even though NewMeeting calls it, so refreshing drop-down columns is a no-op in
    ''' this view.
    ''' </summary>
    Public Overrides Sub UpdateDropDownColumns(ByVal baseOnly As Boolean)
        'do nothing since we fetch filtered list
    End Sub

    ''' <summary>
    ''' Rejects an edit that would leave the Contact column empty. CStr(Nothing) gives Nothing, so
    ''' clearing the cell entirely is cancelled just like entering "".
    ''' </summary>
    Private Sub GridEX_UpdatingCell(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.UpdatingCellEventArgs) Handles GridEX.UpdatingCell
        If (e.Column.Key = "Contact") AndAlso String.IsNullOrEmpty(CStr(e.Value)) Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' The banner and the grid are mutually exclusive: showing one hides the other. The getter
    ''' reports the label's Visible value, which WinForms returns as False while any parent is
    ''' hidden.
    ''' </summary>
    Public Property ShowDoYourSearchBanner As Boolean Implements ISearchResultBanners.ShowDoYourSearchBanner
        Get
            Return lblDoYoursearchBanner.Visible
        End Get
        Set(value As Boolean)
            lblDoYoursearchBanner.Visible = value
            GridEX.Visible = Not value
        End Set
    End Property

#Region "CustomField support"

    ''' <summary>
    ''' Maps the two type columns to the extended field names built from the snapshot helper's type
    ''' and product property ids. Any other column returns Nothing, meaning there is no
    ''' extended-field mapping for it.
    ''' </summary>
    Protected Overrides Function ResolveCustomColumnToExtendedFieldName(ByVal column As GridEXColumn) As String
        Dim d As String = column.DataMember
        If d = "Types1" Then
            Return ContactsSnapshotHelper.TransformFieldName(ContactsSnapshotHelper.GetFieldName(ContactsSnapshotHelper.PROPID_MULTITYPE_TYPES))
        ElseIf d = "Types2" Then
            Return ContactsSnapshotHelper.TransformFieldName(ContactsSnapshotHelper.GetFieldName(ContactsSnapshotHelper.PROPID_MULTITYPE_PRODUCTS))
        Else
            Return Nothing
        End If
    End Function

#End Region

    ''' <summary>
    ''' Replaces whatever field types the base had queued with exactly the core, detail and type
    ''' kinds, so dynamic columns are not loaded for filtering.
    ''' </summary>
    Protected Overrides Sub OnAfterBackgroundFilterPrepared()
        LoadFieldTypes = New GridEXView.FieldType() {GridEXView.FieldType.CoreField, GridEXView.FieldType.DetailField, GridEXView.FieldType.TypeField}
        'Prevent dynamic fields filtering
    End Sub

    ''' <summary>
    ''' Loads every row contact while keeping one database connection open for the whole pass.
    ''' Returns False as soon as cancellation is requested and True once all rows are done. Every
    ''' row object must be a Contact, or DirectCast throws. An empty array skips the loop, so no
    ''' division by zero occurs, and the method returns True.
    ''' </summary>
    Protected Overrides Function DoBackgroundPrepareForFilter(ByVal bgWorker As System.ComponentModel.BackgroundWorker, ByVal rowObjects() As Object) As Boolean
        Using Global.WellaBex.BusinessLayer.ConnectionManager.DatabaseHelperInstance.LockOpenConnection()

            Dim total As Integer = 0
            Dim pct As Integer = 0
            For Each rowObj In rowObjects
                If bgWorker.CancellationPending Then
                    Return False
                End If
                Dim contact As Contact = DirectCast(rowObj, Contact)
                EnsureLoadInSync(contact)
                total += 1
                ' VB's "/" yields a Double and CInt rounds it. With 3 rows: 33.3 gives 33, 66.7
                ' gives 67, and 100 gives 100. Progress is reported only when the integer
                ' percentage rises, and Math.Min caps it at 100.
                Dim newPct As Integer = CInt(Math.Min(100, (total * 100) / rowObjects.Length))
                If newPct > pct Then
                    bgWorker.ReportProgress(newPct)
                    pct = newPct
                End If
            Next
        End Using
        Return True
    End Function

    Protected Overrides Function NeedBackgroundPrepareForFilter() As Boolean
        Return False
    End Function


    ''' <summary>
    ''' Non-Contact items are silently dropped by OfType before the batch load.
    ''' </summary>
    Protected Overrides Sub EnsureLoadBatchInSync(ByVal list As System.Collections.Generic.IEnumerable(Of Object))
        Contact.EnsureLoadInSync(list.OfType(Of Contact))
    End Sub

    ''' <summary>
    ''' Accepts a single contact or an enumerable of contacts; GroupEditOld passes its List(Of
    ''' Contact) here. Nothing is ignored silently, and any other type is only logged.
    ''' </summary>
    Protected Friend Overrides Sub EnsureLoadInSync(ByVal obj As Object)
        Dim contactObj As Contact = TryCast(obj, Contact)

        If contactObj IsNot Nothing Then
            contactObj.EnsureLoadInSync()
        Else
            Dim list As IEnumerable(Of Contact) = TryCast(obj, IEnumerable(Of Contact))
            If list IsNot Nothing Then
                Contact.EnsureLoadInSync(list)
            ElseIf obj IsNot Nothing Then
                GCF.LogService.LogVerbose("Unable to load object type {1}, {0}", obj.GetType.FullName, obj)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hands the base view a delegate that turns row keys back into contact objects.
    ''' </summary>
    Protected Overrides ReadOnly Property GetResolveObjectConverter() As Converter(Of Object(), Object)
        Get
            Return AddressOf ResolveContact
        End Get
    End Property

    ''' <summary>
    ''' Takes the first Guid key that is not Guid.Empty. If there is none, it takes the first string
    ''' key longer than 30 characters that parses as a Guid, skipping strings that fail to parse.
    ''' For keys {"abc", "&lt;32 hex digits&gt;"}, "abc" is too short to try, and the second key is
    ''' parsed and used. If nothing is found it returns Nothing instead of calling GetContact.
    ''' </summary>
    Private Shared Function ResolveContact(ByVal keys() As Object) As Object
        Dim contactId As Guid = keys.OfType(Of Guid)().FirstOrDefault

        If contactId = Guid.Empty Then
            For Each key In keys
                Dim sKey As String = TryCast(key, String)

                If sKey IsNot Nothing Then
                    ' The length test avoids an exception-driven parse for short strings. The
                    ' shortest Guid text form, 32 hex digits without hyphens, still passes.
                    If sKey IsNot Nothing AndAlso sKey.Length > 30 Then
                        Try
                            contactId = New Guid(sKey)
                        Catch ex As Exception
                            Continue For
                        End Try

                        Exit For
                    End If
                End If
            Next
        End If

        Return If((contactId = Guid.Empty), Nothing, Contact.GetContact(contactId))
    End Function

    ''' <summary>
    ''' Command visibility is recomputed from the current permissions every time the data provider
    ''' changes, after the base has finished its own update.
    ''' </summary>
    Protected Overrides Sub OnDataProviderChanged()
        MyBase.OnDataProviderChanged()
        SetVisible(cmdMailMerge, GetUiEnabled(PermittedAction.PERMISSION_MODULE_ACTION_ARG_MAILMERGE))
        SetVisible(cmdPrintLabels, GetUiEnabled(PermittedAction.PERMISSION_MODULE_ACTION_ARG_PRINTLABELS))
        SetVisible(cmdExcelExport, GetUiEnabled(PermittedAction.PERMISSION_MODULE_ACTION_ARG_EXPORTTOEXCEL))
        SetVisible(cmdEmail, GetUiEnabled(PermittedAction.PERMISSION_MODULE_ACTION_ARG_MASSEMAIL))
    End Sub
    ''' <summary>
    ''' Creates a new helper bound to this view on each call, so helpers are not reused between
    ''' commands.
    ''' </summary>
    Private Function ListHelper() As ContactsGridViewActionHelper
        Dim lTemp As New ContactsGridViewActionHelper
        lTemp.Control = Me
        Return lTemp
    End Function
    ''' <summary>
    ''' Group edit is delegated to the helper; GroupEditOld is not called from here.
    ''' </summary>
    Protected Overrides Function GroupEdit() As Boolean
        Return Me.ListHelper.GroupEdit
    End Function

    ''' <summary>
    ''' Builds two scratch contacts. editContact becomes the form's data source and holds the values
    ''' shared by all selected contacts. originalContact records the shared types and detail values
    ''' before the dialog opens, so the write-back can tell which values the user removed. After OK,
    ''' the method writes to each selected contact only the fields the user set or the ones that
    ''' were shared, then saves each contact.
    ''' </summary>
    Protected Function GroupEditOld() As Boolean
        ' A Nothing data source casts to Nothing and returns False. A data source that is not
        ' IClaritySaveable makes DirectCast throw.
        Dim ce As IClaritySaveable = DirectCast(DataSource, IClaritySaveable)

        If ce Is Nothing Then
            Return False
        End If

        Dim arrContacts() As Contact
        Dim alContacts As New List(Of Contact)

        ' A single contact the user does not own aborts the whole group edit before anything has
        ' been changed.
        For Each contact1 As Contact In SelectedItems.OfType(Of Contact)()
            If Not Settings.IsOwner(contact1, Nothing) Then
                WellaBexApp.Show(String.Format("You do not have permission to edit contact '{0}'", contact1.FullName))
                Return False
            End If
            alContacts.Add(contact1)
        Next

        arrContacts = alContacts.ToArray()

        ' Non-contact selections are filtered out above, so the two-row minimum counts contacts
        ' only.
        If arrContacts.Length < 2 Then
            WellaBexApp.Show("Two or more rows must be selected for group edit.", WellaBexApp.MessageCaption)
            Return False
        End If

        Dim editContact As Contact = Contact.NewContact
        Dim originalContact As Contact = Contact.NewContact
        ' Loaded before its DetailDatas are searched by field name, because the first contact's
        ' detail values are copied into matching entries.
        EnsureLoadInSync(editContact)

        Dim firstContact As Contact = arrContacts(0)
        With GlobalCache.Instance
            .Initialize()
            editContact.AccountId = firstContact.AccountId
            editContact.FirstName = firstContact.FirstName
            editContact.LastName = firstContact.LastName
            editContact.Salutation = firstContact.Salutation
            editContact.Title = firstContact.Title
            editContact.Email = firstContact.Email
            editContact.Phone = firstContact.Phone
            editContact.PhoneExt = firstContact.PhoneExt
            editContact.Fax = firstContact.Fax
            editContact.Mobile = firstContact.Mobile
            editContact.Address1 = firstContact.Address1
            editContact.Address2 = firstContact.Address2
            editContact.City = firstContact.City
            editContact.State = firstContact.State
            editContact.ZipCode = firstContact.ZipCode
            editContact.CountryInfo = firstContact.CountryInfo
            ' Types and products are seeded into both scratch contacts, so the baseline starts
            ' identical to the template.
            For Each myTypeId As ContactContactType In firstContact.ContactTypes1
                editContact.ContactTypes1.Assign(myTypeId.ContactTypeId)
                originalContact.ContactTypes1.Assign(myTypeId.ContactTypeId)
            Next

            For Each myTypeId As ContactContactProduct In firstContact.ContactTypes2
                editContact.ContactTypes2.Assign(myTypeId.ContactProductId)
                originalContact.ContactTypes2.Assign(myTypeId.ContactProductId)
            Next

            ' These three flags are nullable on purpose. Each starts with the first contact's
            ' value and becomes Nothing as soon as another contact differs, which means "mixed".
            Dim outlookSync As Boolean? = firstContact.LoadTrackingObject.OutlookSync
            Dim isPrimaryContact As Boolean? = firstContact.IsPrimaryContact
            Dim optOutFromMassMail As Boolean? = firstContact.OptOutFromMassMail
            editContact.OwnerID = firstContact.OwnerID

            '' Detail fields
            If firstContact.GetDetailDatas().Count > 0 Then
                ' Detail values are matched by field name rather than by position. A field that
                ' editContact does not have is skipped.
                For idx As Integer = 0 To firstContact.DetailDatas.Count - 1
                    Dim pos As Integer = -1

                    ' Find position
                    For idx2 As Integer = 0 To editContact.DetailDatas.Count - 1
                        If editContact.DetailDatas(idx2).FieldName = firstContact.DetailDatas(idx).FieldName Then
                            pos = idx2
                            Exit For
                        End If
                    Next idx2

                    ' This should always be true, 
                    If pos >= 0 Then
                        editContact.DetailDatas(pos).Data = firstContact.DetailDatas(idx).Data
                        originalContact.DetailDatas(pos).Data = firstContact.DetailDatas(idx).Data
                    End If
                Next
            End If

            Dim trackingObj As WellaBex.LocalDb.TrackObject
            ActionHelper.ShowWait("Please wait...", Me.ParentForm)
            ' Collects the other contacts for the type and detail intersection below.
            ' Dictionary.Add throws if the same ContactId is selected twice.
            Dim contactsMap As New Dictionary(Of Guid, Contact)
            Dim loadList As New List(Of Contact)
            For Each contact2 As Contact In arrContacts.Skip(1)
                contactsMap.Add(contact2.ContactId, contact2)

                ' Each differing scalar is blanked in the template. For example, with first names
                ' Ann, Ann and Bob, the template is "" after Bob and stays "" for the rest.
                If (contact2.AccountId <> editContact.AccountId) Then editContact.AccountId = Guid.Empty

                If (contact2.FirstName <> editContact.FirstName) Then editContact.FirstName = ""
                If (contact2.LastName <> editContact.LastName) Then editContact.LastName = ""
                If (contact2.Salutation <> editContact.Salutation) Then editContact.Salutation = ""
                If (contact2.Title <> editContact.Title) Then editContact.Title = ""
                If (contact2.Email <> editContact.Email) Then editContact.Email = ""
                If (contact2.Phone <> editContact.Phone) Then editContact.Phone = ""
                If (contact2.PhoneExt <> editContact.PhoneExt) Then editContact.PhoneExt = ""
                If (contact2.Mobile <> editContact.Mobile) Then editContact.Mobile = ""
                If (contact2.Fax <> editContact.Fax) Then editContact.Fax = ""
                If (contact2.Address1 <> editContact.Address1) Then editContact.Address1 = ""
                If (contact2.Address2 <> editContact.Address2) Then editContact.Address2 = ""
                If (contact2.City <> editContact.City) Then editContact.City = ""
                If (contact2.State <> editContact.State) Then editContact.State = ""
                If (contact2.ZipCode <> editContact.ZipCode) Then editContact.ZipCode = ""
                ' A differing country code clears the country name as well. The name is then
                ' compared separately, so differing names also blank it.
                If (contact2.Country <> editContact.Country) Then
                    editContact.Country = ""
                    editContact.CountryName = ""
                End If

                If (contact2.CountryName <> editContact.CountryName) Then editContact.CountryName = ""

                If (contact2.LeadSourceID <> editContact.LeadSourceID) Then editContact.LeadSourceID = Guid.Empty

                ' Differing owners set the template to the NO_USER_CHANGE sentinel, which the
                ' write-back treats as "leave each owner alone".
                If (contact2.OwnerID <> editContact.OwnerID) Then _
                 editContact.OwnerID = UserInfo.NO_USER_CHANGE.UserId

                If outlookSync IsNot Nothing AndAlso outlookSync.Value <> contact2.LoadTrackingObject.OutlookSync Then
                    outlookSync = Nothing
                End If

                If (isPrimaryContact IsNot Nothing) AndAlso (isPrimaryContact.Value <> contact2.IsPrimaryContact) Then
                    isPrimaryContact = Nothing
                End If

                If (optOutFromMassMail IsNot Nothing) AndAlso (optOutFromMassMail.Value <> contact2.OptOutFromMassMail) Then
                    optOutFromMassMail = Nothing
                End If
                loadList.Add(contact2)

                ' Contacts are loaded in batches once the list grows past THRESHOLD_QUICK. The
                ' remainder is loaded right after the loop.
                If loadList.Count > THRESHOLD_QUICK Then

                    EnsureLoadInSync(loadList) 'forces seeing if other rows are in sync
                    loadList.Clear()
                End If
            Next

            EnsureLoadInSync(loadList)

            ' Trims both scratch contacts to the types, products and detail values shared by every
            ' other contact. For example, if the first contact has types {A,B} and another has
            ' {A}, the template and the baseline both keep only {A}.
            For Each oc As Contact In contactsMap.Values
                ' Removals are collected first because removing items while enumerating the same
                ' collection would break the enumeration.
                Dim toDelete As New List(Of Guid)
                For Each ct As ContactContactType In editContact.ContactTypes1

                    If Not oc.ContactTypes1.Contains(ct.ContactTypeId) Then
                        toDelete.Add(ct.ContactTypeId)
                    End If
                Next

                For Each item In toDelete
                    editContact.ContactTypes1.Remove(item)
                    originalContact.ContactTypes1.Remove(item)
                Next

                toDelete = New List(Of Guid)

                For Each ct As ContactContactProduct In editContact.ContactTypes2

                    If Not oc.ContactTypes2.Contains(ct.ContactProductId) Then
                        toDelete.Add(ct.ContactProductId)
                    End If
                Next

                For Each item In toDelete
                    editContact.ContactTypes2.Remove(item)
                    originalContact.ContactTypes2.Remove(item)
                Next

                If oc.DetailDatas.Count > 0 Then
                    For idx As Integer = 0 To oc.DetailDatas.Count - 1

                        ' Entries still loading on either side are skipped, so only loaded detail
                        ' values take part in the comparison.
                        If DirectCast(oc.DetailDatas(idx), IDetailData).IsLoading = False Then
                            Dim pos As Integer = -1

                            ' Find position
                            For idx2 As Integer = 0 To editContact.DetailDatas.Count - 1

                                If DirectCast(editContact.DetailDatas(idx2), IDetailData).IsLoading = False Then

                                    If editContact.DetailDatas(idx2).FieldName = oc.DetailDatas(idx).FieldName Then
                                        pos = idx2
                                        Exit For
                                    End If
                                End If
                            Next idx2

                            ' This should always be true, 
                            If pos >= 0 Then
                                ' Get the current values
                                Dim existingValue As String = CStr(editContact.DetailDatas(pos).Data)
                                Dim contactDetailValue As String = CStr(oc.DetailDatas(idx).Data)
                                Dim seperator As String = Nothing
                                ' Multi-select fields store several values in one string:
                                ' newline-separated for DropDownMultiSelect and comma-separated
                                ' for HierarchicalMultiSelect. Other field types are compared as a
                                ' whole value.
                                Select Case oc.DetailDatas(idx).FieldType
                                    Case "DropDownMultiSelect"
                                        seperator = Environment.NewLine
                                    Case "HierarchicalMultiSelect"
                                        seperator = ","
                                End Select
                                If seperator IsNot Nothing Then
                                    ' For multi select controls remove all values that were not selected for all contacts
                                    Dim newExistingValues() As String = existingValue.Split(New String() {seperator}, StringSplitOptions.RemoveEmptyEntries)

                                    Dim existingValue2() As String = contactDetailValue.Split(New String() {seperator}, StringSplitOptions.RemoveEmptyEntries)

                                    ' Keeps only the values both sides share. "a,b,c" against
                                    ' "b,c,d" gives "b,c". Intersect keeps the order of the
                                    ' template's values and drops duplicates.
                                    Dim combinedValue = String.Join(seperator, newExistingValues.Intersect(existingValue2).ToArray)

                                    editContact.DetailDatas(pos).Data = combinedValue
                                    originalContact.DetailDatas(pos).Data = combinedValue
                                Else
                                    ' A single-value field that differs for any contact is blanked
                                    ' in both the template and the baseline.
                                    If existingValue <> contactDetailValue Then
                                        editContact.DetailDatas(pos).Data = ""
                                        originalContact.DetailDatas(pos).Data = ""
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            Next
            ActionHelper.CloseWait()
            ' Opened in AddNew mode so the template contact is edited as a new object. The form is
            ' flagged as a group edit, its bottom panel is closed, and its contact text box is
            ' disabled.
            Using dataForm As New ContactsDataForm(DataFormMode.AddNew)
                With dataForm
                    .Text = My.Resources.Contacts_Group_Edit
                    .uipBottom.Closed = True
                    dataForm.IsGroupEdit = True
                    dataForm.Height = 450
                    .DataSource = editContact
                    dataForm.ContactMainDataControl1.txtContact.Enabled = False

                    ' Records which template fields held a shared value before the dialog. For
                    ' example, if every contact has City "Paris", hasCity is True, and clearing
                    ' the city in the form writes "" to every contact. If the cities differed,
                    ' hasCity is False, and leaving the field blank changes nothing.
                    Dim hasAccount As Boolean = (editContact.AccountId <> Guid.Empty)
                    Dim hasFirstName As Boolean = Not String.IsNullOrEmpty(editContact.FirstName)
                    Dim hasLastName As Boolean = Not String.IsNullOrEmpty(editContact.LastName)
                    Dim hasSalutation As Boolean = Not String.IsNullOrEmpty(editContact.Salutation)
                    Dim hasTitle As Boolean = Not String.IsNullOrEmpty(editContact.Title)
                    Dim hasEmail As Boolean = Not String.IsNullOrEmpty(editContact.Email)
                    Dim hasPhone As Boolean = Not String.IsNullOrEmpty(editContact.Phone)
                    Dim hasPhoneExt As Boolean = Not String.IsNullOrEmpty(editContact.PhoneExt)
                    Dim hasFax As Boolean = Not String.IsNullOrEmpty(editContact.Fax)
                    Dim hasMobile As Boolean = Not String.IsNullOrEmpty(editContact.Mobile)
                    Dim hasAddress1 As Boolean = Not String.IsNullOrEmpty(editContact.Address1)
                    Dim hasAddress2 As Boolean = Not String.IsNullOrEmpty(editContact.Address2)
                    Dim hasCity As Boolean = Not String.IsNullOrEmpty(editContact.City)
                    Dim hasState As Boolean = Not String.IsNullOrEmpty(editContact.State)
                    Dim hasZip As Boolean = Not String.IsNullOrEmpty(editContact.ZipCode)
                    Dim hasCountry As Boolean = Not editContact.CountryInfo.IsEmpty
                    Dim hasLeadSource As Boolean = (editContact.LeadSourceID <> Guid.Empty)

                    ' A Nothing flag passes the mixed state into the checkbox.
                    SetChecked(.ContactMainDataControl1.cbOLSync, outlookSync) 'set initial value

                    SetChecked(.ContactMainDataControl1.cbIsPrimaryContact, isPrimaryContact)
                    SetChecked(.ContactMainDataControl1.cbOptOutFromMassMail, optOutFromMassMail)

                    Dim result As DialogResult = .ShowDialog(ParentForm)
                    ' Cancel returns before any selected contact is changed. The wait dialog was
                    ' already closed before the form opened.
                    If result <> DialogResult.OK Then Return False
                    ActionHelper.ShowWait("Please wait...", Me.ParentForm)
                    ' The checkbox states are read back. Nothing means the per-contact values stay
                    ' as they are.
                    outlookSync = GetChecked(.ContactMainDataControl1.cbOLSync)
                    isPrimaryContact = GetChecked(.ContactMainDataControl1.cbIsPrimaryContact)
                    optOutFromMassMail = GetChecked(.ContactMainDataControl1.cbOptOutFromMassMail)

                    ' Data binding is suspended while every contact is changed and saved.
                    Using WellaBexApp.SuspendDataBinding()
                        For Each contact3 As Contact In arrContacts
                            If (outlookSync IsNot Nothing) Then
                                ' The tracking object is saved separately and only when its sync
                                ' flag actually changes.
                                trackingObj = contact3.LoadTrackingObject
                                If (trackingObj.OutlookSync <> outlookSync.Value) Then
                                    trackingObj.OutlookSync = outlookSync.Value
                                    trackingObj.Save()
                                End If
                            End If

                            If (isPrimaryContact IsNot Nothing) Then contact3.IsPrimaryContact = isPrimaryContact.Value
                            If (optOutFromMassMail IsNot Nothing) Then contact3.OptOutFromMassMail = optOutFromMassMail.Value

                            ' The owner is written only when it is no longer the NO_USER_CHANGE
                            ' sentinel.
                            If (editContact.OwnerID <> UserInfo.NO_USER_CHANGE.UserId) Then _
                             contact3.OwnerID = editContact.OwnerID

                            ' Each field is written when it now has a value or when it was shared
                            ' before the dialog, following the rule described at the has* flags.
                            If (editContact.AccountId <> Guid.Empty) OrElse hasAccount Then _
                             contact3.AccountId = editContact.AccountId

                            If Not String.IsNullOrEmpty(editContact.FirstName) OrElse hasFirstName Then _
                             contact3.FirstName = editContact.FirstName

                            If Not String.IsNullOrEmpty(editContact.LastName) OrElse hasLastName Then _
                             contact3.LastName = editContact.LastName

                            If Not String.IsNullOrEmpty(editContact.Salutation) OrElse hasSalutation Then _
                             contact3.Salutation = editContact.Salutation

                            If Not String.IsNullOrEmpty(editContact.Title) OrElse hasTitle Then _
                             contact3.Title = editContact.Title

                            If Not String.IsNullOrEmpty(editContact.Email) OrElse hasEmail Then _
                             contact3.Email = editContact.Email

                            If Not String.IsNullOrEmpty(editContact.Phone) OrElse hasPhone Then _
                             contact3.Phone = editContact.Phone

                            If Not String.IsNullOrEmpty(editContact.PhoneExt) OrElse hasPhoneExt Then _
                             contact3.PhoneExt = editContact.PhoneExt

                            If Not String.IsNullOrEmpty(editContact.Fax) OrElse hasFax Then _
                             contact3.Fax = editContact.Fax

                            If Not String.IsNullOrEmpty(editContact.Mobile) OrElse hasMobile Then _
                             contact3.Mobile = editContact.Mobile

                            If Not String.IsNullOrEmpty(editContact.Address1) OrElse hasAddress1 Then _
                             contact3.Address1 = editContact.Address1

                            If Not String.IsNullOrEmpty(editContact.Address2) OrElse hasAddress2 Then _
                             contact3.Address2 = editContact.Address2

                            If Not String.IsNullOrEmpty(editContact.City) OrElse hasCity Then _
                             contact3.City = editContact.City

                            If Not String.IsNullOrEmpty(editContact.State) OrElse hasState Then _
                             contact3.State = editContact.State

                            If Not String.IsNullOrEmpty(editContact.ZipCode) OrElse hasZip Then _
                             contact3.ZipCode = editContact.ZipCode

                            If Not editContact.CountryInfo.IsEmpty OrElse hasCountry Then _
                             contact3.CountryInfo = editContact.CountryInfo

                            If editContact.LeadSourceID <> Guid.Empty OrElse hasLeadSource Then
                                contact3.LeadSourceID = editContact.LeadSourceID
                            End If

                            Dim query As String

                            If editContact.DetailDatas.Count > 0 Then
                                For Each cdd As ContactDetailData In editContact.DetailDatas
                                    query = cdd.FieldName

                                    ' The baseline entry is looked up by field name and may be
                                    ' Nothing.
                                    Dim originalDetailData As ContactDetailData = originalContact.DetailDatas(query)

                                    ' If changed or original data is not empty
                                    If (Not String.IsNullOrEmpty(cdd.LegacyData)) Or (originalDetailData IsNot Nothing) AndAlso (Not String.IsNullOrEmpty(originalDetailData.LegacyData)) Then
                                        Dim contactDetailData As ContactDetailData = contact3.DetailDatas(query)
                                        ' Contacts that lack this detail field are skipped.
                                        If contactDetailData Is Nothing Then Continue For

                                        Dim seperator As String = Nothing
                                        Select Case cdd.FieldType
                                            Case "DropDownMultiSelect"
                                                seperator = Environment.NewLine
                                            Case "HierarchicalMultiSelect"
                                                seperator = ","
                                        End Select

                                        If seperator IsNot Nothing Then
                                            ' Merges per contact: the result is the contact's own
                                            ' values plus the template's values, minus the
                                            ' baseline values the user removed. For example, with
                                            ' baseline {a,b}, edited template {b,c} and contact
                                            ' {a,b,x}, the removed set is {a}, so the result is
                                            ' {b,c,x} after sorting.
                                            Dim newExistingValues() As String = cdd.LegacyData.Split(New String() {seperator}, StringSplitOptions.RemoveEmptyEntries)

                                            Dim existingValue2() As String = contactDetailData.LegacyData.Split(New String() {seperator}, StringSplitOptions.RemoveEmptyEntries)

                                            Dim originalValues() As String = If(originalDetailData Is Nothing, New String() {}, originalDetailData.LegacyData.Split(New String() {seperator}, StringSplitOptions.RemoveEmptyEntries))

                                            originalValues = originalValues.Except(newExistingValues).ToArray
                                            newExistingValues = existingValue2.Union(newExistingValues).Except(originalValues).ToArray

                                            Array.Sort(newExistingValues)
                                            contactDetailData.Data = String.Join(seperator, newExistingValues)
                                        Else
                                            ' A single-value field is overwritten with the
                                            ' template value.
                                            contactDetailData.Data = cdd.Data
                                        End If
                                    End If
                                Next
                            End If

                            ' Removes the products the user took off (present in the baseline but
                            ' gone from the template), then adds every template product the
                            ' contact lacks. Products the contact had outside the shared set are
                            ' kept. Types are handled the same way below.
                            Dim list As New List(Of Guid)
                            For Each type As ContactContactProduct In contact3.ContactTypes2
                                If Not editContact.ContactTypes2.Contains(type.ContactProductId) AndAlso originalContact.ContactTypes2.Contains(type.ContactProductId) Then
                                    list.Add(type.ContactProductId)
                                End If
                            Next
                            For Each item In list
                                contact3.ContactTypes2.Remove(item)
                            Next
                            For Each type As ContactContactProduct In editContact.ContactTypes2
                                If Not contact3.ContactTypes2.Contains(type.ContactProductId) Then
                                    contact3.ContactTypes2.Assign(type.ContactProductId)
                                End If
                            Next

                            list = New List(Of Guid)
                            For Each type As ContactContactType In contact3.ContactTypes1
                                If Not editContact.ContactTypes1.Contains(type.ContactTypeId) AndAlso originalContact.ContactTypes1.Contains(type.ContactTypeId) Then
                                    list.Add(type.ContactTypeId)
                                End If
                            Next
                            For Each item In list
                                contact3.ContactTypes1.Remove(item)
                            Next

                            For Each type As ContactContactType In editContact.ContactTypes1
                                If Not contact3.ContactTypes1.Contains(type.ContactTypeId) Then
                                    contact3.ContactTypes1.Assign(type.ContactTypeId)
                                End If
                            Next

                            ' Each contact is saved as soon as its own changes are applied.
                            contact3.SaveObject()
                        Next
                    End Using
                End With
            End Using
        End With

        ' Main-form bindings are refreshed once after all saves.
        WellaBexApp.MainForm.UpdateCurrentBindings()
        ActionHelper.CloseWait()
        Return False
    End Function

    ''' <summary>
    ''' An active filter condition that names a field gets a full refetch. Otherwise a lighter
    ''' refresh is enough.
    ''' </summary>
    Protected Overrides Sub RefetchGridAfterEdit()
        If (FilterEditor1.FilterCondition IsNot Nothing) AndAlso (FilterEditor1.FilterCondition.Field IsNot Nothing) Then
            ' Need to call refetch or selected row processing messes up new added row
            GridEX.Refetch()
        Else
            GridEX.Refresh()
        End If
    End Sub

#Region "Menu command handlers"
    ''' <summary>
    ''' Requires at least one selected row and write access to activities. A draft activity is
    ''' created on the first selected contact and edited in the dialog. Cancelling deletes the
    ''' draft. On OK, the first contact reuses the draft and every other contact gets a new activity
    ''' filled from the dialog, with all of them saved under one open connection.
    ''' </summary>
    Public Sub LogActivity()
        If GridEX.SelectedItems.Count = 0 Then
            WellaBexApp.Show(Me.ParentForm, "No selected contacts. Please select 1 or more contacts for this operation.", WellaBexApp.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        If Not WellaBexApp.HasAccessToModule(CommonData.ObjectTypeID.ActivityID, AccessPermissionLevels.Write) Then
            WellaBexApp.ShowWarning("You do not have permissions to log activities")
            Return
        End If
        Using frmActivity As New LogActivityDataForm
            frmActivity.DisableContactCombo()

            ' The draft hangs off the first selected row's refetched contact, so the dialog has a
            ' real parent object to edit.
            Dim objActivity As Activity = GlobalCache.Instance.Refetch(DirectCast(GridEX.SelectedItems(0).GetRow.DataRow, Contact), False).GetActivities.AddNew
            objActivity.CompletedDate = DateTime.Now
            ' ContactId is pre-set only for a single selection. The save loop assigns it for every
            ' contact in any case.
            If GridEX.SelectedItems.Count = 1 Then
                frmActivity.Text = "Log Activity"
                objActivity.ContactId = DirectCast(GridEX.SelectedItems(0).GetRow.DataRow, Contact).ContactId
            ElseIf GridEX.SelectedItems.Count > 1 Then
                frmActivity.Text = "Group Log Activity"
            End If
            frmActivity.ActivityObject = objActivity

            Dim res As DialogResult = frmActivity.ShowDialog(ParentForm)

            If res <> DialogResult.OK Then
                objActivity.Delete()
            Else


                Dim items As Object() = SelectedItems
                ' IsInitializing stays set while the activities are saved and is reset in Finally
                ' even if a save throws.
                IsInitializing = True
                Try
                    Using Global.WellaBex.BusinessLayer.ConnectionManager.DatabaseHelperInstance.LockOpenConnection()
                        For idx As Integer = 0 To items.Length - 1

                            Dim contact As Contact = GlobalCache.Instance.Refetch(DirectCast(items(idx), Contact), False)

                            Dim myActivity As Activity

                            ' Use first activity for the frist contact
                            If idx = 0 Then
                                myActivity = objActivity
                            Else
                                myActivity = contact.GetActivities.AddNew
                            End If
                            frmActivity.UpdateActivity(myActivity)

                            myActivity.ContactId = contact.ContactId
                            myActivity.SaveObject()

                        Next
                    End Using
                Finally
                    IsInitializing = False
                End Try

                ' The folder and the activities tab are refreshed only after a confirmed save.
                WellaBexApp.MainForm.UpdateCurrentFolder(True)
                WellaBexApp.MainForm.UpdateActivitiesTab()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Requires a selection and write access. The selected contacts are refetched and keyed by
    ''' ContactId; Nothing results are dropped, and ToDictionary throws on a duplicate id. Each
    ''' returned task is attached to its contact when that id is in the dictionary, and it is saved
    ''' either way.
    ''' </summary>
    Public Sub NewActivity()
        If GridEX.SelectedItems.Count = 0 Then
            WellaBexApp.Show(Me.ParentForm, "No selected contacts. Please select 1 or more contacts for this operation.", WellaBexApp.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        If Not WellaBexApp.HasAccessToModule(CommonData.ObjectTypeID.ActivityID, AccessPermissionLevels.Write) Then
            WellaBexApp.ShowWarning("You do not have permissions to create activities")
            Return
        End If

        Dim dic As Dictionary(Of Guid, Contact) = GridEX.SelectedItems.Cast(Of GridEXSelectedItem)().Select(Function(x) GlobalCache.Instance.Refetch(DirectCast(x.GetRow.DataRow, Contact), False)).Where(Function(x) x IsNot Nothing).ToDictionary(Function(c) c.ContactId)

        Dim newTasks = TaskAppointmentsForm.CreateNewTasks(ParentForm, False, dic.Keys.ToArray, Nothing, Nothing, Nothing)
        ' Nothing or an empty result means there is nothing to save or refresh.
        If newTasks Is Nothing OrElse Not newTasks.Any Then Return
        For Each newTask In newTasks
            If dic.ContainsKey(newTask.ContactId) Then
                dic(newTask.ContactId).GetTasks().Add(newTask)
            End If
            WellaBexApp.SaveUIObject(newTask)
        Next

        WellaBexApp.MainForm.UpdateCurrentFolder(True)
        WellaBexApp.MainForm.UpdateActivitiesTab()
    End Sub

    ''' <summary>
    ''' The current selection is passed as the meeting reference without checking that it is
    ''' non-empty. The views are refreshed afterwards.
    ''' </summary>
    Public Sub NewMeeting()
        Dim ctx As New CreateMeetingContext
        ctx.Reference = Me.SelectedItems
        ctx.EnableEditContact = True
        WellaBexApp.RootFolder.MeetingsFolder.AddNew(Me.ParentForm, ctx)
        UpdateDropDownColumns(True)
        WellaBexApp.MainForm.UpdateCurrentFolder(True)
        WellaBexApp.MainForm.UpdateActivitiesTab()
    End Sub

    ''' <summary>
    ''' Refetches each selected row's contact and opens the merge dialog only when the list holds at
    ''' least one entry, passing along this view's detail field list.
    ''' </summary>
    Private Sub MailMerge()

        Dim contacts As New List(Of IContactInfo)
        Dim contact As GridEXSelectedItem
        For Each contact In GridEX.SelectedItems
            contacts.Add(GlobalCache.Instance.Refetch(DirectCast(contact.GetRow.DataRow, Contact), False))
        Next
        Me.GetHashCode()

        If contacts.Count >= 1 Then
            MailMergeDialog.ActOn(Nothing, contacts, Me.GetDetailFieldsList, Me)
        End If
    End Sub

    ''' <summary>
    ''' Keeps only contacts that have an email address and have not opted out of mass mail. If none
    ''' remain, the user sees a warning. Otherwise the email controller is created as a service,
    ''' used, and disposed by Using.
    ''' </summary>
    Private Sub EmailContacts()

        Dim contacts As New List(Of IContactInfo)
        For Each item As GridEXSelectedItem In GridEX.SelectedItems
            Dim row As GridEXRow = item.GetRow
            If (row IsNot Nothing) Then
                Dim contact As Contact = GlobalCache.Instance.Refetch(CType(row.DataRow, Contact), False)
                If (contact IsNot Nothing) AndAlso (Not String.IsNullOrEmpty(contact.Email)) AndAlso (Not contact.OptOutFromMassMail) Then
                    contacts.Add(contact)
                End If
            End If
        Next
        If contacts.Count < 1 Then
            WellaBexApp.Show("No contacts are selected or none of the contacts have email address", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            Using frm As IEmailContactsController = GCF.ServiceMap.CreateService(Of IEmailContactsController)
                frm.Init(contacts)
                frm.DoShowAndSend(Me)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Returns silently when nothing is selected, unlike the activity commands, which show a
    ''' message.
    ''' </summary>
    Private Sub PrintLabels()

        If GridEX.SelectedItems.Count < 1 Then
            Exit Sub
        End If

        Dim contacts As New List(Of IContactInfo)
        For Each contact As GridEXSelectedItem In GridEX.SelectedItems
            contacts.Add(GlobalCache.Instance.Refetch(DirectCast(contact.GetRow.DataRow, Contact), False))
        Next
        PrintLabelsDialog.ActOn(contacts, Me.ParentForm)

    End Sub


#End Region

    ''' <summary>
    ''' Dispatches by command key. Any exception from a command is shown through the log service
    ''' instead of escaping the event handler.
    ''' </summary>
    Private Sub commandManager_CommandClick(ByVal sender As System.Object, ByVal e As CommandEventArgs) Handles commandManager.CommandClick
        Try
            Select Case e.Command.Key
                Case Me.cmdLogActivity.Key
                    LogActivity()
                Case Me.cmdNewActivity.Key
                    NewActivity()
                Case Me.cmdMailMerge.Key
                    MailMerge()
                Case Me.cmdEmail.Key
                    EmailContacts()
                Case Me.cmdPrintLabels.Key
                    PrintLabels()
                Case Me.cmdNewMeeting.Key
                    NewMeeting()
                Case Me.cmdExcelExport1.Key
                    ' The export table is disposed by Using. A Nothing table skips the export.
                    Using dt = GetXlsExportTable("Contacts", -1)
                        If Not IsNothing(dt) Then
                            ActionHelper.ExportToXls(dt, Me.ParentForm)
                        End If
                    End Using
                Case Me.cmdShowOnMap.Key
                    ListHelper.ShowOnWeb()
                Case Me.cmdDuplicate.Key
                    ' Views are invalidated and updated for insertion only when the duplicate
                    ' action returned at least one new id.
                    Dim newIds As Guid() = ListHelper.DuplicateWithUi
                    If newIds.Any Then
                        WellaBexApp.RootFolder.ContactsFolder.Invalidate(True)
                        WellaBexApp.RootFolder.UpdateViewsCascade(newIds, BusinessObjectType.Contact, ObjectUpdateMode.Insert)
                    End If
            End Select
        Catch ex As Exception
            GCF.LogService.ShowEx(ex)
        End Try
    End Sub

    Protected Overrides ReadOnly Property ExtraFieldExporter() As IExtraFieldExporter
        Get
            Return _extraFieldsExporter
        End Get
    End Property

    ''' <summary>
    ''' Returns True for any input. For a contact it drops cached sub-collections and reapplies the
    ''' data source instead of fetching again; other objects are ignored.
    ''' </summary>
    Public Overrides Function Refetch(ByVal targetObject As Object) As Boolean
        Dim contact As Contact = TryCast(targetObject, Contact)
        If contact IsNot Nothing Then
            'refetch is not necessary for Contacts since this view already caches data to full. So just refresh best effort
            contact.InvalidateSubCollections()
            ApplyDataSource(False)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Invalidates every contact in the batch first and then reapplies the data source once, rather
    ''' than once per object. A Nothing array does nothing.
    ''' </summary>
    Protected Overrides Sub RefetchBatch(ByVal objects() As Object)
        If objects Is Nothing Then
            Exit Sub
        End If

        For Each contact As Contact In objects.OfType(Of Contact)()
            contact.InvalidateSubCollections()
        Next
        ApplyDataSource(True)
    End Sub

    ''' <summary>
    ''' Captions come from the user-defined labels for the two type fields. Each column has its own
    ''' Try, so a failure on Types1 still lets Types2 be renamed, and errors are ignored.
    ''' </summary>
    Protected Overrides Sub UpdateTypesColumnName()
        Dim col As GridEXColumn
        Try
            col = Me.GridEX.CurrentTable.Columns("Types1")

            If col IsNot Nothing Then
                col.Caption = UserFieldsHelper.GetUserDefinedValue(CommonData.UserDefinedFieldId.Type1)
            End If
        Catch
        End Try
        Try
            col = Me.GridEX.CurrentTable.Columns("Types2")

            If col IsNot Nothing Then
                col.Caption = UserFieldsHelper.GetUserDefinedValue(CommonData.UserDefinedFieldId.Type2)
            End If
        Catch
        End Try
    End Sub


    Private Sub GridEX_LayoutLoad(ByVal sender As Object, ByVal e As EventArgs) Handles GridEX.LayoutLoad

    End Sub

    Private Sub GridEX_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles GridEX.Layout

    End Sub

    ''' <summary>
    ''' Anything that is not a Contact is dropped before wrapping.
    ''' </summary>
    Protected Overrides Function WrapNewDataSource(ByVal obj As System.Collections.Generic.IEnumerable(Of Object)) As Object
        Return New Contacts(obj.OfType(Of Contact)(), False)
    End Function

    Public Overrides ReadOnly Property ObjectType() As ObjectType
        Get
            Return ObjectType.Contacts
        End Get
    End Property

    Private Sub ContactsUnboundGridEXView_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Types and products get value lists from the cache, sorted, with ids as values and names as
    ''' display text. Owner uses the full name as both value and text, so owner filters compare
    ''' names. All other fields fall back to the base drop-down filling.
    ''' </summary>
    Private Sub FilterEditor1_FetchFieldValues(ByVal sender As Object, ByVal e As Janus.Windows.FilterEditor.FetchFieldValuesEventArgs) Handles FilterEditor1.FetchFieldValues

        Dim str As String = e.FilterCondition.Field.Key

        Select Case str
            Case "Types1"
                e.HasValueList = Janus.Windows.FilterEditor.TriState.True
                e.ValueList = New GridEXValueListItemCollection
                For Each obj As ContactTypeInfo In GlobalCache.Instance.GetContactTypeList.AsSorted(False)
                    e.ValueList.Add(obj.ContactTypeId, obj.Name)
                Next
            Case "Types2"
                e.HasValueList = Janus.Windows.FilterEditor.TriState.True
                e.ValueList = New GridEXValueListItemCollection
                For Each obj As ContactProductInfo In GlobalCache.Instance.GetContactProductList.AsSorted(False)
                    e.ValueList.Add(obj.ContactProductId, obj.Name)
                Next
            Case "Owner"
                e.HasValueList = Janus.Windows.FilterEditor.TriState.True
                e.ValueList = New GridEXValueListItemCollection
                For Each obj As UserInfo In GlobalCache.Instance.GetUserListFull
                    e.ValueList.Add(obj.FullName, obj.FullName)
                Next
            Case Else
                FillFilterDropDown(e)
        End Select

    End Sub

    ''' <summary>
    ''' Both type columns must exist after InitializeComponent, since they are used without a null
    ''' check. They sort by their underlying value using the FormattableGuids comparer rather than
    ''' by the displayed text.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Dim col As GridEXColumn
        'Types columns sorting
        col = Me.GridEX.RootTable.Columns("Types1")
        col.CompareTarget = ColumnCompareTarget.Value
        col.SortComparer = New WellaBex.BusinessLayer.FormattableGuids.Comparer
        col = Me.GridEX.RootTable.Columns("Types2")
        col.CompareTarget = ColumnCompareTarget.Value
        col.SortComparer = New WellaBex.BusinessLayer.FormattableGuids.Comparer
    End Sub
End Class
