' Reconciles Outlook contacts with Clarity contacts and copies Outlook appointment details onto
' tasks. ProcessImportContact matches each incoming Outlook contact to a Clarity contact by id,
' then full name, then first e-mail address. It uses the timestamps of both sides to decide
' whether the contact is queued for import into Clarity or the Clarity contact is queued for
' export to Outlook. It reads the lookup maps and queues of the partial class, and those maps must
' be filled before it runs. SaveContacts later writes back dirty contacts in one batch. Every
' decision is written to a per-instance audit listener, which Dispose flushes and releases.
Imports System.ComponentModel.Composition
Imports WellaBex.Integration.Outlook.OutlookSync
Imports System.Text
Imports System.Web
Imports System.Net.Mail
Imports System.ServiceModel
Imports System.ComponentModel
Imports System.ServiceModel.Description
Imports WellaBex.CommonData
Imports WellaBex.CommonData.MetaData
Imports System.Security.Cryptography
Imports System.IO
Imports WellaBex.Wcf.Interface
Imports WellaBex.Integration.Outlook.OutlookSync.DataContracts
Imports WellaBex.IntegrationServices

#If QUEUE Then
Imports WellaBex.LocalDb.EntityMessageQueue
#End If

Partial Public Class ContactManagerSyncLogic
	Implements IDisposable

	''' <summary>
	''' Permitted sync directions for one run; ProcessImportContact reads these flags to decide
	''' whether to import, export or skip.
	''' </summary>
	Private Structure SyncPars
		Public ImportNew As Boolean
		Public ExportNew As Boolean
		Public DeleteInClarity As Boolean
		Public DeleteInOutlook As Boolean
		Public UpdateInClarity As Boolean
		Public UpdateInOutlook As Boolean

		''' <summary>
		''' Can only clear flags, never set them; only the Clarity-side create, delete and edit
		''' rights are checked, so the Outlook-side flags stay as given.
		''' </summary>
		Public Sub ValidateSettings(ByVal objectTypeId As WellaBex.CommonData.ObjectTypeID)
			If ImportNew AndAlso (Not Settings.HasAccessToModule(objectTypeId, AccessPermissionLevels.Create)) Then ImportNew = False
			If DeleteInClarity AndAlso (Not Settings.HasAccessToModule(objectTypeId, AccessPermissionLevels.Delete)) Then DeleteInClarity = False
			If UpdateInClarity AndAlso (Not Settings.HasAccessToModule(objectTypeId, AccessPermissionLevels.Edit)) Then UpdateInClarity = False
		End Sub
	End Structure


	Public Event OnBeginLongOperation As EventHandler
	Public Event ProgressReported As EventHandler(Of LongOperationEventArgs)

	''' <summary>
	''' Shared across all instances, so assigning another implementation changes the day ranges for
	''' every sync; the default reads them from application settings.
	''' </summary>
	Public Shared SyncParameters As IOutlookRemoteManagerSyncParameters = New DefaultSyncParameters

	Private Class DefaultSyncParameters
		Implements IOutlookRemoteManagerSyncParameters

		ReadOnly Property DaysToSyncCalendarBack As Integer Implements IOutlookRemoteManagerSyncParameters.DaysToSyncCalendarBack
			Get
				Return My.Settings.OutlookSyncCalendarBack
			End Get
		End Property

		ReadOnly Property DaysToSyncCalendarForth As Integer Implements IOutlookRemoteManagerSyncParameters.DaysToSyncCalendarForth
			Get
				Return My.Settings.OutlookSyncCalendarForward
			End Get
		End Property

		ReadOnly Property DaysToSyncTasksBack As Integer Implements IOutlookRemoteManagerSyncParameters.DaysToSyncTasksBack
			Get
				Return My.Settings.OutlookSyncTaskBack
			End Get
		End Property

		ReadOnly Property DaysToSyncTasksForth As Integer Implements IOutlookRemoteManagerSyncParameters.DaysToSyncTasksForth
			Get
				Return My.Settings.OutlookSyncTaskForward
			End Get
		End Property
	End Class

	''' <summary>
	''' Created per instance and released in Dispose, so each sync object writes its own audit
	''' stream.
	''' </summary>
	Private auditListener As TraceListener = BizUtils.CreateAuditListener("SyncOutlook")

	Private contactSyncParameters As SyncPars

	''' <summary>
	''' Set is True even when dt has no value; readers such as UpdateTaskFromAppointment check Set
	''' and HasValue separately.
	''' </summary>
	Protected Shared Function CreateNullableDate(ByVal dt As System.Nullable(Of Date)) As NullableDate
		Return New NullableDate With {.Set = True, .DateTime = dt}
	End Function

	Public Sub Dispose() Implements IDisposable.Dispose
		Me.Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		' Flushed before disposal so buffered audit lines are written out.
		auditListener.Flush()
		auditListener.Dispose()
	End Sub

	Protected Sub RaiseBeginLongOperation(ByVal args As EventArgs)
		RaiseEvent OnBeginLongOperation(Me, EventArgs.Empty)
	End Sub

	''' <summary>
	''' Saves only dirty contacts inside one batch and one cache-invalidation lock; a failure on one
	''' contact is logged and the loop continues with the rest.
	''' </summary>
	Protected Sub SaveContacts(ByVal objs As WellaBex.BusinessLayer.Contacts)
		Using GCF.NotificationService.NotifyLongRunningStatus("Outlook Sync: saving Contacts", Me)
			Using batch = ConnectionManager.BatchAccumulator.MarkStartBatch(True)
				Using inv = GlobalCache.InvalidateCacheLock()
					For Each obj In objs
						If obj.IsDirty Then
							Try
								obj.SaveObject()
							Catch ex As Exception
								GCF.LogService.Notify(ex, String.Format("Unable to save contact {0} while Outlook sync", obj.FullName))
							End Try
						End If
					Next
				End Using
			End Using
		End Using
	End Sub

	Protected Sub RaiseProgressReported(ByVal args As LongOperationEventArgs)
		RaiseEvent ProgressReported(Me, args)
	End Sub

	''' <summary>
	''' Splits the Outlook street at the first newline into at most two lines, e.g. "12 Main St",
	''' newline, "Suite 4", newline, "Floor 2" gives Line1 "12 Main St" and Line2 "Suite 4",
	''' newline, "Floor 2"; an empty string clears both lines and Nothing changes nothing.
	''' </summary>
	Protected Shared Sub UpdateAddressStreet(ByVal addressStreet As String, ByVal addressCaption As String, ByVal emptyOnly As Boolean, ByVal noteBuilder As System.Text.StringBuilder, ByVal cx As IAddressLines)
		If addressStreet IsNot Nothing Then
			If Not emptyOnly OrElse (String.IsNullOrEmpty(cx.Line1) AndAlso String.IsNullOrEmpty(cx.Line2)) Then

				Dim str = addressStreet.Split(New String() {Environment.NewLine}, 2, StringSplitOptions.RemoveEmptyEntries)

				If str.Count > 0 Then
					cx.Line1 = str(0)
				Else
					cx.Line1 = ""
				End If

				If str.Count > 1 Then
					cx.Line2 = str(1)
				Else
					cx.Line2 = ""
				End If

			Else
				noteBuilder.AppendLine(String.Format("Outlook {1}: ""{0}""", addressStreet, addressCaption))
			End If
		End If
	End Sub

	''' <summary>
	''' fmt needs a {0} placeholder, e.g. "Contacts {0} imported" with True yields "Contacts will be
	''' imported".
	''' </summary>
	Private Shared Function getDesc(ByVal b As Boolean, ByVal fmt As String) As String
		Dim part As String
		If b Then part = "will be" Else part = "will NOT be"
		Return String.Format(fmt, part)
	End Function

	''' <summary>
	''' Treats Nothing as an empty sequence, so callers can count optional collections without a
	''' null check.
	''' </summary>
	Private Shared Function GetLen(Of T)(ByVal a As IEnumerable(Of T)) As Integer
		If a Is Nothing Then Return 0
		Return a.Count
	End Function

	''' <summary>
	''' Classifies one Outlook contact, adding to importContacts or exportContacts; the full-name
	''' map is tried before the e-mail map, so a name match wins.
	''' </summary>
	Private Sub ProcessImportContact(ByVal c As OutlookContactInfo, ByVal contactInfoUpdate As ObjectInfoUpdate)
		Dim existing As Contact
		If mapContactsByFullName IsNot Nothing AndAlso Not String.IsNullOrEmpty(c.FullName) AndAlso mapContactsByFullName.ContainsKey(c.FullName) Then
			existing = mapContactsByFullName(c.FullName)
		ElseIf mapContactsByEmail IsNot Nothing AndAlso Not String.IsNullOrEmpty(c.Email1Address) AndAlso mapContactsByEmail.ContainsKey(c.Email1Address) Then
			existing = mapContactsByEmail(c.Email1Address)
		Else
			existing = Nothing
		End If

		' Adopts the matched Clarity id so the rest of the method treats the contact as existing;
		' changedContactIds keeps the Outlook data under that id.
		If existing IsNot Nothing AndAlso existing.ContactId <> c.Id Then
			c.Id = existing.ContactId

			If contactSyncParameters.UpdateInOutlook AndAlso Not exportContacts.ContainsKey(existing.ContactId) Then
				changedContactIds(c.Id) = c
				' update in Outlook
				exportContacts.Add(existing.ContactId, existing)
			End If
		End If

		If mapContacts.ContainsKey(c.Id) Then
			Dim existingContact = mapContacts(c.Id)
			If existingContact.SyncToOutlookLocal Then
				' Outlook time minus Clarity time, e.g. Outlook 10:00:00 and Clarity 10:00:30 give
				' -30s, so Clarity is newer and is exported; anything within 15 seconds either way
				' is left alone.
				Dim diff = c.LastUpdated.Subtract(existingContact.LastModifiedTrackedUtc)

				auditListener.Write(String.Format("Resolving contact conflict for {0}/{1}, time difference is {2:0.#}s...", c.FullName, c.Id, diff.TotalSeconds))

				Dim importFromOutlook As Boolean? = Nothing

				If diff < -TimeSpan.FromSeconds(15) Then
					' clarity object is newer
					If contactSyncParameters.UpdateInOutlook Then
						Dim contact = mapContacts(c.Id)
						If Not exportContacts.ContainsKey(contact.ContactId) Then
							exportContacts.Add(contact.ContactId, contact) ' update to Outlook
							importFromOutlook = True
							auditListener.WriteLine("Clarity->Mail system")
						Else
							auditListener.WriteLine("already in exported Clarity->Mail system")
						End If
					Else
						auditListener.WriteLine("sync direction prohibited: Clarity->Mail system")
					End If

				ElseIf diff > TimeSpan.FromSeconds(15) Then
					If contactSyncParameters.UpdateInClarity Then
						importContacts.Add(c)
						importFromOutlook = False
						auditListener.WriteLine("Mail system->Clarity")
					Else
						auditListener.WriteLine("sync direction prohibited: Mail system->Clarity")
					End If

				Else
					auditListener.WriteLine("Time difference is less than 15 seconds, no action")
				End If

			Else
				auditListener.WriteLine(String.Format("Contact {0}/{1} has no SyncToOutlook flag, skipping", c.FullName, c.Id))
			End If

		Else
			' Unknown contacts are imported only when ImportNew is allowed, unless the same id is
			' in the delete list of contactInfoUpdate.
			If contactSyncParameters.ImportNew Then
				If contactInfoUpdate.DeleteObjects IsNot Nothing AndAlso contactInfoUpdate.DeleteObjects.Any(Function(x) x.ID = c.Id) Then
					' contact has been updated in Outlook and deleted from Clarity
					auditListener.WriteLine(String.Format("Contact {0}/{1}@{2} has been deleted in Clarity and will NOT be imported", c.FullName, c.Id, c.CompanyName))
				Else
					auditListener.WriteLine(String.Format("Contact {0}/{1}@{2} is new and will be imported", c.FullName, c.Id, c.CompanyName))
					importContacts.Add(c)
				End If
			End If
		End If
	End Sub

	Public Sub TestConnection()
	End Sub

	''' <summary>
	''' Fields are overwritten only when Outlook supplies a value; for recipients, the last one that
	''' resolves to a Clarity contact sets ContactId.
	''' </summary>
	Private Shared Sub UpdateTaskFromAppointment(ByVal mappedTask As Task, ByVal c As OutlookAppointmentInfo)
		If c.ReminderSet.HasValue Then
			mappedTask.RemEnabled = c.ReminderSet.Value
			mappedTask.RemInterval = TimeSpan.FromMinutes(c.ReminderMinutesBeforeStart)
		End If

		If c.Recipients IsNot Nothing Then
			For Each r In c.Recipients
				Dim existingContact = Contact.GetContact(r)
				If existingContact IsNot Nothing Then
					mappedTask.ContactId = existingContact.ContactId
				End If
			Next
		End If

		If Not BizUtils.IsEmpty(c.Location) Then
			mappedTask.Location = c.Location
		End If

		' Assigned before the dates so AdjustTime uses the new all-day flag.
		mappedTask.AllDayEvent = c.AllDayEvent

		If c.Start.Set Then
			If c.Start.DateTime.HasValue Then
				mappedTask.StartDate = BizUtils.AdjustTime(c.Start.DateTime.Value, mappedTask.StartDate, mappedTask.AllDayEvent)
			End If
		End If

		If c.End.Set Then
			If c.End.DateTime.HasValue Then
				mappedTask.EndDate = BizUtils.AdjustTime(c.End.DateTime.Value, mappedTask.EndDate, mappedTask.AllDayEvent)
			End If
		End If


		If Not BizUtils.IsEmpty(c.Subject) Then
			mappedTask.NameText = c.Subject
		End If

		If Not BizUtils.IsEmpty(c.Body) Then
			mappedTask.Notes = c.Body
		End If
	End Sub

	Public ReadOnly Property OkToRun As Boolean
		Get
			Return True
		End Get
	End Property

End Class
