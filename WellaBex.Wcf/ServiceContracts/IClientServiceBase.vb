Imports System.ServiceModel

Namespace ServiceContracts


    ''' <summary>
    ''' Defines that This interface declare methods that client can invoke before login
    ''' do take into account with such method, future extension of service must not
    ''' use it for data requesting. All data requesting must perform with login data.
    ''' </summary>
    ''' <remarks><para>Client does not not deal with this service directly, in 
    ''' stead it should use ServerConfigAccessor class from BL dll.
    ''' </para></remarks>
    <ServiceContract()> _
    Public Interface IClientServiceBase

#Region " Service Login 2 "

        ''' <summary>
        ''' Returns a LoginResult rather than a Boolean, so the answer can carry more than success
        ''' or failure.
        ''' </summary>
        <OperationContract()> _
        Function ServiceLogin2() As LoginResult

#End Region

    End Interface

End Namespace
