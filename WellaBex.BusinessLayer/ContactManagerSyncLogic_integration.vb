Imports WellaBex.Integration.Outlook.OutlookSync.DataContracts

Partial Public Class ContactManagerSyncLogic

	''' <summary>
	''' Outlook contacts waiting to be written into Clarity.
	''' </summary>
	Private importContacts As New List(Of OutlookContactInfo)

	' this is used to store which contact has been changed with which contact - the contact with changed Clarity ID is updated with the contact from the outlook
	Private changedContactIds As New Dictionary(Of Guid, OutlookContactInfo)

	''' <summary>
	''' The Clarity contacts of the sync by id, and by full name and first e-mail address for matching
	''' Outlook contacts that carry no Clarity id yet.
	''' </summary>
	Private mapContacts As New Dictionary(Of Guid, Contact)
	Private mapContactsByFullName As New Dictionary(Of String, Contact)
	Private mapContactsByEmail As New Dictionary(Of String, Contact)
	''' <summary>
	''' Clarity contacts waiting to be written to Outlook, by id.
	''' </summary>
	Private exportContacts As New Dictionary(Of Guid, Contact)

End Class
