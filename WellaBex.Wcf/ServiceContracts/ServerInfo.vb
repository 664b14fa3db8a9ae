Imports System.Runtime.Serialization

Namespace ServiceContracts

    ''' <summary>
    ''' Answer of IDiscoveryService.DiscoverServerInfo. Success is set by the client when the
    ''' discovery call returned.
    ''' </summary>
    <DataContract(Namespace:="http://schemas.datacontract.org/2004/07/WellaBex.Wcf.Interface.ServiceContracts")>
    Public Structure ServerInfo
        <DataMember>
        Public Property ServerTime As Date
        <DataMember>
        Public Property ServerVersion As VersionInfo
        <DataMember>
        Public Property MtomSupported As Boolean

        Public Property Success As Boolean
    End Structure
End Namespace
