' WCF service contract through which Outlook items are imported, email recordings are started and
' updated, and contacts, accounts and the active object are read or updated. Only members marked
' OperationContract are exposed to clients, and their parameter and return types must be
' serializable by WCF.
Imports System.ServiceModel
Imports WellaBex.Integration.Outlook.OutlookSync.DataContracts

<ServiceContract>
Public Interface IClarityAppService

    <OperationContract>
    Function ImportOutlookItems(items As OutlookItemInfo()) As ImportOutlookItemResult()

    <OperationContract>
    Function StartRecordingEmails(callerSession As Guid, Mark As ObjectMark, Subject As String, Body As String, dt As DateTime, EmailFrom As EmailAddress(), EmailTo As EmailAddress(), attachments As LocalAttachment()) As Guid()

    <OperationContract>
    Sub UpdateRecordingEmails(callerSession As Guid, attachments As LocalAttachment())

    <OperationContract>
    Function GetActiveObjectMoniker() As WellaBex.BusinessLayer.UiApiActiveObjectMoniker

    <OperationContract>
    Function GetContacts(ids As Guid(), stubOnly As Boolean) As UiApiContact()

    <OperationContract>
    Function GetAccounts(ids As Guid(), stubOnly As Boolean) As UiApiAccount()

    <OperationContract>
    Sub UpdateContact(contactObj As UiApiContact)

End Interface
