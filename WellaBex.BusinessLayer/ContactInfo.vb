' Read-only snapshot of a contact, loaded by id through the CSLA data portal, read from a row a
' list supplies, or built in memory from a few known values. A constructor or FetchObject fills
' the fields once, and after that they are only read. The name parts live in a ContactName
' structure, and the address parts are regrouped into a ContactAddress whenever it is asked for.
' Several interfaces see the same data: the private members at the end map the contact-data and
' moniker interfaces onto the public properties, with setters that either throw or discard the
' value, so the object cannot be changed through them.
Imports WellaBex.DAL
Imports WellaBex.Core
Imports WellaBex.DataLayer
Imports Csla
Imports Csla.Data
Imports System.ComponentModel
Imports WellaBex.CommonData

<Serializable()> _
Public NotInheritable Class ContactInfo
    Inherits ReadOnlyBase(Of ContactInfo)
    Implements ITextFilterable, IHasId, IContactRefObject, IAccountRefObject, IContactNameData, IContactObject, IContactData

#Region " Static Properties "
    ''' <summary>
    ''' Each read returns a new instance with every field at its default and Guid.Empty for the ids,
    ''' so a reference comparison against Empty never matches.
    ''' </summary>
    Public Shared ReadOnly Property Empty() As ContactInfo
        Get
            Return New ContactInfo()
        End Get
    End Property
#End Region

