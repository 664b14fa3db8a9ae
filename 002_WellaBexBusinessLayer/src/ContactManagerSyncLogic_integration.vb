Imports WellaBex.Integration.Outlook.OutlookSync.DataContracts

Partial Public Class ContactManagerSyncLogic

	''' <summary>
	''' Outlook contacts waiting to be written into Clarity.
	''' </summary>
	Private importContacts As New List(Of OutlookContactInfo)

	' this is used to store which contact has been changed with which contact - the contact with changed Clarity ID is updated with the contact from the outlook
	Private changedContactIds As New Dictionary(Of Guid, OutlookContactInfo)

End Class
