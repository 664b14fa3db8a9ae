' Implements the lead list's menu and hotkey commands: duplicate, convert, print labels, mail
' merge, email, log activity, new meeting, new task and group edit. Every command starts from the
' view's current selection through SelectedLeads, which reads the Control field, so Control must
' be set before any command runs. Commands that hand contact data to dialogs first refetch the
' selected leads through the global cache and drop any the cache does not return. Commands that
' create or change records save them and then ask the main form to refresh the current folder, the
' activities tab or the bindings.
Imports System.Collections.Generic
Imports CA = System.Configuration
Imports WellaBex.BusinessLayer
Imports System.Linq
Imports WellaBex.CommonData.DataManagement
Imports JanusP = WellaBex.WinControls.JanusPublics

''' <summary>
''' This class is a helper class for LeadView (ContentView) to implement popup menu commands and hotkeypress commands.
''' </summary>
''' <remarks></remarks>
Public Class LeadViewActionHelper

    ''' <summary>
    ''' The view that supplies the selection, the parent window, the object type ID and the detail
    ''' field list to every command. Nothing in this class assigns it, so the owner must set it
    ''' first.
    ''' </summary>
    Public Control As ContentViewControl

    ''' <summary>
    ''' Returns a new lead filled from source by DuplicateFrom with its second argument True.
    ''' Nothing is saved here, and the caller decides what to do with the copy.
    ''' </summary>
    Public Function DuplicateSelectedObject(ByVal source As Lead) As Lead
        Dim target As Lead
        target = Lead.NewLead
        target.DuplicateFrom(source, True)
        Return target
    End Function

    ''' <summary>
    ''' Builds, but does not show, an add-new lead form titled "Duplicate Lead" with source as its
    ''' data source.
    ''' </summary>
    Public Function DuplicateForm(ByVal source As Lead) As DataForm
        Dim form = New LeadsDataForm(DataFormMode.AddNew)
        form.Text = "Duplicate Lead"
        form.DataSource = source
        Return form
    End Function

    ''' <summary>
    ''' Note that this method checks the original selected objects (from PropertyGrid) against Cached list of Lead object and not the original.
    ''' If original Lead selection is used (source), it may be stale.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function RefetchLeads() As IEnumerable(Of Lead)
        ' Select and Where are deferred, so the cache is queried each time the result is
        ' enumerated. Any lead for which Refetch returns Nothing is dropped, so the result can be
        ' shorter than the selection.
        Return SelectedLeads().Select(Function(x) GlobalCache.Instance.Refetch(x, False)).Where(Function(x) x IsNot Nothing)
    End Function

    Private Function SelectedLeads() As IEnumerable(Of Lead)
        ' Items of any type other than Lead are skipped. The query is deferred and reflects the
        ' selection at the moment it is enumerated.
        Return Control.SelectedItems.OfType(Of Lead)()
    End Function

    ''' <summary>
    ''' Owner window for every dialog and message box opened by these commands.
    ''' </summary>
    Protected ReadOnly Property ParentForm() As System.Windows.Forms.Form
        Get
            Return Me.Control.ParentForm
        End Get
    End Property

    Public Function ConvertLead() As Lead
        ' Only the first selected lead is converted. The method returns that lead when the convert
        ' form reports success, and Nothing when the selection is empty or conversion returns
        ' False.
        Dim selected As Lead = SelectedLeads().FirstOrDefault
        If selected Is Nothing Then Return Nothing
        If ConvertLeadForm.ConvertLead(selected, ParentForm) Then Return selected
        Return Nothing
    End Function

    Public Sub PrintLabels()
        ' Copies the refetched leads into a list so the dialog gets a fixed set. The dialog opens
        ' only if at least one lead survived the refetch; otherwise the command does nothing and
        ' shows no message.
        Dim contacts = New List(Of IContactInfo)(RefetchLeads().Cast(Of IContactInfo))
        If contacts.Any Then PrintLabelsDialog.ActOn(contacts, Control)
    End Sub


    ''' <summary>
    ''' The dialog collects the activity fields once, and then a separate activity is created and
    ''' saved for every selected lead.
    ''' </summary>
    Public Sub LogActivity()
        'get leads
        Dim leads As Lead() = SelectedLeads.ToArray()
        If leads.Count = 0 Then
            WellaBexApp.Show(ParentForm, "No selected leads. Please select 1 or more leads for this operation.", _
                                WellaBexApp.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Using activityForm As New LogActivityDataForm
            activityForm.DisableContactCombo()
            ' The first lead's activity is created before the dialog so the form has an object to
            ' bind to. CompletedDate defaults to the current time.
            Dim activity1 = leads(0).GetActivities.AddNew
            activity1.CompletedDate = Now
            ' With one lead, the source object is linked before the dialog. With several leads it
            ' is left unset here, because each lead gets its own link at save time.
            If leads.Count = 1 Then
                activityForm.Text = "Log Activity"
                activity1.SetSourceObject(leads(0).LeadID, Control.ObjectTypeID)
            Else
                activityForm.Text = "Group Log Activity"
            End If
            activityForm.ActivityObject = activity1
            If activityForm.ShowDialog(ParentForm) = DialogResult.OK Then
                ' Keeps one connection open across all the saves; it is released when the loop
                ' ends or throws.
                Using ConnectionManager.DatabaseHelperInstance.LockOpenConnection()
                    For i As Integer = 0 To leads.Length - 1
                        Dim currentLead = leads(i)

                        Dim currentActivity As Activity
                        ' Index 0 reuses the activity the dialog was bound to, and every other
                        ' lead gets a new activity from its own collection. With 3 leads this
                        ' gives the bound activity plus 2 new ones, so 3 saves in total.
                        If i = 0 Then
                            currentActivity = activity1
                        Else
                            currentActivity = currentLead.GetActivities.AddNew
                        End If
                        ' The dialog's values are copied onto each activity, so all of them share
                        ' those fields. The SetSourceObject call after it then overrides the link,
                        ' including the ContactID, for each lead.
                        activityForm.UpdateActivity(currentActivity)
                        currentActivity.SetSourceObject(currentLead.LeadID, Control.ObjectTypeID, currentLead.ContactID)
                        currentActivity.SaveObject()
                    Next
                End Using
                ' Refreshes the main form only after every activity has been saved.
                WellaBexApp.MainForm.UpdateCurrentFolder(True)
                WellaBexApp.MainForm.UpdateActivitiesTab()
            Else
                ' On cancel, the unsaved activity created on the first lead is removed, so the
                ' lead does not keep an empty entry.
                activity1.Delete()
            End If
        End Using
    End Sub

    Public Sub NewMeeting()
        ' get leads
        Dim leads As Lead() = SelectedLeads.ToArray()
        If leads.Count = 0 Then
            WellaBexApp.Show(ParentForm, "No selected leads. Please select a lead for this operation.", _
                                WellaBexApp.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' All selected leads go into one meeting context as its references, so a single meeting is
        ' created for the whole selection.
        Dim ctx = New CreateMeetingContext With {.Reference = leads.ToArray}
        ' The folder and activities tab are refreshed only when AddNew returns a meeting.
        If WellaBexApp.RootFolder.MeetingsFolder.AddNew(Me.ParentForm, ctx) IsNot Nothing Then
            WellaBexApp.MainForm.UpdateCurrentFolder(True)
            WellaBexApp.MainForm.UpdateActivitiesTab()
        End If
    End Sub

    Public Sub NewTask()
        ' The public command always creates tasks, never meetings.
        NewTask(False)
    End Sub

    Private Sub NewTask(ByVal modeMeeting As Boolean)
        Dim leads As Lead() = SelectedLeads.ToArray()
        If leads.Count = 0 Then
            WellaBexApp.Show(ParentForm, "No selected leads. Please select 1 or more leads for this operation.", _
                                WellaBexApp.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' Keys the selection by LeadID so each returned task can be matched back to its lead.
        ' ToDictionary throws if two selected leads share a LeadID.
        Dim selectedLeadsIDs = leads.ToDictionary(Function(x) x.LeadID)
        ' Passes every selected ID, the view's object type and one of the selected leads to the
        ' task form, which builds the task objects.
        Dim tasks = TaskAppointmentsForm.CreateNewTasks(Me.ParentForm, modeMeeting, Nothing, _
                                                        selectedLeadsIDs.Keys.ToArray, _
                                                        Control.ObjectTypeID, selectedLeadsIDs.Values.First)
        ' If the form returns Nothing or no tasks, nothing is saved or refreshed.
        If tasks IsNot Nothing AndAlso (tasks.Any) Then
            For Each createdTask In tasks
                ' A task is added to a lead's task collection only when its LeadID matches a
                ' selected lead. Every returned task is saved either way.
                If selectedLeadsIDs.ContainsKey(createdTask.LeadID) Then selectedLeadsIDs(createdTask.LeadID).GetTasks.Add(createdTask)
                WellaBexApp.SaveUIObject(createdTask)
            Next
            WellaBexApp.MainForm.UpdateCurrentFolder(True)
            WellaBexApp.MainForm.UpdateActivitiesTab()
        End If
    End Sub

    Public Sub MailMerge()

        ' refetch leads as Lead objects may be stale after editing or its properties are not defined from GPFilter but needed for Lambda expression.
        Dim contacts = New List(Of IContactInfo)(RefetchLeads().Cast(Of IContactInfo))
        ' Exits without any message when no lead survived the refetch, unlike EmailContacts.
        If contacts.Count < 1 Then Exit Sub
        ' The view's detail field list is passed so that merge fields can include custom detail
        ' fields.
        MailMergeDialog.ActOn(Nothing, contacts, Control.GetDetailFieldsList(), Me.Control)
    End Sub

    Public Sub EmailContacts()

        ' refetch leads as Lead objects may be stale after editing 
        Dim contacts = New List(Of IContactInfo)(RefetchLeads().Where(Function(c) c IsNot Nothing AndAlso Not String.IsNullOrEmpty(c.Email)).Cast(Of IContactInfo))
        ' One message covers both cases: an empty selection, and a selection where no lead has an
        ' email address.
        If contacts.Count < 1 Then
            WellaBexApp.Show("No contacts are selected or none of the contacts have email address", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' The controller comes from the service map and is disposed when the send dialog closes.
        ' Init must run before DoShowAndSend.
        Using emailController = GCF.ServiceMap.CreateService(Of IEmailContactsController)
            emailController.Init(contacts)
            emailController.DoShowAndSend(Me.ParentForm)
        End Using
    End Sub

    ''' <summary>
    ''' Here we modify by checking for changes against the original selection and update changes in case of Edit Lead object
    ''' then create Leads datafrom (groupedit) to accomodate updates
    ''' finally apply changes in a loop to update every original cached Lead object.
    ''' </summary>
    Public Function GroupEdit() As Boolean
        Dim tempLeads As New List(Of Lead)

        ' The ownership check runs over the whole selection before anything is shown. The first
        ' lead the user does not own aborts the command with False, and no lead is changed.
        For Each candidate In SelectedLeads()
            If Not Settings.IsOwner(candidate) Then
                WellaBexApp.Show("You do not have right to edit lead " & candidate.FullName)
                Return False
            End If
            tempLeads.Add(candidate)
        Next
        Dim leads As Lead() = tempLeads.ToArray
        ' get leads

        If (leads.Length < 2) Then
            ' Because any lead the user does not own aborts the command, this count is the size of
            ' the whole selection.
            WellaBexApp.Show("Two or more rows must be selected for group edit.", WellaBexApp.MessageCaption)
            Return False
        End If
        ' the lead that we will bind to the data form, used to set values
        Dim editLead As Lead = Lead.NewLead(NewObjectMode.AutoComplete)
        ' Holds the detail field values as they stand before the dialog. The merge step later
        ' compares each lead against this baseline.
        Dim oldLead As Lead = Lead.NewLead(NewObjectMode.AutoComplete)
        ' we know that we have at least one selected lead now
        Dim selectedLead As Lead = leads(0)
        ' The merged lead starts as a copy of the first lead. The loop below then blanks every
        ' field on which any other lead differs.
        editLead.DuplicateFrom(selectedLead, False)
        ' Sets the owner to the no-change marker, so at write-back the owner changes only if the
        ' user picks one in the form.
        editLead.EmployeeID = UserInfo.NO_USER_CHANGE.UserId
        If selectedLead.DetailDatas.Count > 0 Then
            For Each detailData As ObjectDetailData In selectedLead.DetailDatas
                Try
                    Dim selectedDetailData = detailData
                    ' EnsureItem is called on both the merged lead and the baseline, so each gets
                    ' an entry for every detail field of the first lead, with the same value.
                    editLead.DetailDatas.EnsureItem(selectedDetailData.DetailFieldId).FieldValue = detailData.FieldValue
                    oldLead.DetailDatas.EnsureItem(selectedDetailData.DetailFieldId).FieldValue = detailData.FieldValue
                Catch ex As Exception
                    ' ignore the exception thrown because of permissions on the detail field
                End Try
            Next
        End If
        ' for each selected lead, compare the value of each property
        ' if all selected leads have the same value in a property,
        ' set the lead's property to that value
        ' else set the lead's property to its initial value
        ' Start at element index 1, because we're using element 0 as the initial lead above
        For selectedLeadIndex As Integer = 1 To leads.Count - 1
            ' Once a field has been blanked, it stays blank. For example, with cities "Oslo",
            ' "Oslo", "Bergen", the city is still "Oslo" after the second lead and becomes "" at
            ' the third.
            Dim currentSelectedLead As Lead = leads(selectedLeadIndex)
            ' compare city, state, etc.
            ' set them only if they are all the same.
            If (currentSelectedLead.Address1 <> editLead.Address1) Then
                editLead.Address1 = ""
            End If
            If (currentSelectedLead.Address2 <> editLead.Address2) Then
                editLead.Address2 = ""
            End If
            If (currentSelectedLead.AddressCity <> editLead.AddressCity) Then
                editLead.AddressCity = ""
            End If
            If (currentSelectedLead.AddressCountry <> editLead.AddressCountry) Then
                editLead.AddressCountry = ""
            End If
            If (currentSelectedLead.AddressCountryName <> editLead.AddressCountryName) Then
                editLead.AddressCountryName = ""
            End If
            If (currentSelectedLead.AddressState <> editLead.AddressState) Then
                editLead.AddressState = ""
            End If
            If (currentSelectedLead.AddressZip <> editLead.AddressZip) Then
                editLead.AddressZip = ""
            End If
            ' For ID fields, Guid.Empty marks values that differ between leads.
            If currentSelectedLead.CampaignID <> editLead.CampaignID Then
                editLead.CampaignID = Guid.Empty
            End If
            If (currentSelectedLead.CompanyName <> editLead.CompanyName) Then
                editLead.CompanyName = ""
            End If
            If (currentSelectedLead.ContactName <> editLead.ContactName) Then
                ' A mixed contact name becomes a new ContactName, which the later IsEmpty check
                ' treats as not set.
                editLead.ContactName = New ContactName
            End If
            If (currentSelectedLead.Email <> editLead.Email) Then
                editLead.Email = ""
            End If
            If currentSelectedLead.EmployeeID <> editLead.EmployeeID Then
                editLead.EmployeeID = UserInfo.NO_USER_CHANGE.UserId
            End If
            If (currentSelectedLead.Fax <> editLead.Fax) Then
                editLead.Fax = ""
            End If
            If currentSelectedLead.LeadQualityID <> editLead.LeadQualityID Then
                editLead.LeadQualityID = Guid.Empty
            End If
            If currentSelectedLead.LeadSourceID <> editLead.LeadSourceID Then
                editLead.LeadSourceID = Guid.Empty
            End If
            If currentSelectedLead.LeadStageID <> editLead.LeadStageID Then
                editLead.LeadStageID = Guid.Empty
            End If
            If currentSelectedLead.LeadStatusID <> editLead.LeadStatusID Then
                ' Status uses BizUtils.NonExistingGuid instead of Guid.Empty as its mixed marker.
                ' At write-back only that marker skips the field, so a common Guid.Empty status is
                ' still applied.
                editLead.LeadStatusID = BizUtils.NonExistingGuid
            End If
            If (currentSelectedLead.Mobile <> editLead.Mobile) Then
                editLead.Mobile = ""
            End If
            If (currentSelectedLead.Notes <> editLead.Notes) Then
                editLead.Notes = ""
            End If
            If (currentSelectedLead.Phone <> editLead.Phone) Then
                editLead.Phone = ""
            End If
            If (currentSelectedLead.PhoneExt <> editLead.PhoneExt) Then
                editLead.PhoneExt = ""
            End If
            If currentSelectedLead.PreferredContactModeID <> editLead.PreferredContactModeID Then
                editLead.PreferredContactModeID = Guid.Empty
            End If
            If (currentSelectedLead.Salutation <> editLead.Salutation) Then
                editLead.Salutation = ""
            End If
            If (currentSelectedLead.Title <> editLead.Title) Then
                editLead.Title = ""
            End If
            If (currentSelectedLead.UniqueExternalID <> editLead.UniqueExternalID) Then
                editLead.UniqueExternalID = ""
            End If
            If (currentSelectedLead.Website <> editLead.Website) Then
                editLead.Website = ""
            End If
            If currentSelectedLead.EmployeeID <> editLead.EmployeeID Then
                editLead.EmployeeID = UserInfo.NO_USER_CHANGE.UserId
            End If
            If currentSelectedLead.ContactID <> editLead.ContactID Then
                editLead.ContactID = Nothing
            End If
            ' Only detail fields that already exist on the merged lead, which come from the first
            ' lead, are merged. A detail field found only on later leads is ignored.
            If currentSelectedLead.DetailDatas.Count > 0 Then
                For Each detailData As ObjectDetailData In currentSelectedLead.DetailDatas
                    Dim selectedDetailData = detailData
                    Dim firstDetailData As ObjectDetailData = editLead.DetailDatas.FirstOrDefault(Function(x) x.DetailFieldId = selectedDetailData.DetailFieldId)
                    If firstDetailData IsNot Nothing Then
                        ' The detail item combines its value with this lead's value, and the
                        ' baseline is then set to the combined value so it matches the merged
                        ' lead.
                        firstDetailData.ReplaceValueForGroupEditPrepare(selectedDetailData.FieldValue)
                        oldLead.DetailDatas.First(Function(x) x.DetailFieldId = selectedDetailData.DetailFieldId).FieldValue = firstDetailData.FieldValue
                    End If
                Next
            End If
        Next
        ' Opens the standard lead form in add-new mode with the group edit flag set. The height is
        ' fixed at 450 after the saved size is applied.
        Using leadForm = New LeadsDataForm(DataFormMode.AddNew)
            leadForm.Size = My.Settings.QuoteFormSize
            leadForm.Text = "Leads Group Edit"
            leadForm.uipBottom.Closed = True
            leadForm.IsGroupEdit = True
            leadForm.Height = 450
            leadForm.IsGroupEdit = True
            leadForm.DataSource = editLead

            ' Records which fields held a value common to all leads before the dialog. At
            ' write-back, a field is applied if it is now non-empty or was common before, so
            ' clearing a common value blanks it on every lead.
            Dim isAddress1Set As Boolean = Not String.IsNullOrEmpty(editLead.Address1)
            Dim isAddress2Set As Boolean = Not String.IsNullOrEmpty(editLead.Address2)
            Dim isCitySet As Boolean = Not String.IsNullOrEmpty(editLead.AddressCity)
            Dim isCountrySet As Boolean = Not String.IsNullOrEmpty(editLead.AddressCountry)
            Dim isCountryNameSet As Boolean = Not String.IsNullOrEmpty(editLead.AddressCountryName)
            Dim isStateSet As Boolean = Not String.IsNullOrEmpty(editLead.AddressState)
            Dim isZipSet As Boolean = Not String.IsNullOrEmpty(editLead.AddressZip)
            Dim isCampaignSet As Boolean = editLead.CampaignID <> Guid.Empty
            Dim isCompanySet As Boolean = Not String.IsNullOrEmpty(editLead.CompanyName)
            Dim isContactNameSet As Boolean = Not editLead.ContactName.IsEmpty
            Dim isEmailSet As Boolean = Not String.IsNullOrEmpty(editLead.Email)
            Dim isEmployeeIDSet As Boolean = editLead.EmployeeID <> UserInfo.NO_USER_CHANGE.UserId
            Dim isFaxSet As Boolean = Not String.IsNullOrEmpty(editLead.Fax)
            Dim isLeadQualitySet As Boolean = editLead.LeadQualityID <> Guid.Empty
            Dim isLeadSourceSet As Boolean = editLead.LeadSourceID <> Guid.Empty
            Dim isLeadStageSet As Boolean = editLead.LeadStageID <> Guid.Empty
            Dim isMobileSet As Boolean = Not String.IsNullOrEmpty(editLead.Mobile)
            Dim isPrefConModeSet As Boolean = editLead.PreferredContactModeID <> Guid.Empty
            Dim isTitleSet As Boolean = Not String.IsNullOrEmpty(editLead.Title)
            Dim isSalutationSet As Boolean = Not String.IsNullOrEmpty(editLead.Salutation)
            Dim isWebsiteSet As Boolean = Not String.IsNullOrEmpty(editLead.Website)
            Dim isPhoneNumberSet As Boolean = Not String.IsNullOrEmpty(editLead.Phone)
            Dim isPhoneExtensionSet As Boolean = Not String.IsNullOrEmpty(editLead.PhoneExt)
            Dim isNotesSet As Boolean = Not String.IsNullOrEmpty(editLead.Notes)

            Dim result As DialogResult = leadForm.ShowDialog(ParentForm)
            ' Cancel returns False before any lead is touched.
            If result <> DialogResult.OK Then Return False
            ' The wait dialog is closed in the Catch if a save fails, and after the form is
            ' disposed if every save succeeds.
            ActionHelper.ShowWait("Please wait...", ParentForm)
            Dim groupChangeUndo As New List(Of Object)

            Try
            For Each currentLead In leads

                ' For example, if the cities differed, the city shows blank; if the user leaves it
                ' blank, neither condition holds and each lead keeps its own city. If the user
                ' types "Oslo", every lead gets "Oslo".
                If Not String.IsNullOrEmpty(editLead.Address1) OrElse isAddress1Set Then
                    currentLead.Address1 = editLead.Address1
                End If
                If Not String.IsNullOrEmpty(editLead.Address2) OrElse isAddress2Set Then
                    currentLead.Address2 = editLead.Address2
                End If
                If Not String.IsNullOrEmpty(editLead.AddressCity) OrElse isCitySet Then
                    currentLead.AddressCity = editLead.AddressCity
                End If
                If Not String.IsNullOrEmpty(editLead.AddressCountry) OrElse isCountrySet Then
                    currentLead.AddressCountry = editLead.AddressCountry
                End If
                If Not String.IsNullOrEmpty(editLead.AddressCountryName) OrElse isCountryNameSet Then
                    currentLead.AddressCountryName = editLead.AddressCountryName
                End If
                If Not String.IsNullOrEmpty(editLead.AddressState) OrElse isStateSet Then
                    currentLead.AddressState = editLead.AddressState
                End If
                If Not String.IsNullOrEmpty(editLead.AddressZip) OrElse isZipSet Then
                    currentLead.AddressZip = editLead.AddressZip
                End If
                If editLead.CampaignID <> Guid.Empty OrElse isCampaignSet Then
                    currentLead.CampaignID = editLead.CampaignID
                End If
                If Not String.IsNullOrEmpty(editLead.CompanyName) OrElse isCompanySet Then
                    currentLead.CompanyName = editLead.CompanyName
                End If
                If Not editLead.ContactName.IsEmpty OrElse isContactNameSet Then
                    currentLead.ContactName = editLead.ContactName
                End If
                If Not String.IsNullOrEmpty(editLead.Email) OrElse isEmailSet Then
                    currentLead.Email = editLead.Email
                End If
                ' The owner is assigned only when the form holds a real user and not the no-change
                ' marker, so leaving the owner untouched keeps each lead's owner.
                If (editLead.EmployeeID <> Guid.Empty OrElse isEmployeeIDSet) And editLead.EmployeeID <> UserInfo.NO_USER_CHANGE.UserId Then
                    currentLead.EmployeeID = editLead.EmployeeID
                End If
                If Not String.IsNullOrEmpty(editLead.Fax) OrElse isFaxSet Then
                    currentLead.Fax = editLead.Fax
                End If
                If editLead.LeadQualityID <> Guid.Empty OrElse isLeadQualitySet Then
                    currentLead.LeadQualityID = editLead.LeadQualityID
                End If
                If editLead.LeadSourceID <> Guid.Empty OrElse isLeadSourceSet Then
                    currentLead.LeadSourceID = editLead.LeadSourceID
                End If
                If editLead.LeadStageID <> Guid.Empty OrElse isLeadStageSet Then
                    currentLead.LeadStageID = editLead.LeadStageID
                End If
                ' Status has no snapshot flag and is applied whenever it is not the mixed marker.
                If editLead.LeadStatusID <> BizUtils.NonExistingGuid Then
                    currentLead.LeadStatusID = editLead.LeadStatusID
                End If
                If editLead.PreferredContactModeID <> Guid.Empty OrElse isPrefConModeSet Then
                    currentLead.PreferredContactModeID = editLead.PreferredContactModeID
                End If
                If Not String.IsNullOrEmpty(editLead.Mobile) OrElse isMobileSet Then
                    currentLead.Mobile = editLead.Mobile
                End If
                If Not String.IsNullOrEmpty(editLead.Salutation) OrElse isSalutationSet Then
                    currentLead.Salutation = editLead.Salutation
                End If
                If Not String.IsNullOrEmpty(editLead.Title) OrElse isTitleSet Then
                    currentLead.Title = editLead.Title
                End If
                If Not String.IsNullOrEmpty(editLead.Website) OrElse isWebsiteSet Then
                    currentLead.Website = editLead.Website
                End If
                If Not String.IsNullOrEmpty(editLead.Phone) OrElse isPhoneNumberSet Then
                    currentLead.Phone = editLead.Phone
                End If
                If Not String.IsNullOrEmpty(editLead.PhoneExt) OrElse isPhoneExtensionSet Then
                    currentLead.PhoneExt = editLead.PhoneExt
                End If
                If Not String.IsNullOrEmpty(editLead.Notes) OrElse isNotesSet Then
                    currentLead.Notes = editLead.Notes
                End If
                If editLead.DetailDatas.Count > 0 Then
                    For Each detailData As ObjectDetailData In editLead.DetailDatas
                        Dim selectedDetailData = detailData
                        ' A selected lead with no item for a detail field in editLead
                        ' skips that field.
                        Dim currentDetailData As ObjectDetailData = currentLead.DetailDatas.FirstOrDefault(Function(x) x.DetailFieldId = selectedDetailData.DetailFieldId)
                        If currentDetailData IsNot Nothing Then
                            ' The merge gets both the edited detail value and the pre-dialog
                            ' baseline for the same field, so the detail item can tell what the
                            ' user changed.
                            currentDetailData.ReplaceValueForGroupEditMerge(detailData, _
                                                                            oldLead.DetailDatas.First(Function(x) x.DetailFieldId = selectedDetailData.DetailFieldId) _
                                                                            )
                        End If
                    Next
                End If
                ' Each lead is saved on its own. A failure partway leaves the earlier leads
                ' saved and closes the wait dialog.
                currentLead.SolidifyUpdate(True)
                currentLead.SaveObject()
            Next
            Catch
                ' Closes the wait dialog before rethrowing, so it does not stay open while the
                ' error propagates. The form is still disposed by its Using block.
                ActionHelper.CloseWait()
                Throw
            End Try
        End Using

        ' Runs only after every lead has been saved, and the command then returns True.
        WellaBexApp.MainForm.UpdateCurrentBindings()
        ActionHelper.CloseWait()

        Return True
    End Function

    ''' <summary>
    ''' Maps Nothing to an empty string and returns every other string unchanged.
    ''' </summary>
    Private Shared Function Nz(ByVal s As String) As String
        If s Is Nothing Then Return ""
        Return s
    End Function

End Class
