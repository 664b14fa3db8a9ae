' Service contract with a single operation through which a client asks the server for its
' ServerInfo.
Imports System.ServiceModel

Namespace ServiceContracts

    <ServiceContract()> _
    Public Interface IDiscoveryService

        <OperationContract()> _
        Function DiscoverServerInfo() As ServerInfo

    End Interface

End Namespace
