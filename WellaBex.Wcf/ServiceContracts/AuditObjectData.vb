Imports System.Runtime.Serialization

Namespace ServiceContracts

    ''' <summary>
    ''' One audit entry; Data is its text.
    ''' </summary>
    <DataContract(Namespace:="http://schemas.datacontract.org/2004/07/WellaBex.Wcf.Interface.ServiceContracts")>
    Public Class AuditObjectData
        <DataMember>
        Public Property Data As String
    End Class
End Namespace