#Region " Business Methods "

    ''' <summary>
    ''' Builds a placeholder that carries only the contact and owner ids; all other fields keep
    ''' their defaults and no data is loaded.
    ''' </summary>
    Public Shared Function FromIdAndOwner(ByVal contactGuid As Guid, ByVal ownerGuid As Guid) As ContactInfo
        Dim c As New ContactInfo
        c._contactId = contactGuid
        c._ownerID = ownerGuid
        Return c
    End Function

    Private _contactId As Guid = Guid.Empty
    ''' <summary>
    ''' The name parts are kept in this structure field so FetchObject can set each part in place.
    ''' </summary>
    Private _contactName As ContactName = New ContactName()
    Private _title As String = String.Empty
    Private _address1 As String = String.Empty
    Private _address2 As String = String.Empty
    Private _city As String = String.Empty
    Private _state As String = String.Empty
    Private _zipCode As String = String.Empty
    Private _phone As String = String.Empty
    Private _phoneExt As String = String.Empty
    Private _fax As String = String.Empty
    Private _mobile As String = String.Empty
    Private _email As String = String.Empty
    Private _accountId As Guid = Guid.Empty
    Private _accountName As String = String.Empty
    ''' <summary>
    ''' These three have no initializer: the owner id defaults to Guid.Empty, while salutation and
    ''' country stay Nothing until fetched.
    ''' </summary>
    Private _ownerID As Guid
    Private _salutation As String
    Private _country As String


    Public ReadOnly Property ContactId() As Guid Implements IContactRefObject.ContactId
        Get
            Return _contactId
        End Get
    End Property

    <Obsolete()> _
    Public ReadOnly Property Contact() As String
        Get
            ' Returns the same text as ContactFullName, which the name parser builds.
            Return ContactFullName
        End Get
    End Property

    Public ReadOnly Property OwnerID() As Guid Implements IContactObject.OwnerID
        Get
            Return _ownerID
        End Get
    End Property

    Public ReadOnly Property FirstName() As String Implements IContactNameData.FirstName
        Get
            Return _contactName.FirstName
        End Get
    End Property

    Public Property ContactName() As ContactName Implements IHasContactName.ContactName
        Get
            Return _contactName
        End Get
        Set(ByVal value As ContactName)
            ' Assignment is refused; a setter is present only because IHasContactName declares a
            ' writable property.
            Throw New NotSupportedException
        End Set
    End Property
    ''' <summary>
    ''' Assumes that ContactName is properly localized
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property ContactFullName() As String
        Get
            Return _contactName.GetFullName()
        End Get
    End Property

    Public ReadOnly Property LastName() As String Implements IContactNameData.LastName
        Get
            Return _contactName.LastName
        End Get
    End Property

    Public ReadOnly Property Prefix() As String Implements IContactNameData.Prefix
        Get
            Return _contactName.PrefixName
        End Get
    End Property

    Public ReadOnly Property Title() As String
        Get
            Return _title
        End Get
    End Property

    Public ReadOnly Property Address1() As String
        Get
            Return _address1
        End Get
    End Property

    Public ReadOnly Property Address2() As String
        Get
            Return _address2
        End Get
    End Property

    Public ReadOnly Property City() As String
        Get
            Return _city
        End Get
    End Property

    Public ReadOnly Property State() As String
        Get
            Return _state
        End Get
    End Property

    Public ReadOnly Property ZipCode() As String
        Get
            Return _zipCode
        End Get
    End Property

    Public ReadOnly Property Country() As String
        Get
            Return _country
        End Get
    End Property

    Public ReadOnly Property Phone() As String
        Get
            Return _phone
        End Get
    End Property

    Public ReadOnly Property PhoneExt() As String
        Get
            Return _phoneExt
        End Get
    End Property

    Public ReadOnly Property Fax() As String
        Get
            Return _fax
        End Get
    End Property

    Public ReadOnly Property Mobile() As String
        Get
            Return _mobile
        End Get
    End Property

    Public ReadOnly Property Email() As String
        Get
            Return _email
        End Get
    End Property

    Public ReadOnly Property AccountId() As Guid Implements IAccountRefObject.AccountId
        Get
            Return _accountId
        End Get
    End Property

    Public ReadOnly Property AccountName() As String
        Get
            Return _accountName
        End Get
    End Property

#End Region

#Region " Data Access - Criteria "

    ''' <summary>
    ''' Carries the id through the data portal to DataPortal_Fetch, which is why it is marked
    ''' serializable.
    ''' </summary>
    <Serializable()> _
    Private Class Criteria
        Public ContactId As Guid

        Public Sub New(ByVal contactGuid As Guid)
            ContactId = contactGuid
        End Sub
    End Class

#End Region

#Region " Factory Methods "

    ''' <summary>
    ''' Gives the CSLA base class the contact id as this object's identity value.
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object
        Return _contactId
    End Function

    Public Shared Function GetContactInfo(ByVal contactGuid As Guid) As ContactInfo
        ' An empty id returns Nothing at once, without a database call.
        If contactGuid.Equals(Guid.Empty) Then Return Nothing

        ' If no row matches, DataPortal_Fetch leaves every field at its default, so a non-Nothing
        ' object whose ContactId is Guid.Empty comes back instead of Nothing.
        Return DataPortal.Fetch(Of ContactInfo)(New Criteria(contactGuid))
    End Function

    ''' <summary>
    ''' The reader must already be positioned on a row that has every column FetchObject reads.
    ''' </summary>
    Friend Sub New(ByVal dr As SafeDataReader)
        FetchObject(dr)
    End Sub

    Private Sub New()
        ' prevent direct, uninitialized creation
    End Sub

    ''' <summary>
    ''' Builds an in-memory contact from known values; title, address, mobile, phone extension and
    ''' account name stay empty, and salutation and country stay Nothing.
    ''' </summary>
    Public Sub New(ByVal contactGuid As Guid, ByVal name As ContactName, ByVal owner As Guid, ByVal accountGuid As Guid, ByVal emailAddress As String, ByVal phoneNumber As String, ByVal faxNumber As String)
        _contactId = contactGuid
        _contactName = name
        _ownerID = owner
        _accountId = accountGuid
        _phone = phoneNumber
        _email = emailAddress
        _fax = faxNumber
    End Sub

#End Region

#Region " Data Access "

    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
        Using dr As New SafeExclusiveDataReader(TContacts.SelectOne(criteria.ContactId))
            ' Only the first returned row is read.
            If dr.Read() Then
                FetchObject(dr)
            End If
        End Using
    End Sub

    Private Sub FetchObject(ByVal dr As SafeDataReader)
        _contactId = dr.GetGuid("ContactId")
        ' Because ContactName is a structure, these assignments work only because _contactName is
        ' a field; a property would hand back a copy.
        _contactName.FirstName = dr.GetString("FirstName")
        _contactName.LastName = dr.GetString("LastName")
        _contactName.MiddleName = dr.GetString("MiddleName")
        _contactName.SuffixName = dr.GetString("SuffixName")
        _salutation = dr.GetString("Salutation")
        _title = dr.GetString("Title")
        _address1 = dr.GetString("Address1")
        _address2 = dr.GetString("Address2")
        _city = dr.GetString("City")
        _state = dr.GetString("State")
        _zipCode = dr.GetString("ZipCode")
        _phone = dr.GetString("Phone")
        _phoneExt = dr.GetString("PhoneExt")
        _fax = dr.GetString("Fax")
        _mobile = dr.GetString("Mobile")
        _email = dr.GetString("Email")
        _accountId = dr.GetGuid("AccountId")
        _accountName = dr.GetString("AccountName")
        _ownerID = dr.GetGuid("OwnerId")
        _country = dr.GetString("Country")
        _accountId = dr.GetGuid("AccountId")
        ' The PrefixName column is read only when DatabaseHelper.SUPPORTS_FORMID is set; otherwise
        ' Prefix keeps the value from the initial ContactName.
        If DatabaseHelper.SUPPORTS_FORMID Then
            _contactName.PrefixName = dr.GetString("PrefixName")
        End If
    End Sub

