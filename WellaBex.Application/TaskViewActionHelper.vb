' Runs task-view commands on the rows selected in a ContentViewControl: logging activities,
' creating activities and meetings, emailing or mail-merging contacts, and completing tasks. The
' control is held only through a WeakReference, and each command reads the selection or current
' item from it at call time. Contact commands share GetContactsObjects, a lazy sequence that turns
' selected rows into Contact objects, while task commands filter the selection by type. After
' saving, commands add new items to the root tasks folder and refresh the parent view or main
' form.
Imports WellaBex.CommonData.Objects
Imports WellaBex.CommonData.ObjectTypeID
Imports WellaBex.BusinessLayer
Imports WellaBex.BusinessLayer.BusinessObjects
Imports WellaBex.BusinessLayer.Services
Imports WellaBex.WinControls.JanusControls
Imports WellaBex.Windows.Desktop.ObjectFactories
Imports GCF
Imports WellaBex.LegacyCOM.Clarity
Imports WellaBex.Application.CustomFieldsHelper
Imports WellaBex.WinControls.Integration
Imports WellaBex.CommonData
Imports Csla

Imports Task = WellaBex.BusinessLayer.Task

Partial Friend Class TaskViewActionHelper
	Sub New(ByVal parent As ContentViewControl)
		' A WeakReference does not keep the control alive, so Parent returns Nothing once the
		' control has been collected.
		Me._parent = New WeakReference(parent)
	End Sub
	Private _parent As WeakReference
	Private ReadOnly Property Parent() As ContentViewControl
		Get
			Return DirectCast(Me._parent.Target, ContentViewControl)
		End Get
	End Property

	Private ReadOnly Property SelectedItems() As IEnumerable
		Get
			Return Parent.SelectedItems
		End Get
	End Property

	Private ReadOnly Property ParentForm() As Form
		Get
			Return Parent.ParentForm
		End Get
	End Property

	Public Sub LogActivity()

		If Not WellaBexApp.HasAccessToModule(WellaBex.CommonData.ObjectTypeID.ActivityID, AccessPermissionLevels.create) Then
			WellaBexApp.ShowWarning("You do not have permissions to create activities")
			Return
		End If

		' A HashSet gives each contact one activity even if it appears in several rows. For
		' example, rows for contacts A, A and B give two ids and group mode. Rows with an empty
		' ContactId are skipped, and each selected row must implement IContactRefObject or the
		' DirectCast throws.
		Dim contacts As New HashSet(Of Guid)


		For Each row In Parent.SelectedItems
			Dim contactId As Guid = DirectCast(row, IContactRefObject).ContactId
			If contactId <> Guid.Empty Then
				contacts.Add(contactId)
			End If
		Next
		Using frmLogActivity As New LogActivityDataForm
			Dim dataObj As Activity = Activity.NewActivity(False)
			dataObj.CompletedDate = DateTime.Now
			frmLogActivity.SetCompletedDateAsNow()
			If contacts.Count > 1 Then
				frmLogActivity.Text = "Group Log Activity"
				frmLogActivity.EnableContactCombo(False)
			Else
				frmLogActivity.Text = "Log Activity"
				' With zero or one contact the form edits dataObj directly, and FirstOrDefault
				' yields Guid.Empty when no contact was found.
				dataObj.ContactId = contacts.FirstOrDefault()
			End If
			frmLogActivity.ActivityObject = dataObj
			Select Case frmLogActivity.ShowDialog(ParentForm)
				Case DialogResult.OK
					Dim added As New List(Of Activity)
					If contacts.Count <= 1 Then
						frmLogActivity.ActivityObject.SaveObject()
						added.Add(frmLogActivity.ActivityObject)
					Else
						' Group mode saves one new activity per contact and copies the form's
						' entries onto each through UpdateActivity. dataObj only backs the form
						' here and is deleted if it was ever saved.
						For Each oneContactId In contacts
							Dim newActivity As Activity = Activity.NewLoneActivity(oneContactId)
							frmLogActivity.UpdateActivity(newActivity)
							newActivity.Save()
							added.Add(newActivity)
						Next
						If Not dataObj.IsNew Then
							dataObj.DeleteObject()
						End If
					End If
					' Saved activities are copied to Task objects so the tasks folder shows them
					' without reloading, and then the filter and main-form tabs are refreshed.
					Dim createdTasks() As Task = added.Select(Function(ax) Task.Copy(ax)).ToArray()

					WellaBexApp.RootFolder.TasksFolder.AppendToDataProvider(createdTasks)
					Parent.ApplyCustomFilter()
					WellaBexApp.MainForm.UpdateCurrentBindings()
					WellaBexApp.MainForm.UpdateActivitiesTab()
			End Select
		End Using
	End Sub

	Public Sub NewActivity()
		Dim contact As IContactRefObject
		Dim contactId As Guid
		' Uses the current item rather than the selection, and passes Guid.Empty to AddNew when
		' that item carries no contact.
		contact = TryCast(Parent.CurrentItem, IContactRefObject)
		contactId = Guid.Empty
		If contact IsNot Nothing Then
			contactId = contact.ContactId
		End If
		Dim folder As TasksFolderBase = WellaBexApp.RootFolder.TasksFolder
		folder.AddNew(ParentForm, contactId)
	End Sub
	Public Sub NewMeeting(context As CreateMeetingContext)
		Dim folder As MeetingsFolder = WellaBexApp.RootFolder.MeetingsFolder
		Dim newTask = folder.AddNew(Me.ParentForm, context)
		' Only a non-Nothing result from AddNew is appended, but the drop-down columns are
		' refreshed either way.
		If newTask IsNot Nothing Then
			WellaBexApp.RootFolder.TasksFolder.AppendToDataProvider(newTask)
		End If
		Me.Parent.UpdateDropDownColumns(True)
	End Sub

	Private Function GetTasks() As IEnumerable(Of ITaskData)
		Return SelectedItems.OfType(Of ITaskData)()
	End Function

	''' <summary>
	''' Makes four passes, part -2 to 1. Passes below zero take nothing. Part 0 takes every row
	''' with a contact, and part 1 the rows without a contact whose GetCustomFieldId() is 0.
	''' Repeats are not removed.
	''' </summary>
	Private Iterator Function GetContactsObjects() As IEnumerable(Of Contact)
		'Sequence along different columns should go a) Primary contact b) Other Contacts
		Dim part As Integer = -2
		While part <= 1
			For Each row As IContactRefObject In SelectedItems.OfType(Of IContactRefObject)().Where(
				Function(c) part = 0 AndAlso c.ContactId <> Guid.Empty OrElse part >= 0 AndAlso c.GetCustomFieldId() = 0 _
							  AndAlso If(part = 0 Xor c.ContactId <> Guid.Empty, False, True))
				' In part 1 the row has no contact, so the lookup receives Guid.Empty. Because
				' this is an iterator, each enumeration repeats every lookup.
				Yield ContactDataHelper.GetObject(Of Contact)(row.ContactId)
			Next
			part += 1
		End While
	End Function

	Public Sub EmailContacts()
		Dim contacts As Contact() = GetContactsObjects().Where(
			Function(c) Not String.IsNullOrEmpty(c.Email)).ToArray()
		If contacts.Count() < 1 Then
			WellaBexApp.Show("No contacts are selected or none of the contacts have email address", _
							 ParentForm.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
			Exit Sub
		End If
		Using emailContacsController As IEmailContactsController = GCF.ServiceMap.CreateService(Of IEmailContactsController)()
			emailContacsController.Init(contacts)
			emailContacsController.DoShowAndSend(ParentForm)
		End Using
	End Sub

	Public Sub MailMergeContacts()
		' The sequence is lazy, so Count() runs every lookup once and any later enumeration by the
		' dialog runs them again.
		Dim contacts As IEnumerable(Of Contact) = GetContactsObjects()
		If contacts.Count() < 1 Then
			WellaBexApp.Show("No contacts are selected", _
							 ParentForm.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
			Exit Sub
		End If
		MailMergeDialog.ActOn(Nothing, contacts, Nothing, Parent)
	End Sub

	Public Sub MailMergeTasks()
		Dim tasks As IEnumerable(Of ITaskData) = GetTasks()
		If tasks.Any() Then
			MailMergeDialog.ActOn(tasks, Nothing, Nothing, Parent)
		End If
	End Sub

	Public Sub CompleteTasks()
		' Rows that are not Task objects are skipped, and each task is saved on its own. The
		' folder is reloaded once after the loop.
		For Each t As Task In SelectedItems.OfType(Of Task)()
			t.Status = "Completed"
			WellaBexApp.SaveUIObject(t)
		Next
		WellaBexApp.MainForm.LoadCurrentFolder()
	End Sub
End Class
