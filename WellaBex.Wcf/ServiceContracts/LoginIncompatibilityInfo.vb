Imports System.Runtime.Serialization

Namespace ServiceContracts

    ''' <summary>
    ''' Information about expiration of version of login incompatibility with server
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> _
    <DataContract(Namespace:="http://schemas.datacontract.org/2004/07/WellaBex.Wcf.Interface.ServiceContracts")> _
    Public Structure LoginIncompatibilityInfo

#Region "Fields"

        ''' <summary>
        ''' Both the code and the description are free strings.
        ''' </summary>
        <DataMember()> _
          Public IncompatibilityCode As String

        ''' <summary>
        ''' Nullable, so Nothing means no deadline, as distinct from any real date.
        ''' </summary>
        <DataMember()> _
        Public Deadline As Date?

        <DataMember()> _
        Public ErrorDescription As String

#End Region
        
    End Structure

End Namespace
