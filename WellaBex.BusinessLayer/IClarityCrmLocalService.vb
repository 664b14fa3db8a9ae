Imports System.ServiceModel

''' <summary>
''' defines a WCF interface for a local service that runs on the same
''' user PC as the UI
''' </summary>
<ServiceContract()> _
Public Interface IClarityCrmLocalService

    ''' <summary>
    ''' for each queried Smtp address, looks at Contact and Account table to see if such a contact exists
    ''' and if yes, whether they are currerntly synched with an outlook public folder
    ''' </summary>
    ''' <param name="smtpAddresses">
    ''' an array of string arrays of smtp addresses; null array elements
    ''' are always accepted and always matched with empty string 
    ''' </param>
    ''' <returns></returns>
    <OperationContract()> _
    Function GetSaveActivityTo(smtpAddresses As String()()) As String()


    ''' <summary>
    ''' saves given information as a Crm email activity NO SYNC
    ''' </summary>
    ''' <param name="smtpMoniker">who or what Smtp app is calling</param>
    ''' <param name="filePath">if not null, message body</param>
    ''' <param name="subject"></param>
    ''' <param name="dt"></param>
    ''' <param name="notes"></param>
    ''' <param name="smtpAddresses"></param>
    ''' <returns>one dimentional array of CRM account and/or contact IDs</returns>
    <OperationContract()> _
    Function SaveEmailActivity(smtpMoniker As String, 
                               filePath As String,
                               subject As String,
                               dt As Date,
                               notes As String,
                               smtpAddresses As String()) As Guid()

End Interface
