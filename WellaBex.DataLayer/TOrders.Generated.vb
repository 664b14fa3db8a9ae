' Holds one order row as a serializable structure and moves it to and from the Orders table. The
' id and order number live in a CDocument reached through CommonData, and the address lives in an
' embedded TAddress that the read-only Address1 to CountryName properties flatten. Shared
' functions build the SQL for counting, reporting, listing and single-row reads. Insert and Update
' both get their parameters from GetDbHelper, and each registers with DataSyncHelper only when the
' command reports success. Delete asks CheckAllowDelete first and commits and registers only after
' the delete succeeds.
Imports WellaBex.Reporting
Imports WellaBex.CommonData
Imports System.Data
Imports WellaBex.DAL

''' <summary>
''' Represents a row in the "Orders" table.
''' </summary>
<Serializable()> _
Public Structure TOrders
	Implements IHasId

	''' <summary>
	''' Reference-type holder for the columns kept in the common table. Plain copies of this
	''' structure share one CDocument once it exists, so changing OrderID or OrderNumber on a copy
	''' also changes the original.
	''' </summary>
	Private _commonData As CDocument

	Shared ReadOnly Property Supported() As Boolean
		Get
			' An unset debug option reads as False, so orders count as supported unless the option
			' is explicitly on.
			If GCF.DebugOptions.GetBitDebugOption("SuppressOrders").GetValueOrDefault(False) Then
				Return False
			Else
				Return True
			End If
		End Get
	End Property

	''' <summary>
	''' MemberwiseClone alone would leave the copy sharing _commonData. Cloning it here gives the
	''' copy its own document, so later id or number edits stay separate.
	''' </summary>
	Public Function Clone() As TOrders
		Dim copy As TOrders = DirectCast(Me.MemberwiseClone(), TOrders)
		' When no document has been created yet, the copy stays empty and will create its own on
		' first access.
		If _commonData IsNot Nothing Then
			copy._commonData = _commonData.Clone()
		End If
		Return copy
	End Function

	'This column is stored in the common columns table
	Property CommonData() As CDocument
		Get
			' The getter creates the document lazily, so reading OrderID or OrderNumber on a fresh
			' order never hits a null reference. Reading it does store a new empty CDocument in
			' this instance.
			If _commonData Is Nothing Then _commonData = New CDocument
			Return _commonData
		End Get
		Set(value As CDocument)
			_commonData = value
		End Set
	End Property

	Shared ReadOnly Property SUPPORTS_COST() As Boolean
		Get
			Return True
		End Get
	End Property

	Shared ReadOnly Property SUPPORTS_TOTALCOMMISSION() As Boolean
		Get
			Return True
		End Get
	End Property

	'This column is stored in the common columns table.
	Property OrderID() As Guid
		Get
			Return CommonData.Id
		End Get
		Set(ByVal Value As Guid)
			CommonData.Id = Value
		End Set
	End Property

	Dim _AccountID As Guid
	Property AccountID() As Guid
		Get
			Return _AccountID
		End Get
		Set(value As Guid)
			_AccountID = value
		End Set
	End Property

	Dim _ContactID As Guid
	Property ContactID() As Guid
		Get
			Return _ContactID
		End Get
		Set(value As Guid)
			_ContactID = value
		End Set
	End Property

	Dim _Description As String
	Property Description() As String
		Get
			Return _Description
		End Get
		Set(value As String)
			_Description = value
		End Set
	End Property

	Dim _Status As String
	Property Status() As String
		Get
			Return _Status
		End Get
		Set(value As String)
			_Status = value
		End Set
	End Property

	Dim _StatusID As Guid
	Property StatusID() As Guid
		Get
			Return _StatusID
		End Get
		Set(value As Guid)
			_StatusID = value
		End Set
	End Property

	''' <summary>
	''' TAddress is a structure, so Address returns a copy. Setting Address.City on an order
	''' compiles to nothing useful or is rejected, so assign a whole TAddress to change any address
	''' part.
	''' </summary>
	Dim _Address As TAddress
	Property Address() As TAddress
		Get
			Return _Address
		End Get
		Set(value As TAddress)
			_Address = value
		End Set
	End Property

	''' <summary>
	''' The read-only pass-throughs expose each address part as a flat, attributed property. They
	''' always read the current Address value.
	''' </summary>
	<PacketObjectProperty()> Public ReadOnly Property Address1() As String
		Get
			Return Address.Address1
		End Get
	End Property

	<PacketObjectProperty()> Public ReadOnly Property Address2() As String
		Get
			Return Address.Address2
		End Get
	End Property

	<PacketObjectProperty()> Public ReadOnly Property City() As String
		Get
			Return Address.City
		End Get
	End Property

	<PacketObjectProperty()> Public ReadOnly Property State() As String
		Get
			Return Address.State
		End Get
	End Property

	<PacketObjectProperty()> Public ReadOnly Property Zip() As String
		Get
			Return Address.Zip
		End Get
	End Property

	<PacketObjectProperty()> Public ReadOnly Property Country() As String
		Get
			Return Address.Country
		End Get
	End Property

	<PacketObjectProperty()> Public ReadOnly Property CountryName() As String
		Get
			Return Address.CountryName
		End Get
	End Property

	Property OrderNumber() As String
		Get
			Return CommonData.DocumentNumber
		End Get
		Set(ByVal Value As String)
			CommonData.DocumentNumber = Value
		End Set
	End Property

	Dim _OrderDate As Date
	Property OrderDate() As Date
		Get
			Return _OrderDate
		End Get
		Set(value As Date)
			_OrderDate = value
		End Set
	End Property

	Dim _TermID As Guid
	Property TermID() As Guid
		Get
			Return _TermID
		End Get
		Set(value As Guid)
			_TermID = value
		End Set
	End Property

	Dim _SaleRepID As Guid
	Property SaleRepID() As Guid
		Get
			Return _SaleRepID
		End Get
		Set(value As Guid)
			_SaleRepID = value
		End Set
	End Property

	Dim _Note As String
	Property Note() As String
		Get
			Return _Note
		End Get
		Set(value As String)
			_Note = value
		End Set
	End Property

	Dim _TotalAmount As Decimal
	Property TotalAmount() As Decimal
		Get
			Return _TotalAmount
		End Get
		Set(value As Decimal)
			_TotalAmount = value
		End Set
	End Property

	Dim _DiscountRate As Single
	Property DiscountRate() As Single
		Get
			Return _DiscountRate
		End Get
		Set(value As Single)
			_DiscountRate = value
		End Set
	End Property

	Dim _TaxRate As Single
	Property TaxRate() As Single
		Get
			Return _TaxRate
		End Get
		Set(value As Single)
			_TaxRate = value
		End Set
	End Property

	Dim _TotalTaxes As Decimal
	Property TotalTaxes() As Decimal
		Get
			Return _TotalTaxes
		End Get
		Set(value As Decimal)
			_TotalTaxes = value
		End Set
	End Property

	Dim _SourceObjectID As Guid
	Property SourceObjectID() As Guid
		Get
			Return _SourceObjectID
		End Get
		Set(value As Guid)
			_SourceObjectID = value
		End Set
	End Property

	Dim _SourceObjectTypeID As Guid
	Property SourceObjectTypeID() As Guid
		Get
			Return _SourceObjectTypeID
		End Get
		Set(value As Guid)
			_SourceObjectTypeID = value
		End Set
	End Property

	Dim _ShipmentAndHandling As Decimal
	Property ShipmentAndHandling() As Decimal
		Get
			Return _ShipmentAndHandling
		End Get
		Set(value As Decimal)
			_ShipmentAndHandling = value
		End Set
	End Property

	Dim _SubTotal As Decimal
	Property SubTotal() As Decimal
		Get
			Return _SubTotal
		End Get
		Set(value As Decimal)
			_SubTotal = value
		End Set
	End Property

	Dim _LeadID As Guid
	Property LeadID() As Guid
		Get
			Return _LeadID
		End Get
		Set(value As Guid)
			_LeadID = value
		End Set
	End Property

	Dim _FormID As Guid
	Property FormID() As Guid
		Get
			Return _FormID
		End Get
		Set(value As Guid)
			_FormID = value
		End Set
	End Property

	Dim _LeadSourceID As Guid
	Property LeadSourceID() As Guid
		Get
			Return _LeadSourceID
		End Get
		Set(value As Guid)
			_LeadSourceID = value
		End Set
	End Property

	Dim _Cost As Decimal
	Property Cost() As Decimal
		Get
			Return _Cost
		End Get
		Set(value As Decimal)
			_Cost = value
		End Set
	End Property

	Dim _TotalCommission As Decimal
	Property TotalCommission() As Decimal
		Get
			Return _TotalCommission
		End Get
		Set(value As Decimal)
			_TotalCommission = value
		End Set
	End Property

	Dim _CampaignId As Guid
	Property CampaignId() As Guid
		Get
			Return _CampaignId
		End Get
		Set(value As Guid)
			_CampaignId = value
		End Set
	End Property

	''' <summary>
	''' The range is half-open. With a start of the 1st and an end of the 2nd, an order dated
	''' exactly the 2nd is excluded.
	''' </summary>
	Shared Function CountAllOrders(date_start As Date, date_end As Date) As Integer
		Using db As New DatabaseHelper()
			Using dbc As CommandHelper = db.CreateCommand(False)
				dbc.AddParameter("@taskdts", date_start)
				dbc.AddParameter("@taskdte", date_end)
				Return Convert.ToInt32(dbc.ExecuteScalar("select count(*) from Orders where Orders.OrderDate >=@taskdts and Orders.OrderDate <@taskdte"))
			End Using
		End Using
	End Function

	''' <summary>
	''' Doubles every closing bracket so the name can sit inside [ ] in SQL text, e.g. a]b becomes
	''' a]]b. Nothing passes through unchanged.
	''' </summary>
	Private Shared Function QuoteIdentifier(value As String) As String
		If value Is Nothing Then Return Nothing
		Return value.Replace("]", "]]")
	End Function

	''' <summary>
	''' Doubles every double quote so the label can sit inside a "..." alias, e.g. x"y becomes x""y.
	''' </summary>
	Private Shared Function QuoteAlias(value As String) As String
		If value Is Nothing Then Return Nothing
		Return value.Replace("""", """""")
	End Function

	''' <summary>
	''' Builds one report row per order and top-level line item, with account, contact, owner,
	''' status, source and computed money columns, plus caller-chosen extra fields. Rows whose order
	''' date falls in the half-open range from DateMin to DateMax are kept.
	''' </summary>
	Shared Function SelectAllOrders(qFields As DatabaseFieldInfo(), contactFields As DatabaseFieldInfo(), accFields As DatabaseFieldInfo(), objectTypeID As Guid, queryParameters As IReportingParameters, AccountsType1 As String, AccountsType2 As String, ContactsType1 As String, ContactsType2 As String) As DataTable
		Using db As New DatabaseHelper
			Using dbc As CommandHelper = db.CreateCommand(False)
				Dim sql As String
				Dim accountType1Label, accountType2Label As String
				Dim contactType1Label, contactType2Label As String
				contactType1Label = ""
				contactType2Label = ""
				accountType1Label = ""
				accountType2Label = ""
				Dim sAccountsFields As String = ""
				Dim sContactsFields As String = ""
				Dim sOrderFields As String = ""
				' The returned labels become part of column aliases. The Dictionary indexer throws
				' if any of the four groups is missing from the result.
				Dim ret As Dictionary(Of Integer, String) = db.ReadUserDefinedFields(FieldGroups.ContactTypes_One, FieldGroups.ContactTypes_Two, FieldGroups.AccountTypes_One, FieldGroups.AccountTypes_Two)
				accountType1Label = ret.Item(FieldGroups.AccountTypes_One)
				accountType2Label = ret.Item(FieldGroups.AccountTypes_Two)
				contactType1Label = ret.Item(FieldGroups.ContactTypes_One)
				contactType2Label = ret.Item(FieldGroups.ContactTypes_Two)
				' Two aliases must not collide. When both type labels match ignoring case, the
				' second gets a suffix, so Region and region become Region and region2.
				If String.Equals(accountType1Label, accountType2Label, StringComparison.OrdinalIgnoreCase) Then
					accountType2Label &= "2"
				End If
				If String.Equals(contactType1Label, contactType2Label, StringComparison.OrdinalIgnoreCase) Then
					contactType2Label &= "2"
				End If

				' Each DoSelect result gets a leading comma only when it is non-empty. This keeps
				' the select list valid when a caller passes no extra fields.
				sAccountsFields = DatabaseHelper.DoSelect("Account_", accFields, False)
				sContactsFields = DatabaseHelper.DoSelect("Contact_", contactFields, False)
				sOrderFields = DatabaseHelper.DoSelect("Sales_", qFields, False)
				If (sAccountsFields <> "") Then
					sAccountsFields = ", " & sAccountsFields
				End If
				If (sOrderFields <> "") Then
					sOrderFields = ", " & sOrderFields
				End If
				If (sContactsFields <> "") Then
					sContactsFields = ", " & sContactsFields
				End If
				dbc.AddParameter("@taskdts", queryParameters.DateMin)
				dbc.AddParameter("@taskdte", queryParameters.DateMax)
				' Line money columns use total = ListPrice*Quantity minus
				' ListPrice*Quantity*discount/100. For ListPrice 10, Quantity 3 and discount 20,
				' that is 30 - 6 = 24. Tax is 24*TaxRate, margin is 24 - 3*Cost, and commission is
				' CommissionRate*24. Joining DocumentItems repeats order columns once per item
				' with ItemChapterId 0. The country-name lookup matches only when the contact's
				' CountryName is an empty string.
				sql = "Orders.OrderID, Accounts.LastEditDate AS Accounts_LastEditDate, Accounts.CreationDate AS Accounts_CreationDate, " &
					"Accounts.BranchName AS Accounts_BranchName, " &
					"case when (Users.FirstName is null and Users.LastName is null) then 'Undefined' else Users.FirstName + ' ' + Users.LastName end AS Owner, " &
					"Orders.OrderDate, Statuses.Name as Status, Orders.DiscountRate, Orders.TaxRate, " &
					"Orders.City, Orders.zip, Orders.State, Orders.LastEditDate, " &
					"Orders.CreationDate, " &
					"Orders.OrderNumber, " &
					"Orders.Description, " &
					"Orders.Note, " &
					" Orders.Country, Orders.CountryName, Orders.ShipmentAndHandling, Accounts.Name AS ""Accounts_AccountName"", " &
					"case when [" & QuoteIdentifier(AccountsType1) & "] is null then 'Undefined' else [" & QuoteIdentifier(AccountsType1) & "] end AS ""AccountsType1_" & QuoteAlias(accountType1Label) & """, " &
					"case when [" & QuoteIdentifier(AccountsType2) & "] is null then 'Undefined' else [" & QuoteIdentifier(AccountsType2) & "] end AS ""AccountsType2_" & QuoteAlias(accountType2Label) & """, " &
					"Contacts.FirstName AS Contacts_FirstName, " &
					"[" & QuoteIdentifier(ContactsType1) & "] AS ""ContactsType1_" & QuoteAlias(contactType1Label) & """, " &
					"[" & QuoteIdentifier(ContactsType2) & "] AS ""ContactsType2_" & QuoteAlias(contactType2Label) & """, " &
					"Contacts.LastName AS Contacts_LastName, " &
					"Contacts.Salutation AS Contacts_Salutation, " &
					"Contacts.Title AS Contacts_Title, " &
					"Contacts.City AS Contacts_City, " &
					"Contacts.State AS Contacts_State, " &
					"Contacts.ZipCode AS Contacts_ZipCode, " &
					"Contacts.CreationDate AS Contacts_CreationDate, " &
					"Contacts.Country AS Contacts_Country, " &
					"case when Source.Name is null then 'Undefined' else Source.Name end AS LeadSourceName, " &
					" case when Contacts.CountryName <> '' then Contacts.CountryName else CountryName.Name end AS Contacts_CountryName, " &
					" Contacts.LastEditDate AS Contacts_LastEditDate, " &
					" DocumentItems.ItemName AS Products_Services_ItemName, " &
					"DocumentItems.Description AS Products_Services_Description, " &
					"DocumentItems.ItemNumber AS Products_Services_ItemNumber, " &
					"DocumentItems.Quantity AS Products_Services_Quantity, " &
					"DocumentItems.ListPrice*DocumentItems.Quantity AS Products_Services_ListPrice, " &
					"DocumentItems.ListPrice AS Products_Services_ListPricePerItem, " &
					"DocumentItems.Cost AS Products_Services_CostPerItem, " &
					"DocumentItems.Cost*Quantity AS Products_Services_Cost, " &
					" (ListPrice*Quantity-ListPrice*Quantity*discount/100) - Quantity*DocumentItems.Cost AS Products_Services_Margin, " &
					" ListPrice*Quantity*discount/100 AS Products_Services_DiscountPrice, " &
					"ListPrice*Quantity-ListPrice*Quantity*discount/100 AS Products_Services_Total, " &
					"(ListPrice*Quantity-ListPrice*Quantity*discount/100)*TaxRate AS Products_Services_Tax, " &
					"DocumentItems.CommissionRate*(ListPrice*Quantity-ListPrice*Quantity*discount/100) AS Products_Services_Commission" &
					sOrderFields & sAccountsFields & sContactsFields &
					" FROM [Orders] " &
					"left join Orders_Ext on Orders.OrderID=Orders_Ext.Ext_OrderID " &
					"left join Accounts on Accounts.AccountId = Orders.AccountId " &
					"left join Contacts on Contacts.contactId = Orders.ContactId " &
					"left join Accounts_Ext on Accounts.AccountID=Accounts_Ext.Ext_AccountID " &
					"left join Contacts_Ext on Contacts.ContactID=Contacts_Ext.Ext_ContactID " &
					"left join Users on Orders.SaleRepId = users.userid " &
					"left join (Select * from DocumentItems where ItemChapterId=0) As DocumentItems on Orders.OrderId = DocumentItems.DocId " &
					"left join NamedObjects AS Source on Orders.LeadSourceId = Source.Id " &
					"left join NamedObjects AS Statuses on Orders.StatusId = Statuses.Id " &
					"left join NamedObjects AS CountryName on case when Contacts.countryName = '' then CountryName.code end = Contacts.Country and CountryName.ObjectTypeID = '74d730ef-9907-4f8e-b9ab-e61fc63fbdbd'" &
					" where Orders.OrderDate >=@taskdts and Orders.OrderDate <@taskdte"
				' The table is filled while the reader is open. It stays usable after the reader,
				' command and helper are disposed on return.
				Using rdr = dbc.ExecuteReportQuery(sql, queryParameters)
					Return rdr.FillTable("Sales")
				End Using 'rdr
			End Using	'dbc
		End Using	'db
	End Function

	''' <summary>
	''' Unfiltered listing that uses the full SQL_SELECT column set.
	''' </summary>
	Shared Function SelectAll() As ExclusiveDataReader
		Using dbc As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
			Return dbc.ExecuteReader(SQL_SELECT)
		End Using
	End Function

	''' <summary>
	''' Every filter refers to the aliases q, c and a. Those aliases must match the FROM clause in
	''' both SQL_SELECT and GetSelect, or the search and ID conditions fail.
	''' </summary>
	Shared Function SelectAll(search As String, crit As OrderSearchCriteria, fillRecord As FillRecordParameters) As ExclusiveDataReader
		Using dbc As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)

			'Build where clause
			Dim sql As String
			Dim wh As String = ""
			' A null dateMin or dateMax leaves that side of the range open. When both are given,
			' the range is dateMin inclusive to dateMax exclusive.
			If (crit.dateMin IsNot Nothing) Then
				wh = "(q.OrderDate>=@DateMin)"
				dbc.AddParameter("@DateMin", crit.dateMin.Value)
			End If

			If (crit.dateMax IsNot Nothing) Then
				dbc.AppendAnd(wh, "q.OrderDate<@", "@DateMax", crit.dateMax.Value)
			End If

			DatabaseHelper.AppendWhereIDs(wh, "q.StatusID", crit.status)
			DatabaseHelper.AppendWhereIDs(wh, "q.TermID", crit.terms)

			' Guid.Empty means the filter is not set, so no condition and no parameter is added.
			If (crit.SourceObjectID <> Guid.Empty) Then
				dbc.AppendAnd(wh, "q.SourceObjectID=@", "@SourceObjectID", crit.SourceObjectID)
			End If
			If (crit.SourceObjectTypeID <> Guid.Empty) Then
				dbc.AppendAnd(wh, "q.SourceObjectTypeID=@", "@SourceObjectTypeID", crit.SourceObjectTypeID)
			End If

			Dim sWhere As String = ""

			' The rep, contact, account and campaign lists are each built in an empty string
			' first. They are AND-ed into wh only when non-empty, so an empty list adds no
			' condition.
			DatabaseHelper.AppendWhereIDs(sWhere, "q.SaleRepID", crit.reps)
			If (sWhere.Length > 0) Then
				dbc.AppendAnd(wh, sWhere)
			End If

			sWhere = ""
			DatabaseHelper.AppendWhereIDs(sWhere, "q.ContactID", crit.contacts)
			If (sWhere.Length > 0) Then
				dbc.AppendAnd(wh, sWhere)
			End If


			sWhere = ""
			DatabaseHelper.AppendWhereIDs(sWhere, "q.AccountID", crit.accounts)
			If (sWhere.Length > 0) Then
				dbc.AppendAnd(wh, sWhere)
			End If

			sWhere = ""
			DatabaseHelper.AppendWhereIDs(sWhere, "q.CampaignID", crit.campaigns)
			If (sWhere.Length > 0) Then
				dbc.AppendAnd(wh, sWhere)
			End If

			' The search text is split into LIKE parameters that are matched across contact names,
			' order number, description and account name. The conditions are added to wh.
			If Not String.IsNullOrEmpty(search) Then
				'Fill search field
				dbc.AddAndSplitLikeParameter(New String() {"c.FirstName", "c.LastName", "q.OrderNumber", "q.Description", "a.Name"}, search, "search", wh)
			End If

			' The WHERE keyword is added only when at least one condition exists. With no filters,
			' every order is returned.
			If wh.Length > 0 Then
				wh = " WHERE " & wh
			End If

			Dim strGetSelect As String = GetSelect(fillRecord)
			sql = strGetSelect & wh
			Return dbc.ExecuteReader(sql)
		End Using
	End Function
	''' <summary>
	''' The first two modes keep the Contacts and Accounts joins even though they select only key
	''' columns. The c. and a. search conditions from SelectAll need those joins to resolve.
	''' </summary>
	Private Shared Function GetSelect(mode As FillRecordParameters) As String
		Select Case mode.Mode
			Case GetRecordsMode.ExistsOnly
				Return mode.GetSelect("q.OrderId", "Orders as q left join Contacts c on q.ContactId=c.ContactId left join Accounts a on q.AccountId=a.AccountId")
			Case GetRecordsMode.ExistsWithKeyFields
				Return mode.GetSelect("q.OrderId, q.SaleRepId, q.AccountId, q.ContactId", "Orders as q left join Contacts c on q.ContactId=c.ContactId left join Accounts a on q.AccountId=a.AccountId")
			Case Else
				Return SQL_SELECT
		End Select
	End Function
	''' <summary>
	''' Ends with a trailing space, so callers can append "WHERE " directly. SelectOne by number
	''' relies on that space. qx.* brings in the extension columns for each order.
	''' </summary>
	Public Shared ReadOnly SQL_SELECT As String = "SELECT q.*,qx.*,s.Name as StatusName,t.Term as TermName, " &
	TContacts.GetSqlForFullName("c", "ContactName", "Contact") & ",c.OwnerId as ContactOwnerId, c.Email as ContactEmail, c.Fax as ContactFax, c.Phone as ContactPhone, a.Name as AccountName, a.OwnerId as AccountOwnerId From [Orders] q " &
	"left join Terms t on q.TermID=t.TermID " &
	"left join NamedObjects s on q.StatusID=s.Id " &
	"left join Orders_Ext qx on q.OrderID=qx.Ext_OrderID " &
	"left join Contacts c on q.ContactId=c.ContactId " &
	"left join Accounts a on q.AccountId=a.AccountId "

	''' <summary>
	''' Returns at most one row, because the filter is on the order id.
	''' </summary>
	Shared Function SelectOne(ByVal id As Guid) As ExclusiveDataReader
		Using dbc As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
			dbc.AddParameter("@id", id)
			Return dbc.ExecuteReader(SQL_SELECT & " WHERE q.OrderID=@id")
		End Using
	End Function

	''' <summary>
	''' Every non-empty argument is AND-ed into the filter. The date must equal OrderDate exactly,
	''' so a time part on either side prevents a match.
	''' </summary>
	Shared Function SelectOne(ByVal num As String, ByVal quoteDate As Date?, ByVal contactID As Guid) As ExclusiveDataReader
		Const isSP As Boolean = False
		Using dbc As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
			Dim wh As String = ""
			If Not String.IsNullOrEmpty(num) Then
				dbc.AppendAnd(wh, "q.OrderNumber=@", "@num", num)
			End If

			If (quoteDate IsNot Nothing) Then
				dbc.AppendAnd(wh, "q.OrderDate=@", "@d", quoteDate.Value)
			End If

			If (contactID <> Guid.Empty) Then
				dbc.AppendAnd(wh, "q.ContactID=@", "@cid", contactID)
			End If

			' Throws when every argument is empty, so the lookup never returns the whole table.
			If wh.Length = 0 Then Throw New InvalidOperationException
			Return dbc.ExecuteReader(SQL_SELECT & "WHERE " & wh, CommandType.Text, isSP)
		End Using
	End Function


	''' <summary>
	''' Builds the command for Insert and Update. The SQL text after the table name comes from
	''' dbc.GetSql, which callers read only after this method has added every parameter.
	''' </summary>
	Private Function GetDbHelper(ByVal mode As CommandSqlMode) As CommandHelper
		Dim dbc As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
		dbc.SqlMode = mode
		' Guid.Empty counts as Nothing here. An unsaved order gets a new id before the parameter
		' is added, and the id is written into the shared CommonData.
		If OrderID = Nothing Then OrderID = Guid.NewGuid
		dbc.AddID("@OrderID", OrderID)

		dbc.AddParameter("@OrderNumber", OrderNumber)
		dbc.AddParameterNotNull("@AccountID", AccountID)
		dbc.AddParameterNotNull("@ContactID", ContactID)
		dbc.AddParameter("@Description", Description)
		dbc.AddParameter("@Status", Status)
		dbc.AddParameter("@OrderDate", OrderDate)
		dbc.AddParameter("@Address1", Address.Address1)
		dbc.AddParameter("@Address2", Address.Address2)
		dbc.AddParameter("@City", Address.City)
		dbc.AddParameter("@State", Address.State)
		dbc.AddParameter("@Zip", Address.Zip)
		dbc.AddParameter("@Note", Note)
		dbc.AddParameter("@TotalAmount", TotalAmount)
		dbc.AddParameter("@DiscountRate", DiscountRate)
		dbc.AddParameter("@TaxRate", TaxRate)
		dbc.AddParameter("@TotalTaxes", TotalTaxes)
		dbc.AddParameter("@SaleRepID", SaleRepID)
		dbc.AddParameter("@TermID", TermID)
		dbc.AddParameter("@StatusID", StatusID)
		dbc.AddParameter("@SourceObjectID", SourceObjectID)
		dbc.AddParameter("@SourceObjectTypeID", SourceObjectTypeID)
		dbc.AddParameter("@ShipmentAndHandling", ShipmentAndHandling)
		dbc.AddParameter("@SubTotal", SubTotal)
		' Country is always sent. CountryName, FormID, the lead columns, Cost, TotalCommission and
		' CampaignId are each sent only when their feature flag is on, so the parameter set
		' matches the columns those flags enable.
		dbc.AddParameter("@Country", Address.Country)
		If (TAccounts.SUPPORTS_COUNTRYNAME) Then dbc.AddParameter("@CountryName", Address.CountryName)
		If DatabaseHelper.SUPPORTS_FORMID Then dbc.AddParameter("@FormID", FormID)
		If TLeads.Supported Then
			dbc.AddParameter("@LeadID", LeadID)
			dbc.AddParameter("@LeadSourceID", LeadSourceID)
		End If
		If SUPPORTS_COST Then dbc.AddParameter("@Cost", Cost)
		If SUPPORTS_TOTALCOMMISSION Then dbc.AddParameter("@TotalCommission", TotalCommission)
		If TCampaigns.SupportRefs Then dbc.AddParameter("@CampaignId", CampaignId)
		' Insert stamps both CreationDate and LastEditDate in UTC. Update stamps only
		' LastEditDate, so the original creation date is kept.
		Select Case mode
			Case CommandSqlMode.Insert
				dbc.AddParameter("@CreationDate", DateTime.UtcNow)
				dbc.AddParameter("@LastEditDate", DateTime.UtcNow)
			Case CommandSqlMode.Update
				dbc.AddParameter("@LastEditDate", DateTime.UtcNow)
		End Select
		Return dbc
	End Function


	''' <summary>
	''' ExecuteNonQuery writes success into Result by reference. The sync registration happens only
	''' after a successful update, outside the command's Using block.
	''' </summary>
	Function Update(parentItem As IContainsFields) As Boolean
		Dim Result As Boolean = False
		Using dbc As CommandHelper = GetDbHelper(CommandSqlMode.Update)
			Dim sql As String = "UPDATE [Orders] " & " " & dbc.GetSql
			dbc.ExecuteNonQuery(sql, CommandType.Text, Result)
		End Using
		If Result Then DataSyncHelper.RegisterUpdate(Me, parentItem)
		Return Result
	End Function

	Function Insert(parentItem As IContainsFields) As Boolean
		Dim Result As Boolean = False
		Using dbc As CommandHelper = GetDbHelper(CommandSqlMode.Insert)
			' A lambda inside a structure cannot use Me, so the callback captures this local copy
			' instead. It still shares the same CommonData document, and so the same id.
			Dim thisOrder As TOrders = Me
			' ExecuteNonQuery also receives a callback that runs Update with the same parent item.
			dbc.ExecuteNonQuery("Insert Into [Orders] " & " " & dbc.GetSql, Function() thisOrder.Update(parentItem), Result)
		End Using

		' The insert is registered for sync only when Result is True.
		If Result Then DataSyncHelper.RegisterInsert(Me, parentItem)
		Return Result
	End Function

	Shared Function Delete(id As Guid, args As DeleteArgs) As Boolean
		Dim Result As Boolean
		' When deletion is not allowed, the method returns False without opening a command.
		Dim dh = DatabaseHelper.Instance.CheckAllowDelete(id)
		If Not dh.Allowed Then Return False
		Result = False
		Using dbc As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
			dbc.AddParameter("@ID", id)
			dbc.ExecuteNonQuery("Delete From [Orders] Where OrderID=@ID", Result)
		End Using
		' Commit runs only after a successful delete command, and the sync registration follows it.
		If Result Then
			dh.Commit(args)
			DataSyncHelper.RegisterDelete(GetType(TOrders), id)
		End If
		Return Result
	End Function

	''' <summary>
	''' Private implementation of IHasId.Id that returns OrderID. Like OrderID, it may create an
	''' empty CommonData document on first read.
	''' </summary>
	Private ReadOnly Property Id As Guid Implements IHasId.Id
		Get
			Return OrderID
		End Get
	End Property
End Structure
