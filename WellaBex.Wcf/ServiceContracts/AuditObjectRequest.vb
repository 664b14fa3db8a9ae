Imports System.Runtime.Serialization

Namespace ServiceContracts

    ''' <summary>
    ''' What SearchAuditChanges looks for: the objects' ids or a search text, an optional
    ''' description filter and an optional date range.
    ''' </summary>
    <DataContract(Namespace:="http://schemas.datacontract.org/2004/07/WellaBex.Wcf.Interface.ServiceContracts")>
    Public Class AuditObjectRequest
        <DataMember>
        Public Property Ids As Guid()
        <DataMember>
        Public Property SearchData As String
        <DataMember>
        Public Property FilterDescription As String
        <DataMember>
        Public Property DateMin As Date?
        <DataMember>
        Public Property DateMax As Date?
    End Class
End Namespace
