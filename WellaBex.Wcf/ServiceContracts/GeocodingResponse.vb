Imports System.Runtime.Serialization

Namespace ServiceContracts
<DataContract(Namespace:="http://schemas.datacontract.org/2004/07/WellaBex.Wcf.Interface.ServiceContracts")>
Public Structure GeocodingResponse
    ''' <summary>
    ''' The wire name stays ObjectID while the CLR property is ObjectId, so the property can be
    ''' renamed without changing the contract.
    ''' </summary>
    <DataMember(Name:="ObjectID")>
    Public Property ObjectId As Guid

    <DataMember()>
    Public Property Latitude As Double

    <DataMember()>
    Public Property Longitude As Double

    <DataMember()>
    Public Property Success As Boolean

    <DataMember()>
    Public Property ErrorMessages As String()

End Structure
End Namespace
