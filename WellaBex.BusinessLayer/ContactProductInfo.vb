' Gives a read-only view of one contact product row: id, name, description, order and enabled
' flag, without audit dates. ContactProductList builds instances through the Friend reader
' constructor while it reads rows. GetContactProductInfo fetches a single row by id. SameAs
' compares two instances value by value, and both ToString forms return the name.
Imports System
Imports Csla
Imports Csla.Data
Imports WellaBex.CommonData
Imports WellaBex.DataLayer

<Serializable()> _
    Public Class ContactProductInfo
    Inherits ReadOnlyBase(Of ContactProductInfo)
    Implements IFormattable
    Implements IHasId
    Implements IOrderedSelection

#Region " Business Methods "

    Private _contactProductId As Guid = Guid.Empty
    Private _name As String = String.Empty
    Private _description As String = String.Empty
    Private _order As Integer = 0
    Private _enabled As Boolean = True

    ''' <summary>
    ''' All five values must match for True; passing Nothing raises a NullReferenceException on the
    ''' first property access.
    ''' </summary>
    Public Function SameAs(ByVal info As ContactProductInfo) As Boolean
        If info.Description <> Description OrElse _
        info.Enabled <> Enabled OrElse _
        info.Name <> Name OrElse _
        info.Order <> Order OrElse _
        info.Id <> Id _
        Then Return False
        Return True
    End Function


    <System.ComponentModel.DataObjectField(True, True)> _
    Public ReadOnly Property ContactProductId() As Guid
        Get
            Return _contactProductId
        End Get
    End Property

    Public ReadOnly Property Name() As String Implements WellaBex.IHasName.Name
        Get
            Return _name
        End Get
    End Property

    Public ReadOnly Property Description() As String
        Get
            Return _description
        End Get
    End Property

    ''' <summary>
    ''' Defines the order that this contact type is displayed when combo boxes or list boxes or listed.
    ''' </summary>
    Public ReadOnly Property Order() As Integer Implements IOrderedSelection.Order
        Get
            Return _order
        End Get
    End Property

    Public ReadOnly Property Enabled() As Boolean Implements IOrderedSelection.Enabled
        Get
            Return _enabled
        End Get
    End Property

    ''' <summary>
    ''' CSLA uses this value as the object's identity.
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object
        Return _contactProductId
    End Function

#End Region

#Region "Validation Rules"


#End Region

#Region " Constructors "

    Private Sub New()
    End Sub

    Friend Sub New(ByVal reader As SafeDataReader)
        ' The reader must already be on a row; only the five fields are copied, because a
        ' ReadOnlyBase object has no new or old state to set.
        FetchObject(reader)
    End Sub

#End Region

#Region "Factory Methods"

    Friend Shared Function GetContactProductInfo(ByVal contactProductId As Guid) As ContactProductInfo
        ' An empty Guid is rejected before any database call.
        If contactProductId.Equals(Guid.Empty) Then _
        Throw New ArgumentException("contactProductId")
        Return DataPortal.Fetch(Of ContactProductInfo)(New Criteria(contactProductId))
    End Function
#End Region

#Region "Data Access"
    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
        Using reader As New SafeExclusiveDataReader(TContactProducts.SelectOne(criteria.ContactProductId))
            reader.Read()
            FetchObject(reader)
        End Using
    End Sub

    Private Sub FetchObject(ByVal dr As SafeDataReader)
        _contactProductId = dr.GetGuid("ContactProductId")
        _name = dr.GetString("Name")
        _description = dr.GetString("Description")
        ' The Order column is read as a 16-bit value and widened to Integer, the same as in
        ' ContactProduct.
        _order = dr.GetInt16("Order")
        _enabled = dr.GetBoolean("Enabled")

    End Sub
#End Region

#Region "ToString"


    Public Overrides Function ToString() As String
        Return _name
    End Function

    ''' <summary>
    ''' The format and provider are ignored, so a composite format such as "{0:x}" still produces
    ''' the plain name.
    ''' </summary>
    Private Function ToStringIF(ByVal format As String, _
    ByVal formatProvider As IFormatProvider) As String _
    Implements IFormattable.ToString
        Return _name
    End Function
#End Region

    ''' <summary>
    ''' Returns the same Guid as ContactProductId and GetIdValue.
    ''' </summary>
    Public ReadOnly Property Id() As System.Guid Implements WellaBex.IHasId.Id
        Get
            Return _contactProductId
        End Get
    End Property

    ''' <summary>
    ''' Carries the id into DataPortal_Fetch; it is serializable so it can reach a remote data
    ''' portal.
    ''' </summary>
    <Serializable()> _
    Private Class Criteria

        Public ContactProductId As Guid

        Public Sub New(ByVal contactProductId As Guid)
            Me.ContactProductId = contactProductId
        End Sub
    End Class

End Class
