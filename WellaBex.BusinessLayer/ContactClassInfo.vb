Imports WellaBex.DataLayer

''' <summary>
''' The plain data of a contact, as the Contacts table keeps it. The name parts live in
''' ContactName; FirstName, MiddleName, LastName, PrefixName and SuffixName read and write them there.
''' </summary>
<Serializable()> _
Public Class ContactClassInfo

	''' <summary>
	''' A field, so that its parts can be set in place (ContactName is a structure).
	''' </summary>
	Public ContactName As ContactName

	Public Property ContactId As Guid
	Public Property OwnerID As Guid
	Public Property AccountId As Guid
	Public Property Salutation As String
	Public Property Title As String
	Public Property Address1 As String
	Public Property Address2 As String
	Public Property City As String
	Public Property State As String
	Public Property ZipCode As String
	Public Property Country As String
	Public Property CountryName As String
	Public Property Phone As String
	Public Property PhoneExt As String
	Public Property Fax As String
	Public Property Mobile As String
	Public Property Email As String
	Public Property LeadSourceID As Guid
	Public Property LeadSourceOther As String
	Public Property Birthday As Date
	Public Property Anniversary As Date
	Public Property RowConventionID As Integer
	Public Property OptOutFromMassMail As Boolean
	Public Property IsPrimaryContact As Boolean
	Public Property FormID As Guid
	Public Property LeadID As Guid

	Public Property FirstName As String
		Get
			Return ContactName.FirstName
		End Get
		Set(ByVal value As String)
			ContactName.FirstName = value
		End Set
	End Property

	Public Property MiddleName As String
		Get
			Return ContactName.MiddleName
		End Get
		Set(ByVal value As String)
			ContactName.MiddleName = value
		End Set
	End Property

	Public Property LastName As String
		Get
			Return ContactName.LastName
		End Get
		Set(ByVal value As String)
			ContactName.LastName = value
		End Set
	End Property

	Public Property PrefixName As String
		Get
			Return ContactName.PrefixName
		End Get
		Set(ByVal value As String)
			ContactName.PrefixName = value
		End Set
	End Property

	Public Property SuffixName As String
		Get
			Return ContactName.SuffixName
		End Get
		Set(ByVal value As String)
			ContactName.SuffixName = value
		End Set
	End Property

	''' <summary>
	''' An independent copy with the same id.
	''' </summary>
	Public Function Clone() As ContactClassInfo
		Return DirectCast(MemberwiseClone(), ContactClassInfo)
	End Function

	''' <summary>
	''' An independent copy under another contact id.
	''' </summary>
	Public Function CloneWith(ByVal contactId As Guid) As ContactClassInfo
		Dim result = Clone()
		result.ContactId = contactId
		Return result
	End Function

	''' <summary>
	''' Copies the fields into the table row that saves (or searches by) them.
	''' </summary>
	Public Sub FillParameters(ByVal data As TContacts)
		data.ContactId = ContactId
		data.OwnerID = OwnerID
		data.AccountId = AccountId
		data.FirstName = FirstName
		data.MiddleName = MiddleName
		data.LastName = LastName
		data.PrefixName = PrefixName
		data.SuffixName = SuffixName
		data.Salutation = Salutation
		data.Title = Title
		data.Address1 = Address1
		data.Address2 = Address2
		data.City = City
		data.State = State
		data.ZipCode = ZipCode
		data.Country = Country
		data.CountryName = CountryName
		data.Phone = Phone
		data.PhoneExt = PhoneExt
		data.Fax = Fax
		data.Mobile = Mobile
		data.Email = Email
		data.LeadSourceID = LeadSourceID
		data.LeadSourceOther = LeadSourceOther
		data.Birthday = Birthday
		data.Anniversary = Anniversary
		data.RowConventionID = RowConventionID
		data.OptOutFromMassMail = OptOutFromMassMail
		data.IsPrimaryContact = IsPrimaryContact
		data.FormID = FormID
		data.LeadID = LeadID
	End Sub
End Class
