Imports System.Runtime.Serialization
Namespace ServiceContracts

    ''' <summary>
    ''' No namespace is given, so the contract takes the default one derived from the CLR namespace.
    ''' </summary>
    <DataContract()>
    Public Structure ConfigChangeDescriptor

        <DataMember>
        Public Property TableObjectTypeId As Guid
        <DataMember>
        Public Property TableConfigChange As TableConfigChange
        <DataMember>
        Public Property FieldName As String
    End Structure
End Namespace
