Imports System.Runtime.Serialization

Namespace ServiceContracts
''' <summary>
''' Serializable in addition to DataContract also lets BinaryFormatter handle this type, as in the
''' Binary mode of GZipHelper.
''' </summary>
<Serializable()>
<DataContract(Namespace:="http://schemas.datacontract.org/2004/07/WellaBex.Wcf.Interface.ServiceContracts")>
Public Structure GeocodingRequest
    <DataMember()>
    Public Property ObjectID As Guid

    <DataMember()>
    Public Property Address As String

    <DataMember()>
    Public Property City As String

    <DataMember()>
    Public Property StateAbbrv As String

    <DataMember()>
    Public Property Zip As String

End Structure
End Namespace
