''' <summary>
''' Mail sending modes; Outlook and Smtp are aliases of UseOutlook and Custom, and MailTo is 2.
''' </summary>
Public Enum SmtpMode
	UseOutlook = 0
	Gmail = 1
	Custom = -1
	Outlook = UseOutlook
	Smtp = Custom
	MailTo = 2
End Enum
