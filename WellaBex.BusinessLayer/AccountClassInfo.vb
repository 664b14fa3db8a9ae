Imports WellaBex.CommonData
Imports WellaBex.DataLayer
Imports Csla.Data

''' <summary>
''' The plain data of an account, as the Accounts table keeps it, plus the address parts that
''' searches fill. Name is not stored here: it is built from CoreName and BranchName by the
''' account name rule (IAccountNameBuilder).
''' </summary>
<Serializable()> _
Public Structure AccountClassInfo

	Public Property AccountID As Guid
	Public Property CoreName As String
	Public Property BranchName As String
	Public Property CompanyPhone As String
	Public Property Website As String
	Public Property Description As String
	Public Property AccountNumber As String
	Public Property IndustryID As Guid
	Public Property IsShared As Boolean
	Public Property OwnerId As Guid
	Public Property OwnershipID As Guid
	Public Property ParentID As Guid
	Public Property Country As String
	Public Property CountryName As String
	Public Property LeadID As Guid
	Public Property LeadSourceID As Guid
	Public Property PriceLevelID As Guid
	Public Property FormID As Guid
	Public Property HasShippingAddress As Boolean
	Public Property DetailsStamp As Date
	Public Property Address1 As String
	Public Property Address2 As String
	Public Property City As String
	Public Property State As String
	Public Property Zipcode As String

	''' <summary>
	''' A new account's data: a new id and blank texts.
	''' </summary>
	Public Shared Function Create() As AccountClassInfo
		Return New AccountClassInfo With {
			.AccountID = Guid.NewGuid(),
			.CoreName = String.Empty,
			.BranchName = String.Empty,
			.CompanyPhone = String.Empty,
			.Website = String.Empty,
			.Description = String.Empty,
			.AccountNumber = String.Empty,
			.Country = String.Empty,
			.CountryName = String.Empty}
	End Function

	''' <summary>
	''' The full account name: the core name, and the branch name after the separator when there is one.
	''' </summary>
	Public ReadOnly Property Name As String
		Get
			Return CreateName(CoreName, BranchName)
		End Get
	End Property

	''' <summary>
	''' Builds a full account name from its core and branch names.
	''' </summary>
	Public Shared Function CreateName(ByVal coreName As String, ByVal branchName As String) As String
		Dim builder = GCF.ServiceMap.GetService(Of IAccountNameBuilder)()
		builder.CoreName = coreName
		builder.BranchName = branchName
		Return builder.BuildFullName()
	End Function

	''' <summary>
	''' Trims CoreName and BranchName and cuts them to the lengths the full name allows.
	''' </summary>
	Public Sub EnsureName()
		Dim builder = GCF.ServiceMap.GetService(Of IAccountNameBuilder)()
		builder.CoreName = CoreName
		builder.BranchName = BranchName
		builder.BuildFullName()
		CoreName = If(builder.CoreName, String.Empty)
		BranchName = If(builder.BranchName, String.Empty)
	End Sub

	''' <summary>
	''' Reads the core and branch names of a row (columns prefix &amp; "CoreName" and
	''' prefix &amp; "BranchName"). A row without a core name (kept before names were split)
	''' gives its whole Name as the core name.
	''' </summary>
	Public Shared Sub ReadCoreName(ByVal dr As SafeDataReader, ByVal prefix As String, ByRef coreName As String, ByRef branchName As String)
		coreName = dr.GetString(prefix & "CoreName")
		branchName = dr.GetString(prefix & "BranchName")
		If String.IsNullOrEmpty(coreName) Then
			coreName = dr.GetString(prefix & "Name")
			branchName = String.Empty
		End If
	End Sub

	''' <summary>
	''' A copy of this data under another account id.
	''' </summary>
	Public Function CloneWithNewID(ByVal id As Guid) As AccountClassInfo
		Dim result As AccountClassInfo = Me
		result.AccountID = id
		Return result
	End Function

	''' <summary>
	''' Copies the stored fields into the table row that saves them.
	''' </summary>
	Public Sub FillParameters(ByVal data As TAccounts)
		data.AccountId = AccountID
		data.CoreName = CoreName
		data.BranchName = BranchName
		data.Name = Name
		data.CompanyPhone = CompanyPhone
		data.Website = Website
		data.Description = Description
		data.IndustryId = IndustryID
		data.IsShared = IsShared
		data.OwnerId = OwnerId
		data.OwnershipId = OwnershipID
		data.ParentId = ParentID
		data.Country = Country
		data.CountryName = CountryName
		data.LeadID = LeadID
		data.LeadSourceID = LeadSourceID
		data.PriceLevelID = PriceLevelID
		data.FormID = FormID
		data.HasShippingAddress = HasShippingAddress
		data.DetailsStamp = DetailsStamp
	End Sub
End Structure
