Imports System.Runtime.Serialization

Namespace ServiceContracts

    ''' <summary>
    ''' Answer of ServiceLogin2/Login2: success or the error code and text, the server's version,
    ''' database UID, chunk size and any incompatibilities of this client.
    ''' </summary>
    <Serializable()>
    <DataContract(Namespace:="http://schemas.datacontract.org/2004/07/WellaBex.Wcf.Interface.ServiceContracts")>
    Public Structure LoginResult
        <DataMember>
        Public Property Success As Boolean
        <DataMember>
        Public Property ErrorCode As String
        <DataMember>
        Public Property ErrorDescription As String
        <DataMember>
        Public Property Version As VersionInfo
        <DataMember>
        Public Property UID As Guid
        <DataMember>
        Public Property ChunkSize As Integer
        <DataMember>
        Public Property Incompatibilities As LoginIncompatibilityInfo()
    End Structure
End Namespace
