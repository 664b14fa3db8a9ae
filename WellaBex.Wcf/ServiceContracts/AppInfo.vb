Imports System.Runtime.Serialization

Imports System.Globalization
Imports System.Security.Permissions
Imports System.Net.Security

Namespace ServiceContracts

    ''' <summary>
    ''' The data contract namespace is fixed, so wire names do not follow the CLR namespace.
    ''' </summary>
    <DataContract(Namespace:="http://schemas.datacontract.org/2004/07/WellaBex.Wcf.Interface.ServiceContracts")>
    Public Structure AppInfo
        <DataMember>
        Public Property AppName As String
        <DataMember>
        Public Property Version As String
        <DataMember>
        Public Property VersionLong As String
        <DataMember>
        Public Property UpdateUrl As String

        ''' <summary>
        ''' VersionLong is preferred and Version used only when it is empty; with VersionLong "" and
        ''' Version "2.1" the text reads "Version 2.1".
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim ver = VersionLong
            If String.IsNullOrEmpty(ver) Then ver = Version
            Return String.Format(CultureInfo.CurrentCulture, "{0}; Version {1}; Update URL: '{2}'", AppName, ver, UpdateUrl)
        End Function

    End Structure
End Namespace
