Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports System.ServiceModel.Description

Namespace ServiceContracts

    ''' <summary>
    ''' Being a structure, CompressionMode is always present with its enum default when unset, so
    ''' CompressionSpecified tells whether it holds a chosen value.
    ''' </summary>
    <DataContract(Namespace:="http://schemas.datacontract.org/2004/07/WellaBex.Wcf.Interface.ServiceContracts")>
    Public Structure CompressionMode
        <DataMember>
        Public Property CompressionSpecified As Boolean
        <DataMember>
        Public Property CompressionMode As ArchiveCompressionMode
    End Structure
End Namespace
