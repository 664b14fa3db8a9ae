' Holds one account type as a read-only object, filled either from a single database row fetched
' by id or from a reader row supplied by a list. Both routes end in FetchObject, which copies the
' five columns into the fields, and the properties just return those fields. SameAs compares two
' instances value by value. The id it compares is reachable only through the IHasId interface.
#Region " Imports "

Imports System.ComponentModel
Imports System.Security.Principal
Imports Csla
Imports Csla.Data
Imports WellaBex.CommonData
Imports WellaBex
Imports WellaBex.DataLayer
#End Region

''' <summary>
''' ReadOnly class representing a single Account Type object
''' </summary>
<Serializable()>
Public NotInheritable Class AccountTypeInfo
    Inherits ReadOnlyBase(Of AccountTypeInfo)
    Implements IHasId
    Implements IFormattable
    Implements IOrderedSelection


    ''' <summary>
    ''' Stays Guid.Empty until FetchObject or the Guid constructor sets it; GetIdValue and IHasId.Id
    ''' both return it.
    ''' </summary>
    Dim _accountTypeId As Guid = Guid.Empty

    Dim _name As String = String.Empty
    Dim _description As String = String.Empty
    ''' <summary>
    ''' Read from a 16-bit column and widened, so loaded values lie between -32768 and 32767.
    ''' </summary>
    Dim _order As Integer = 0
    ''' <summary>
    ''' Stays True for an instance built from an id alone; fetched instances take the column value.
    ''' </summary>
    Dim _enabled As Boolean = True

#Region " Public Properties and Methods "

    <System.ComponentModel.DataObjectField(True, True)>
    Public ReadOnly Property AccountTypeId() As Guid
        Get
            Return _accountTypeId
        End Get
    End Property

    Public ReadOnly Property Name() As String Implements IHasName.Name
        Get
            Return _name
        End Get
    End Property

    Public ReadOnly Property Description() As String
        Get
            Return _description
        End Get
    End Property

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

#End Region

#Region " Csla Framework Methods "

    ''' <summary>
    ''' Returns the Id of the current object.
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object
        Return _accountTypeId
    End Function

#End Region

#Region " Factory Methods "

    Private Sub New()
        ' require use of factory methods
    End Sub

    ''' <summary>
    ''' Create an instance by loading data from the database.
    ''' </summary>
    Friend Shared Function GetAccountTypeInfo(ByVal accountTypeId As Guid) As AccountTypeInfo

        ' Guid.Empty is refused up front, so no data portal round trip is made for an id that
        ' cannot be a stored row.
        If accountTypeId.Equals(Guid.Empty) Then _
            Throw New ArgumentException("accountTypeId")

        ' DataPortal.Fetch creates the instance through the private constructor and routes the
        ' Criteria to DataPortal_Fetch below.
        Return DataPortal.Fetch(Of AccountTypeInfo)(New Criteria(accountTypeId))
    End Function

    ''' <summary>
    ''' Create an instance from data already retrieved from the database
    ''' </summary>
    ''' <param name="reader">A SafeDataReader positioned at the correct record.</param>
    Friend Sub New(ByVal reader As SafeDataReader)
        ' The reader must already be advanced onto the row; this constructor does not call Read
        ' and leaves disposal to the caller.
        FetchObject(reader)
    End Sub

    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Criteria)

        Using dr As New SafeExclusiveDataReader(WellaBex.DataLayer.TAccountTypes.SelectOne(criteria.AccountTypeId))
            ' An empty result becomes KeyNotFoundException rather than an object with empty
            ' fields.
            If Not dr.Read() Then _
                Throw New System.Collections.Generic.KeyNotFoundException("Account type not found.")
            FetchObject(dr)
        End Using

    End Sub

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Builds a stub carrying only the id, with the other fields at their defaults and Enabled
    ''' True.
    ''' </summary>
    Friend Sub New(ByVal ID As Guid)
        _accountTypeId = ID
    End Sub

#End Region

#Region " Data Access "

    Private Overloads Sub FetchObject(ByVal dr As SafeDataReader)

        _accountTypeId = dr.GetGuid("AccountTypeId")
        _name = dr.GetString("Name")
        _description = dr.GetString("Description")
        _order = dr.GetInt16("Order")
        _enabled = dr.GetBoolean("Enabled")

    End Sub
#End Region

#Region " Document Printing "
#End Region

#Region " Comparison "

    ''' <summary>
    ''' Compares every exposed value and then the id, stopping at the first difference; two
    ''' instances that differ only in Order, say 2 and 3, return False at the Order check.
    ''' </summary>
    Public Function SameAs(ByVal info As AccountTypeInfo) As Boolean

        If info.Description <> Description Then Return False
        If info.Enabled <> Enabled Then Return False
        If info.Name <> Name Then Return False
        If info.Order <> Order Then Return False
        ' Id is private, so it is read through the IHasId interface on both sides.
        If Not DirectCast(Me, IHasId).Id = info.Id Then Return False

        Return True
    End Function

#End Region

#Region " IHasId Members "

    Private ReadOnly Property Id() As Guid Implements IHasId.Id
        Get
            Return _accountTypeId
        End Get
    End Property

#End Region

#Region " Object Methods "

    ''' <summary>
    ''' Ignores both the format string and the provider and yields the name.
    ''' </summary>
    Private Overloads Function ToString(ByVal format As String, ByVal formatProvider As System.IFormatProvider) As String Implements IFormattable.ToString
        Return _name
    End Function

#End Region

#Region " Nested Classes "

    <Serializable()> _
    Private Class Criteria
        Public AccountTypeId As Guid

        Public Sub New(ByVal accountTypeId As Guid)
            Me.AccountTypeId = accountTypeId
        End Sub

    End Class

#End Region

End Class
