Imports System.Runtime.Serialization

Namespace ServiceContracts

    ''' <summary>
    ''' A page of audit entries, the page it is and, when asked for, the total record count.
    ''' </summary>
    <DataContract(Namespace:="http://schemas.datacontract.org/2004/07/WellaBex.Wcf.Interface.ServiceContracts")>
    Public Class AuditObjectResponse
        <DataMember>
        Public Property ResponseData As AuditObjectData()
        <DataMember>
        Public Property PagingInfo As PagingInfo
        <DataMember>
        Public Property TotalRecordCount As Integer
    End Class
End Namespace
