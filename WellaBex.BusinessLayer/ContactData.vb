' Serializable value types carry contact details, and a data-contract class describes a map
' marker. ContactCoordInfo copies a coordinate's type id and value out of a Coord. ContactData
' keeps its fields as plain properties behind IContactData. Its moniker and id members are private
' interface implementations that map onto SourceObjectTypeID and SourceObjectID. HasFullInfo is
' fixed at False.
Imports System.Runtime.Serialization

<Serializable()> _
Public Structure ContactCoordInfo
    Public CoordTypeID As Guid
    Public Coord As String

    ''' <summary>
    ''' Friend, so only this assembly can build one from a Coord.
    ''' </summary>
    Friend Sub New(ByVal info As Coord)
        CoordTypeID = info.CoordTypeID
        Me.Coord = info.Coord
    End Sub
End Structure

<Serializable()> _
Public Structure ContactData
    Implements IContactData

    Public Property CompanyName As String Implements IContactData.CompanyName
    Public Property Email As String Implements IContactData.Email
    Public Property Fax As String Implements IContactData.Fax
    Public Property Mobile As String Implements IContactData.Mobile
    Public Property Phone As String Implements IContactData.Phone
    Public Property PhoneExt As String Implements IContactData.PhoneExt
    Public Property Salutation As String Implements IContactData.Salutation
    Public Property Title As String Implements IContactData.Title

    Public Property ContactName As ContactName Implements IHasContactName.ContactName
    Public Property DefaultAddress As ContactAddress Implements IHasDefaultAddress.DefaultAddress

    Public Property SourceObjectTypeID As Guid

    Public Property SourceObjectID As Guid

    Public Overrides Function ToString() As String
        Return BizUtils.ToString(Me)
    End Function

    ''' <summary>
    ''' Reachable only through IObjectMoniker; converts the stored Guid with CType on each read.
    ''' </summary>
    Private ReadOnly Property ObjectTypeId As CommonData.ObjectTypeID Implements IObjectMoniker.ObjectTypeId
        Get
            Return CType(SourceObjectTypeID, CommonData.ObjectTypeID)
        End Get
    End Property

    ''' <summary>
    ''' Always False, so callers going through IContactData treat this as partial contact data.
    ''' </summary>
    Private ReadOnly Property HasFullInfo As Boolean Implements IContactData.HasFullInfo
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Identity seen through IHasId is the source object's id, not an id of its own.
    ''' </summary>
    Private ReadOnly Property Id As Guid Implements IHasId.Id
        Get
            Return SourceObjectID
        End Get
    End Property
End Structure

<DataContract()>
Public Class MapMarker
    <DataMember()>
    Public name As String

    <DataMember()>
    Public address As String

    <DataMember()>
    Public markerUrl As String

    <DataMember()>
    Public location As Double()
End Class
