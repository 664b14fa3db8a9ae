Imports WellaBex.DataLayer

''' <summary>
''' A contact with the parts a search can ask for: its data, account name, custom fields, types,
''' products, coordinates and Outlook sync flag. Parts left Nothing do not take part in a search.
''' </summary>
<Serializable()> _
Public Structure ContactFullInfo

	Public Property CoreInfo As ContactClassInfo
	Public Property AccName As String
	Public Property DetailDatas As ContactDetailDatas
	Public Property Types As Guid()
	Public Property Products As Guid()
	Public Property Coords As ContactCoordInfo()
	''' <summary>
	''' Nothing when the search does not look at the Outlook sync flag.
	''' </summary>
	Public Property SyncWithOutlook As Boolean?

	''' <summary>
	''' True when no part holds a value.
	''' </summary>
	Public ReadOnly Property IsEmpty As Boolean
		Get
			Return IsBlank(CoreInfo) AndAlso String.IsNullOrEmpty(AccName) AndAlso DetailDatas Is Nothing AndAlso
				Types Is Nothing AndAlso Products Is Nothing AndAlso Coords Is Nothing AndAlso Not SyncWithOutlook.HasValue
		End Get
	End Property

	Private Shared Function IsBlank(ByVal info As ContactClassInfo) As Boolean
		If info Is Nothing Then Return True
		For Each text As String In {info.FirstName, info.MiddleName, info.LastName, info.PrefixName, info.SuffixName,
			info.Salutation, info.Title, info.Address1, info.Address2, info.City, info.State, info.ZipCode, info.Country,
			info.CountryName, info.Phone, info.PhoneExt, info.Fax, info.Mobile, info.Email, info.LeadSourceOther}
			If Not String.IsNullOrEmpty(text) Then Return False
		Next
		Return info.ContactId = Guid.Empty AndAlso info.OwnerID = Guid.Empty AndAlso info.AccountId = Guid.Empty AndAlso
			info.LeadSourceID = Guid.Empty AndAlso info.FormID = Guid.Empty AndAlso info.LeadID = Guid.Empty AndAlso
			info.Birthday = Nothing AndAlso info.Anniversary = Nothing AndAlso info.RowConventionID = 0 AndAlso
			Not info.OptOutFromMassMail AndAlso Not info.IsPrimaryContact
	End Function

	''' <summary>
	''' Copies the contact data and the sync flag into the table row a search is built from.
	''' </summary>
	Public Sub FillParameters(ByVal data As TContacts)
		If CoreInfo IsNot Nothing Then CoreInfo.FillParameters(data)
		data.SyncToOutlook = SyncWithOutlook
	End Sub
End Structure
