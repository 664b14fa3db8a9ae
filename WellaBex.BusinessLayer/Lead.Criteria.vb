Partial Public Class Lead

	''' <summary>
	''' Finds the lead of an e-mail recipient: by e-mail or phone first, then by company and name.
	''' </summary>
	<Serializable()> _
	Private Class EmailInfo
		Public Info As Integration.Outlook.OutlookSync.DataContracts.EmailRecipientInfo
		Public CompanyName As String
		Public PhoneNumber As String
		Public LeadSourceID As Guid
	End Class

End Class
