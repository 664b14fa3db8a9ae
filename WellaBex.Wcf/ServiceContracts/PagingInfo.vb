Imports System.Runtime.Serialization

Namespace ServiceContracts

    ''' <summary>
    ''' A page of records: Length records from the zero-based StartRecord.
    ''' </summary>
    <DataContract(Namespace:="http://schemas.datacontract.org/2004/07/WellaBex.Wcf.Interface.ServiceContracts")>
    Public Structure PagingInfo
        <DataMember>
        Public Property StartRecord As Integer
        <DataMember>
        Public Property Length As Integer
    End Structure
End Namespace
