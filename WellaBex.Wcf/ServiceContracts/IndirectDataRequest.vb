Imports System.Runtime.Serialization

Namespace ServiceContracts
<DataContract(Namespace:="http://schemas.datacontract.org/2004/07/WellaBex.Wcf.Interface.ServiceContracts")>
Public Class IndirectDataRequest
    <DataMember>
    Public Property SourceObjectTypeName As String

    ''' <summary>
    ''' SourceObjectTypeID is the wire name, so the CLR property name can change without breaking
    ''' the contract.
    ''' </summary>
    <DataMember(Name:="SourceObjectTypeID")>
    Public Property SourceObjectTypeId As Guid

    <DataMember>
    Public Property ForeignKeys As String()

    <DataMember>
    Public Property ForeignTables As String()

    ''' <summary>
    ''' An opaque byte payload; this type does not interpret it.
    ''' </summary>
    <DataMember>
    Public Property SerializedSourceObjects As Byte()
End Class
End Namespace
