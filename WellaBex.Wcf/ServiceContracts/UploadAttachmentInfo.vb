Imports System.Runtime.Serialization

Namespace ServiceContracts

    ''' <summary>
    ''' Data contract of IClientDataService; the client reads none of its members.
    ''' </summary>
    <DataContract(Namespace:="http://schemas.datacontract.org/2004/07/WellaBex.Wcf.Interface.ServiceContracts")>
    Public Class UploadAttachmentInfo
    End Class
End Namespace