#End Region

    Public Function ContainsText(ByVal text As String) As Boolean Implements ITextFilterable.ContainsText
        ' The name is searched as its parser-built full text, together with title, address, phone,
        ' fax, mobile, e-mail, account name and country; ids, owner and salutation are not
        ' searched.
        Return BizUtils.ContainsText(text, _
                       _contactName.ToString(), _
                       _title, _
                       _address1, _
                       _address2, _
                       _city, _
                       _state, _
                       _zipCode, _
                       _phone, _
                       _phoneExt, _
                       _fax, _
                       _mobile, _
                       _email, _
                       _accountName, _
                       _country)
    End Function

    Public Overrides Function ToString() As String
        ' Delegates to the name, so the display text is the parser-built full name.
        Return Me.ContactName.ToString()
    End Function

    ''' <summary>
    ''' IHasId sees the same id as ContactId.
    ''' </summary>
    Private ReadOnly Property Id() As Guid Implements IHasId.Id
        Get
            Return ContactId
        End Get
    End Property

    Public ReadOnly Property Address() As ContactAddress
        Get
            ' A new ContactAddress is built on every read, so changing the returned object does
            ' not change this contact.
            Return New ContactAddress() With {.Address1 = Address1, .Address2 = Address2, .Country = Country, .City = City, .State = State, .Zip = ZipCode}
        End Get
    End Property

    Private Property DefaultAddress() As ContactAddress Implements IHasDefaultAddress.DefaultAddress
        Get
            Return Address
        End Get
        Set(ByVal value As ContactAddress)
            ' Writes through IHasDefaultAddress throw because this object is read-only.
            Throw New ReadOnlyException
        End Set
    End Property

    Public ReadOnly Property MiddleName() As String Implements IContactNameData.MiddleName
        Get
            Return _contactName.MiddleName
        End Get
    End Property

    Public ReadOnly Property Suffix() As String Implements IContactNameData.Suffix
        Get
            Return _contactName.SuffixName
        End Get
    End Property

    ''' <summary>
    ''' IContactData's CompanyName maps to the account name; this and the empty setters below drop
    ''' any value written through the interface.
    ''' </summary>
    Private Property CompanyName() As String Implements IContactData.CompanyName
        Get
            Return AccountName
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Private Property Email1() As String Implements IContactData.Email
        Get
            Return Email
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Private Property Fax1() As String Implements IContactData.Fax
        Get
            Return Fax
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Private Property Mobile1() As String Implements IContactData.Mobile
        Get
            Return Mobile
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Private Property Phone1() As String Implements IContactData.Phone
        Get
            Return Phone
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Private Property PhoneExt1() As String Implements IContactData.PhoneExt
        Get
            Return PhoneExt
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    ''' <summary>
    ''' Returns True for every instance, however it was built.
    ''' </summary>
    Private ReadOnly Property HasFullInfo() As Boolean Implements IContactData.HasFullInfo
        Get
            Return True
        End Get
    End Property

    Private Property Salutation1() As String Implements IContactData.Salutation
        Get
            Return ""
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Private Property Title1() As String Implements IContactData.Title
        Get
            Return Title
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Private ReadOnly Property MonikerObjectTypeId() As WellaBex.CommonData.ObjectTypeID Implements IObjectMoniker.ObjectTypeId
        Get
            ' Identifies this object to moniker consumers as a contact.
            Return WellaBex.CommonData.ObjectTypeID.ContactID
        End Get
    End Property
End Class
