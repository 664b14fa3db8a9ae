' Small value types that carry data between layers: attachment details sent over WCF, XML-bound
' query field settings, sort and group keys, and spreadsheet ranges.
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

Public Structure DataProviderArgs
    Public IsLinq As Boolean
End Structure

Public Structure DictPair
    Public Key As String
    Public Value As String
End Structure

Public Structure GroupData
    Public Key As SortKey
    Public Interval As String
End Structure

''' <summary>
''' DataContractSerializer writes only DataMember fields, and all five fields here are marked.
''' </summary>
<Serializable>
<DataContract>
Public Structure LocalAttachment
    <DataMember>
    Public Name As String
    <DataMember>
    Public LocalPath As String
    <DataMember>
    Public Size As Long
    <DataMember>
    Public Hash As Byte()
    <DataMember>
    Public HashAlg As String
End Structure

Public Structure QueryFormattedField
    <XmlAttribute("name")>
    Public Name As String
    <XmlAttribute("format")>
    Public Format As String
    <XmlAttribute("input")>
    Public Input As String
    ''' <summary>
    ''' XmlIgnore keeps this out of the XML, so it is Nothing after deserializing and must be filled
    ''' again.
    ''' </summary>
    <XmlIgnore>
    Public ResolvedProperties As System.Reflection.PropertyInfo()
End Structure

Public Structure SheetUsedRange
    Public startRow As Long
    Public startColumn As Long
    Public endRow As Long
    Public endColumn As Long
End Structure

Public Structure SortKey
    Public Key As String
    Public IsDescending As Boolean
End Structure
