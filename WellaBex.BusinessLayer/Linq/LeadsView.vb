#If CONFIG <= 3 Then
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports WellaBex.CommonData
Imports WellaBex.CommonData.Components

Namespace Linq

	''' <summary>
	''' Entity for the dbo.LeadsView view. Besides the lead columns it carries three banks of custom
	''' fields numbered 00 to 99: ct for text, cn for money and cd for dates. The lower part of each
	''' bank has no setter here (ct00–ct49, cn00–cn19, cd00–cd09); the rest can be written. Members
	''' that belong to the full Lead business object are not stored in this row and are reached
	''' through GlobalCache.
	''' </summary>
	<Table(Name:="dbo.LeadsView")>
	Public Class LeadsView
		Implements WellaBex.IHasId, ILead, IHasBusinessObject, System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

#Region " Designer Code - DO NOT MODIFY "

		''' <summary>
		''' Maps one row of dbo.LeadsView for LINQ to SQL. When the data context materializes a row,
		''' it writes the private storage fields directly. After that, every writable property sends
		''' changes through SendPropertyChanging and SendPropertyChanged, so the context can
		''' snapshot original values and later build an UPDATE. Read-only mapped members only ever
		''' hold what the last read put there. Detail rows hang off DbDetailDatas, whose add and
		''' remove callbacks keep each row's back-reference aligned with the owning lead. Members
		''' that belong to the full Lead object go through EnsureLead to fetch it from GlobalCache
		''' on demand, while HasLoadedBusinessObject only asks the cache whether that object is
		''' already there.
		''' </summary>
		Private _LeadID As Guid
		Private _CompanyName As String
		Private _PrefixName As String
		Private _FirstName As String
		Private _MiddleName As String
		Private _LastName As String
		Private _SuffixName As String
		Private _Salutation As String
		Private _Title As String
		Private _Phone As String
		Private _PhoneExt As String
		Private _Email As String
		Private _Mobile As String
		Private _Fax As String
		Private _Address1 As String
		Private _Address2 As String
		Private _City As String
		Private _State As String
		Private _Zip As String
		Private _Country As String
		Private _CountryName As String
		Private _Website As String
		Private _Notes As String
		Private _PreferredContactMode As Byte
		Private _LeadSourceID As Nullable(Of Guid)
		Private _CampaignID As Nullable(Of Guid)
		Private _UniqueExternalID As String
		Private _CreationDate As DateTime
		Private _LastEditDate As DateTime
		Private _AssignedUtc As Nullable(Of DateTime)
		Private _ClosedUtc As Nullable(Of DateTime)
		Private _EmployeeID As Nullable(Of Guid)
		Private _LeadStageID As Nullable(Of Guid)
		Private _LeadQualityID As Nullable(Of Guid)
		Private _ContactID As Nullable(Of Guid)
		Private _LeadStatusID As Nullable(Of Guid)
		''' <summary>
		''' The Association on DbDetailDatas names this field as its Storage, so LINQ to SQL reaches
		''' the set through the field rather than through the property when it wires up or loads
		''' detail rows for a lead. The DbDetailDatas setter is not involved on that path, and the
		''' callbacks bound in the constructor stay attached to this one set object for the life of
		''' the instance.
		''' </summary>
		Private _DbDetailDatas As EntitySet(Of ObjectDetailData)

		''' <summary>
		''' LINQ to SQL needs this parameterless constructor to create an instance for each row it
		''' reads.
		''' </summary>
		Public Sub New()
			' Visual Basic runs this class's instance field initializers, such as the explicit
			' Nothing on the read-only custom fields, immediately after this base-constructor call
			' and before the statements that follow it. The EntitySet assignment below therefore
			' runs on an object whose other fields already hold their starting values.
			MyBase.New()
			' The EntitySet is created once, with callbacks that run for every detail row added or
			' removed. They keep each row's LeadsView reference pointing at the lead that holds
			' it.
			Me._DbDetailDatas = New EntitySet(Of ObjectDetailData)(AddressOf Me.attach_DbDetailDatas, AddressOf Me.detach_DbDetailDatas)
		End Sub

		''' <summary>
		''' LeadID is the only key member. The data context uses it for identity and in the WHERE
		''' clause of updates and deletes. LINQ to SQL does not accept a change to a key member of
		''' an entity it already tracks, so set this only on a row that is not yet attached.
		''' </summary>
		<Column(Storage:="_LeadID", DbType:="UniqueIdentifier NOT NULL", IsPrimaryKey:=True)>
		Public Property LeadID As Guid Implements ILeadSubObject.LeadID
			Get
				' Every getter in this class returns its storage field as it stands. When LINQ to
				' SQL materializes a row it writes the Storage fields directly, so loading a lead
				' runs none of the setters and raises no change events. Only later assignments
				' through the properties do that, and only those count as modifications.
				Return Me._LeadID
			End Get
			Set(ByVal value As Guid)
				' The events fire only when the value really differs. Assigning the same value
				' again leaves the entity unmodified, so it is not sent on submit.
				If ((Me._LeadID = value) = False) Then
					' PropertyChanging has to fire before the field is assigned. LINQ to SQL
					' copies the entity's original values when it hears this event and compares
					' against that copy on submit. Raising it after the assignment would lose the
					' old value. Every setter in this class keeps this order.
					Me.SendPropertyChanging()
					Me._LeadID = value
					' PropertyChanged comes after the store, so a handler that reads LeadID back,
					' or Id through an IHasId reference, already sees the new key rather than the
					' old one.
					Me.SendPropertyChanged("LeadID")
				End If
			End Set
		End Property

		''' <summary>
		''' No setter in this class checks the length given in DbType; here that is 64 characters.
		''' Keeping values within the column size is left to the caller.
		''' </summary>
		<Column(Storage:="_CompanyName", DbType:="NVarChar(64)")>
		Public Property CompanyName As String
			Get
				Return Me._CompanyName
			End Get
			Set(ByVal value As String)
				' Shared String.Equals accepts Nothing on either side without throwing and
				' compares ordinally. A change of letter case alone counts as a change, and
				' Nothing and an empty string compare unequal, so swapping one for the other marks
				' the row modified.
				If (String.Equals(Me._CompanyName, value) = False) Then
					' Unlike LeadStatusID, OwnerName and the read-only columns, CompanyName keeps
					' the default update check. The class maps no version column, so the value
					' read at load time goes into the WHERE clause of every update of this row. If
					' another user changed the company name in the meantime, the update matches no
					' row and the context reports a change conflict, even when this code changed
					' some other column.
					Me.SendPropertyChanging()
					Me._CompanyName = value
					Me.SendPropertyChanged("CompanyName")
				End If
			End Set
		End Property

		''' <summary>
		''' PrefixName takes up to 32 characters. A longer value passes this setter unchanged, and
		''' the width is only enforced by the database when the row is submitted.
		''' </summary>
		<Column(Storage:="_PrefixName", DbType:="NVarChar(32)")>
		Public Property PrefixName As String
			Get
				Return Me._PrefixName
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._PrefixName, value) = False) Then
					Me.SendPropertyChanging()
					Me._PrefixName = value
					Me.SendPropertyChanged("PrefixName")
				End If
			End Set
		End Property

		''' <summary>
		''' FirstName has the same 32-character width as PrefixName and MiddleName. For example, a
		''' 20-character first name leaves 12 to spare, while a 40-character one reaches the
		''' database exactly as assigned, because nothing here shortens it.
		''' </summary>
		<Column(Storage:="_FirstName", DbType:="NVarChar(32)")>
		Public Property FirstName As String
			Get
				Return Me._FirstName
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._FirstName, value) = False) Then
					Me.SendPropertyChanging()
					Me._FirstName = value
					Me.SendPropertyChanged("FirstName")
				End If
			End Set
		End Property

		''' <summary>
		''' MiddleName shares the 32-character width. Nothing here trims spaces, so " J" and "J"
		''' differ under the ordinal comparison, and replacing one with the other marks the row
		''' modified.
		''' </summary>
		<Column(Storage:="_MiddleName", DbType:="NVarChar(32)")>
		Public Property MiddleName As String
			Get
				Return Me._MiddleName
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._MiddleName, value) = False) Then
					Me.SendPropertyChanging()
					Me._MiddleName = value
					Me.SendPropertyChanged("MiddleName")
				End If
			End Set
		End Property

		''' <summary>
		''' LastName allows 64 characters, twice the width of FirstName, and the same as CompanyName
		''' and Title.
		''' </summary>
		<Column(Storage:="_LastName", DbType:="NVarChar(64)")>
		Public Property LastName As String
			Get
				Return Me._LastName
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._LastName, value) = False) Then
					Me.SendPropertyChanging()
					Me._LastName = value
					Me.SendPropertyChanged("LastName")
				End If
			End Set
		End Property

		''' <summary>
		''' SuffixName is limited to 12 characters, the narrowest of the name parts. A suffix such
		''' as "Jr." uses 3 of them.
		''' </summary>
		<Column(Storage:="_SuffixName", DbType:="NVarChar(12)")>
		Public Property SuffixName As String
			Get
				Return Me._SuffixName
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._SuffixName, value) = False) Then
					Me.SendPropertyChanging()
					Me._SuffixName = value
					Me.SendPropertyChanged("SuffixName")
				End If
			End Set
		End Property

		''' <summary>
		''' Salutation allows 100 characters. A caller that builds one by joining PrefixName,
		''' FirstName and LastName at their full widths with single spaces would get 32 + 1 + 32 + 1
		''' + 64 = 130 characters, 30 more than the column takes.
		''' </summary>
		<Column(Storage:="_Salutation", DbType:="NVarChar(100)")>
		Public Property Salutation As String
			Get
				Return Me._Salutation
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._Salutation, value) = False) Then
					Me.SendPropertyChanging()
					Me._Salutation = value
					Me.SendPropertyChanged("Salutation")
				End If
			End Set
		End Property

		''' <summary>
		''' Title holds up to 64 characters. It is a separate column from PrefixName, and nothing in
		''' this class copies between the two.
		''' </summary>
		<Column(Storage:="_Title", DbType:="NVarChar(64)")>
		Public Property Title As String
			Get
				Return Me._Title
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._Title, value) = False) Then
					Me.SendPropertyChanging()
					Me._Title = value
					Me.SendPropertyChanged("Title")
				End If
			End Set
		End Property

		''' <summary>
		''' Phone is kept as text, not as a number, so leading zeros, spaces, plus signs and
		''' parentheses survive exactly as typed, up to 32 characters. Nothing here parses or
		''' normalises it.
		''' </summary>
		<Column(Storage:="_Phone", DbType:="NVarChar(32)")>
		Public Property Phone As String
			Get
				Return Me._Phone
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._Phone, value) = False) Then
					Me.SendPropertyChanging()
					Me._Phone = value
					Me.SendPropertyChanged("Phone")
				End If
			End Set
		End Property

		''' <summary>
		''' PhoneExt holds at most 6 characters. For example, "4521" fits with two to spare, while
		''' "1234567" is one character over and fails only when submitted.
		''' </summary>
		<Column(Storage:="_PhoneExt", DbType:="NVarChar(6)")>
		Public Property PhoneExt As String
			Get
				Return Me._PhoneExt
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._PhoneExt, value) = False) Then
					Me.SendPropertyChanging()
					Me._PhoneExt = value
					Me.SendPropertyChanged("PhoneExt")
				End If
			End Set
		End Property

		''' <summary>
		''' Email allows 128 characters. Nothing in this class checks its format, so any text up to
		''' that width is stored as given.
		''' </summary>
		<Column(Storage:="_Email", DbType:="NVarChar(128)")>
		Public Property Email As String
			Get
				Return Me._Email
			End Get
			Set(ByVal value As String)
				' The ordinal comparison means that a new address differing from the loaded one
				' only in letter case still raises both events and is written on submit. Nothing
				' here lowercases or otherwise normalises the value first.
				If (String.Equals(Me._Email, value) = False) Then
					Me.SendPropertyChanging()
					Me._Email = value
					Me.SendPropertyChanged("Email")
				End If
			End Set
		End Property

		''' <summary>
		''' Mobile and Fax share Phone's 32-character width and the same ordinal change check. None
		''' of the three is parsed here, so the same number typed once with spaces and once without
		''' counts as a change and is written back.
		''' </summary>
		<Column(Storage:="_Mobile", DbType:="NVarChar(32)")>
		Public Property Mobile As String
			Get
				Return Me._Mobile
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._Mobile, value) = False) Then
					Me.SendPropertyChanging()
					Me._Mobile = value
					Me.SendPropertyChanged("Mobile")
				End If
			End Set
		End Property

		<Column(Storage:="_Fax", DbType:="NVarChar(32)")>
		Public Property Fax As String
			Get
				Return Me._Fax
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._Fax, value) = False) Then
					Me.SendPropertyChanging()
					Me._Fax = value
					Me.SendPropertyChanged("Fax")
				End If
			End Set
		End Property

		''' <summary>
		''' Address1 and Address2 each allow 64 characters, so a street address split across the two
		''' can use up to 128 in all. Nothing here moves overflow from one to the other.
		''' </summary>
		<Column(Storage:="_Address1", DbType:="NVarChar(64)")>
		Public Property Address1 As String
			Get
				Return Me._Address1
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._Address1, value) = False) Then
					Me.SendPropertyChanging()
					Me._Address1 = value
					Me.SendPropertyChanged("Address1")
				End If
			End Set
		End Property

		<Column(Storage:="_Address2", DbType:="NVarChar(64)")>
		Public Property Address2 As String
			Get
				Return Me._Address2
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._Address2, value) = False) Then
					Me.SendPropertyChanging()
					Me._Address2 = value
					Me.SendPropertyChanged("Address2")
				End If
			End Set
		End Property

		''' <summary>
		''' City allows 64 characters and, like the other address columns, is compared ordinally on
		''' assignment.
		''' </summary>
		<Column(Storage:="_City", DbType:="NVarChar(64)")>
		Public Property City As String
			Get
				Return Me._City
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._City, value) = False) Then
					Me.SendPropertyChanging()
					Me._City = value
					Me.SendPropertyChanged("City")
				End If
			End Set
		End Property

		''' <summary>
		''' State allows 32 characters, so it can hold a full region name, unlike Country, whose
		''' column is capped at 2.
		''' </summary>
		<Column(Storage:="_State", DbType:="NVarChar(32)")>
		Public Property State As String
			Get
				Return Me._State
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._State, value) = False) Then
					Me.SendPropertyChanging()
					Me._State = value
					Me.SendPropertyChanged("State")
				End If
			End Set
		End Property

		''' <summary>
		''' The column is named Zip but the property is ZipCode. Change notifications carry the
		''' property name, so handlers and bindings must listen for ZipCode.
		''' </summary>
		<Column(Name:="Zip", Storage:="_Zip", DbType:="NVarChar(10)")>
		Public Property ZipCode As String
			Get
				' Queries written against ZipCode are translated through the Name given in the
				' Column attribute, so a Where on ZipCode filters the Zip column of the view. The
				' width is 10 characters, which fits a form such as "12345-6789" exactly.
				Return Me._Zip
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._Zip, value) = False) Then
					Me.SendPropertyChanging()
					Me._Zip = value
					Me.SendPropertyChanged("ZipCode")
				End If
			End Set
		End Property

		''' <summary>
		''' This column holds two characters at most.
		''' </summary>
		<Column(Storage:="_Country", DbType:="NVarChar(2)")>
		Public Property Country As String
			Get
				Return Me._Country
			End Get
			Set(ByVal value As String)
				' A worked case of the ordinal check: with "US" loaded, assigning "us" raises both
				' events and sends "us" on submit, although the two codes read the same to a
				' person.
				If (String.Equals(Me._Country, value) = False) Then
					Me.SendPropertyChanging()
					Me._Country = value
					Me.SendPropertyChanged("Country")
				End If
			End Set
		End Property

		''' <summary>
		''' CountryName is its own writable column. Nothing in this class derives it from Country or
		''' the other way round, so setting one leaves the other exactly as loaded.
		''' </summary>
		<Column(Storage:="_CountryName", DbType:="NVarChar(64)")>
		Public Property CountryName As String
			Get
				Return Me._CountryName
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._CountryName, value) = False) Then
					Me.SendPropertyChanging()
					Me._CountryName = value
					Me.SendPropertyChanged("CountryName")
				End If
			End Set
		End Property

		''' <summary>
		''' Website allows 255 characters and is stored as given. This class checks no URL format.
		''' </summary>
		<Column(Storage:="_Website", DbType:="NVarChar(255)")>
		Public Property Website As String
			Get
				Return Me._Website
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._Website, value) = False) Then
					Me.SendPropertyChanging()
					Me._Website = value
					Me.SendPropertyChanged("Website")
				End If
			End Set
		End Property

		''' <summary>
		''' Notes has no fixed width and keeps the default update check. Its loaded text therefore
		''' travels as a comparison value in the WHERE clause of each update of this row, even an
		''' update that changes only some other column.
		''' </summary>
		<Column(Storage:="_Notes", DbType:="NVarChar(MAX)")>
		Public Property Notes As String
			Get
				Return Me._Notes
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._Notes, value) = False) Then
					Me.SendPropertyChanging()
					Me._Notes = value
					Me.SendPropertyChanged("Notes")
				End If
			End Set
		End Property

		''' <summary>
		''' TinyInt maps to Byte, so values range from 0 to 255. A new row that never sets this
		''' property sends 0.
		''' </summary>
		<Column(Storage:="_PreferredContactMode", DbType:="TinyInt NOT NULL")>
		Public Property PreferredContactMode As Byte
			Get
				Return Me._PreferredContactMode
			End Get
			Set(ByVal value As Byte)
				' Byte equality is a plain numeric comparison. Assigning 3 over a loaded 3 raises
				' nothing, while assigning 4 raises both events. A caller holding an Integer must
				' convert it first, and CByte(300) throws OverflowException before this setter is
				' ever entered.
				If ((Me._PreferredContactMode = value) = False) Then
					Me.SendPropertyChanging()
					Me._PreferredContactMode = value
					Me.SendPropertyChanged("PreferredContactMode")
				End If
			End Set
		End Property

		<Column(Storage:="_LeadSourceID", DbType:="UniqueIdentifier")>
		Public Property LeadSourceID As Nullable(Of Guid)
			Get
				Return Me._LeadSourceID
			End Get
			Set(ByVal value As Nullable(Of Guid))
				' Nullable Equals treats two Nothing values as equal and Nothing against a value
				' as unequal. Clearing the ID raises the events, and clearing it twice raises them
				' once.
				If (Me._LeadSourceID.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._LeadSourceID = value
					Me.SendPropertyChanged("LeadSourceID")
				End If
			End Set
		End Property

		''' <summary>
		''' CampaignID keeps the default update check, unlike LeadStatusID. A campaign change made
		''' elsewhere after this row was read makes the next update of this row fail with a change
		''' conflict.
		''' </summary>
		<Column(Storage:="_CampaignID", DbType:="UniqueIdentifier")>
		Public Property CampaignID As Nullable(Of Guid)
			Get
				Return Me._CampaignID
			End Get
			Set(ByVal value As Nullable(Of Guid))
				If (Me._CampaignID.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._CampaignID = value
					Me.SendPropertyChanged("CampaignID")
				End If
			End Set
		End Property

		''' <summary>
		''' At 512 characters this is the widest bounded text column in the class. As nvarchar it
		''' takes two bytes per character, so a full value occupies 1024 bytes.
		''' </summary>
		<Column(Storage:="_UniqueExternalID", DbType:="NVarChar(512)")>
		Public Property UniqueExternalID As String
			Get
				Return Me._UniqueExternalID
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._UniqueExternalID, value) = False) Then
					Me.SendPropertyChanging()
					Me._UniqueExternalID = value
					Me.SendPropertyChanged("UniqueExternalID")
				End If
			End Set
		End Property

		''' <summary>
		''' This column is NOT NULL datetime. An unset DateTime (year 1) lies below the SQL datetime
		''' minimum of 1753-01-01 and makes the insert or update fail, so a new row needs both
		''' CreationDate and LastEditDate set before submit.
		''' </summary>
		<Column(Storage:="_CreationDate", DbType:="DateTime NOT NULL")>
		Public Property CreationDate As DateTime
			Get
				Return Me._CreationDate
			End Get
			Set(ByVal value As DateTime)
				' DateTime equality compares ticks only and ignores Kind. Assigning a value marked
				' Utc whose ticks match the loaded Unspecified value raises no events and is not
				' written. Assigning DateTime.Now and then DateTime.UtcNow does count as a change
				' whenever the local offset is nonzero, because the ticks differ by that offset.
				If ((Me._CreationDate = value) = False) Then
					Me.SendPropertyChanging()
					Me._CreationDate = value
					Me.SendPropertyChanged("CreationDate")
				End If
			End Set
		End Property

		''' <summary>
		''' Code holding only an ILead sets this same column through the interface. Nothing in this
		''' class stamps it when another property changes, so a caller that wants it current must
		''' assign it itself before submit.
		''' </summary>
		<Column(Storage:="_LastEditDate", DbType:="DateTime NOT NULL")>
		Public Property LastEditDate As DateTime Implements ILead.LastEditDate
			Get
				Return Me._LastEditDate
			End Get
			Set(ByVal value As DateTime)
				If ((Me._LastEditDate = value) = False) Then
					Me.SendPropertyChanging()
					Me._LastEditDate = value
					Me.SendPropertyChanged("LastEditDate")
				End If
			End Set
		End Property

		''' <summary>
		''' SQL datetime stores no time zone. Values are read back with DateTimeKind.Unspecified, so
		''' keeping them in UTC is up to the code that assigns them.
		''' </summary>
		<Column(Storage:="_AssignedUtc", DbType:="DateTime")>
		Public Property AssignedUtc As Nullable(Of DateTime)
			Get
				Return Me._AssignedUtc
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				' Clearing AssignedUtc to Nothing while it holds a date raises both events and
				' sends NULL. Assigning a date whose ticks equal the loaded one but whose Kind
				' differs raises nothing, because Nullable(Of DateTime).Equals compares ticks and
				' ignores Kind.
				If (Me._AssignedUtc.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._AssignedUtc = value
					Me.SendPropertyChanged("AssignedUtc")
				End If
			End Set
		End Property

		''' <summary>
		''' ClosedUtc and AssignedUtc are independent columns. Nothing here checks their order, so a
		''' ClosedUtc earlier than AssignedUtc is stored just as given.
		''' </summary>
		<Column(Storage:="_ClosedUtc", DbType:="DateTime")>
		Public Property ClosedUtc As Nullable(Of DateTime)
			Get
				Return Me._ClosedUtc
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._ClosedUtc.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._ClosedUtc = value
					Me.SendPropertyChanged("ClosedUtc")
				End If
			End Set
		End Property

		''' <summary>
		''' EmployeeID keeps the default update check, while LeadStatusID further down does not.
		''' Reassigning a lead that someone else reassigned after this row was read therefore ends
		''' in a change conflict rather than a silent overwrite.
		''' </summary>
		<Column(Storage:="_EmployeeID", DbType:="UniqueIdentifier")>
		Public Property EmployeeID As Nullable(Of Guid)
			Get
				Return Me._EmployeeID
			End Get
			Set(ByVal value As Nullable(Of Guid))
				If (Me._EmployeeID.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._EmployeeID = value
					Me.SendPropertyChanged("EmployeeID")
				End If
			End Set
		End Property

		''' <summary>
		''' LeadStageID, LeadQualityID and ContactID follow the same pattern as EmployeeID:
		''' nullable, writable, and compared on update. Clearing one sends NULL to its column on the
		''' next submit.
		''' </summary>
		<Column(Storage:="_LeadStageID", DbType:="UniqueIdentifier")>
		Public Property LeadStageID As Nullable(Of Guid)
			Get
				Return Me._LeadStageID
			End Get
			Set(ByVal value As Nullable(Of Guid))
				If (Me._LeadStageID.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._LeadStageID = value
					Me.SendPropertyChanged("LeadStageID")
				End If
			End Set
		End Property

		<Column(Storage:="_LeadQualityID", DbType:="UniqueIdentifier")>
		Public Property LeadQualityID As Nullable(Of Guid)
			Get
				Return Me._LeadQualityID
			End Get
			Set(ByVal value As Nullable(Of Guid))
				If (Me._LeadQualityID.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._LeadQualityID = value
					Me.SendPropertyChanged("LeadQualityID")
				End If
			End Set
		End Property

		''' <summary>
		''' No association is mapped from ContactID or the other ID columns; DbDetailDatas is the
		''' only one in the class. Setting an ID therefore loads nothing and gives no navigation to
		''' the record it names. It only changes the value stored in this row.
		''' </summary>
		<Column(Storage:="_ContactID", DbType:="UniqueIdentifier")>
		Public Property ContactID As Nullable(Of Guid)
			Get
				Return Me._ContactID
			End Get
			Set(ByVal value As Nullable(Of Guid))
				If (Me._ContactID.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._ContactID = value
					Me.SendPropertyChanged("ContactID")
				End If
			End Set
		End Property

		''' <summary>
		''' ct00 to ct49 have no setter. LINQ to SQL fills the Storage field directly when reading,
		''' and since nothing here can change them, they are never written back. UpdateCheck.Never
		''' also keeps them out of the optimistic-concurrency WHERE clause, so a concurrent edit to
		''' one of them cannot make a submit fail.
		''' </summary>
		Private _ct00 As String = Nothing
		''' <summary>
		''' Because ct00 is mapped, it can appear in LINQ queries against this view. For example, a
		''' Where on ct00 is translated into SQL against the view column. Only assignment is ruled
		''' out, by the missing setter.
		''' </summary>
		<Column(Storage:="_ct00", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct00 As String
			Get
				Return Me._ct00
			End Get
		End Property
		''' <summary>
		''' The explicit "= Nothing" on these read-only fields gives the same starting value the
		''' field would have anyway. A LeadsView made with New therefore reports Nothing for every
		''' read-only ct, cn and cd member until a row is read into it.
		''' </summary>
		Private _ct01 As String = Nothing
		<Column(Storage:="_ct01", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct01 As String
			Get
				Return Me._ct01
			End Get
		End Property
		Private _ct02 As String = Nothing
		<Column(Storage:="_ct02", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct02 As String
			Get
				Return Me._ct02
			End Get
		End Property
		Private _ct03 As String = Nothing
		<Column(Storage:="_ct03", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct03 As String
			Get
				Return Me._ct03
			End Get
		End Property
		Private _ct04 As String = Nothing
		<Column(Storage:="_ct04", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct04 As String
			Get
				Return Me._ct04
			End Get
		End Property
		Private _ct05 As String = Nothing
		<Column(Storage:="_ct05", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct05 As String
			Get
				Return Me._ct05
			End Get
		End Property
		Private _ct06 As String = Nothing
		<Column(Storage:="_ct06", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct06 As String
			Get
				Return Me._ct06
			End Get
		End Property
		Private _ct07 As String = Nothing
		<Column(Storage:="_ct07", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct07 As String
			Get
				Return Me._ct07
			End Get
		End Property
		Private _ct08 As String = Nothing
		<Column(Storage:="_ct08", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct08 As String
			Get
				Return Me._ct08
			End Get
		End Property
		Private _ct09 As String = Nothing
		<Column(Storage:="_ct09", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct09 As String
			Get
				Return Me._ct09
			End Get
		End Property
		Private _ct10 As String = Nothing
		<Column(Storage:="_ct10", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct10 As String
			Get
				Return Me._ct10
			End Get
		End Property
		Private _ct11 As String = Nothing
		<Column(Storage:="_ct11", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct11 As String
			Get
				Return Me._ct11
			End Get
		End Property
		Private _ct12 As String = Nothing
		<Column(Storage:="_ct12", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct12 As String
			Get
				Return Me._ct12
			End Get
		End Property
		Private _ct13 As String = Nothing
		<Column(Storage:="_ct13", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct13 As String
			Get
				Return Me._ct13
			End Get
		End Property
		Private _ct14 As String = Nothing
		<Column(Storage:="_ct14", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct14 As String
			Get
				Return Me._ct14
			End Get
		End Property
		Private _ct15 As String = Nothing
		<Column(Storage:="_ct15", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct15 As String
			Get
				Return Me._ct15
			End Get
		End Property
		Private _ct16 As String = Nothing
		<Column(Storage:="_ct16", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct16 As String
			Get
				Return Me._ct16
			End Get
		End Property
		Private _ct17 As String = Nothing
		<Column(Storage:="_ct17", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct17 As String
			Get
				Return Me._ct17
			End Get
		End Property
		Private _ct18 As String = Nothing
		<Column(Storage:="_ct18", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct18 As String
			Get
				Return Me._ct18
			End Get
		End Property
		Private _ct19 As String = Nothing
		<Column(Storage:="_ct19", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct19 As String
			Get
				Return Me._ct19
			End Get
		End Property
		Private _ct20 As String = Nothing
		<Column(Storage:="_ct20", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct20 As String
			Get
				Return Me._ct20
			End Get
		End Property
		Private _ct21 As String = Nothing
		<Column(Storage:="_ct21", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct21 As String
			Get
				Return Me._ct21
			End Get
		End Property
		Private _ct22 As String = Nothing
		<Column(Storage:="_ct22", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct22 As String
			Get
				Return Me._ct22
			End Get
		End Property
		Private _ct23 As String = Nothing
		<Column(Storage:="_ct23", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct23 As String
			Get
				Return Me._ct23
			End Get
		End Property
		Private _ct24 As String = Nothing
		<Column(Storage:="_ct24", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct24 As String
			Get
				Return Me._ct24
			End Get
		End Property
		Private _ct25 As String = Nothing
		<Column(Storage:="_ct25", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct25 As String
			Get
				Return Me._ct25
			End Get
		End Property
		Private _ct26 As String = Nothing
		<Column(Storage:="_ct26", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct26 As String
			Get
				Return Me._ct26
			End Get
		End Property
		Private _ct27 As String = Nothing
		<Column(Storage:="_ct27", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct27 As String
			Get
				Return Me._ct27
			End Get
		End Property
		Private _ct28 As String = Nothing
		<Column(Storage:="_ct28", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct28 As String
			Get
				Return Me._ct28
			End Get
		End Property
		Private _ct29 As String = Nothing
		<Column(Storage:="_ct29", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct29 As String
			Get
				Return Me._ct29
			End Get
		End Property
		Private _ct30 As String = Nothing
		<Column(Storage:="_ct30", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct30 As String
			Get
				Return Me._ct30
			End Get
		End Property
		Private _ct31 As String = Nothing
		<Column(Storage:="_ct31", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct31 As String
			Get
				Return Me._ct31
			End Get
		End Property
		Private _ct32 As String = Nothing
		<Column(Storage:="_ct32", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct32 As String
			Get
				Return Me._ct32
			End Get
		End Property
		Private _ct33 As String = Nothing
		<Column(Storage:="_ct33", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct33 As String
			Get
				Return Me._ct33
			End Get
		End Property
		Private _ct34 As String = Nothing
		<Column(Storage:="_ct34", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct34 As String
			Get
				Return Me._ct34
			End Get
		End Property
		Private _ct35 As String = Nothing
		<Column(Storage:="_ct35", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct35 As String
			Get
				Return Me._ct35
			End Get
		End Property
		Private _ct36 As String = Nothing
		<Column(Storage:="_ct36", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct36 As String
			Get
				Return Me._ct36
			End Get
		End Property
		Private _ct37 As String = Nothing
		<Column(Storage:="_ct37", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct37 As String
			Get
				Return Me._ct37
			End Get
		End Property
		Private _ct38 As String = Nothing
		<Column(Storage:="_ct38", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct38 As String
			Get
				Return Me._ct38
			End Get
		End Property
		Private _ct39 As String = Nothing
		<Column(Storage:="_ct39", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct39 As String
			Get
				Return Me._ct39
			End Get
		End Property
		Private _ct40 As String = Nothing
		<Column(Storage:="_ct40", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct40 As String
			Get
				Return Me._ct40
			End Get
		End Property
		Private _ct41 As String = Nothing
		<Column(Storage:="_ct41", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct41 As String
			Get
				Return Me._ct41
			End Get
		End Property
		Private _ct42 As String = Nothing
		<Column(Storage:="_ct42", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct42 As String
			Get
				Return Me._ct42
			End Get
		End Property
		Private _ct43 As String = Nothing
		<Column(Storage:="_ct43", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct43 As String
			Get
				Return Me._ct43
			End Get
		End Property
		Private _ct44 As String = Nothing
		<Column(Storage:="_ct44", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct44 As String
			Get
				Return Me._ct44
			End Get
		End Property
		Private _ct45 As String = Nothing
		<Column(Storage:="_ct45", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct45 As String
			Get
				Return Me._ct45
			End Get
		End Property
		Private _ct46 As String = Nothing
		<Column(Storage:="_ct46", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct46 As String
			Get
				Return Me._ct46
			End Get
		End Property
		Private _ct47 As String = Nothing
		<Column(Storage:="_ct47", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct47 As String
			Get
				Return Me._ct47
			End Get
		End Property
		Private _ct48 As String = Nothing
		<Column(Storage:="_ct48", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct48 As String
			Get
				Return Me._ct48
			End Get
		End Property
		''' <summary>
		''' ct49 is the last read-only text member. ct50, its writable neighbour, is declared far
		''' below with a setter and the default update check, so the split in the text bank falls
		''' between these two.
		''' </summary>
		Private _ct49 As String = Nothing
		<Column(Storage:="_ct49", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ct49 As String
			Get
				Return Me._ct49
			End Get
		End Property
		''' <summary>
		''' cn00 to cn19 are read-only and excluded from the concurrency check, like ct00–ct49. The
		''' writable money fields start at cn20.
		''' </summary>
		Private _cn00 As Nullable(Of Decimal) = Nothing
		''' <summary>
		''' money maps to Nullable(Of Decimal) here, so a NULL in the view arrives as Nothing.
		''' Callers must test HasValue, or use GetValueOrDefault, which yields 0 for an empty cell
		''' and so cannot tell an empty cell from a stored zero.
		''' </summary>
		<Column(Storage:="_cn00", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property cn00 As Nullable(Of Decimal)
			Get
				Return Me._cn00
			End Get
		End Property
		Private _cn01 As Nullable(Of Decimal) = Nothing
		<Column(Storage:="_cn01", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property cn01 As Nullable(Of Decimal)
			Get
				Return Me._cn01
			End Get
		End Property
		Private _cn02 As Nullable(Of Decimal) = Nothing
		<Column(Storage:="_cn02", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property cn02 As Nullable(Of Decimal)
			Get
				Return Me._cn02
			End Get
		End Property
		Private _cn03 As Nullable(Of Decimal) = Nothing
		<Column(Storage:="_cn03", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property cn03 As Nullable(Of Decimal)
			Get
				Return Me._cn03
			End Get
		End Property
		Private _cn04 As Nullable(Of Decimal) = Nothing
		<Column(Storage:="_cn04", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property cn04 As Nullable(Of Decimal)
			Get
				Return Me._cn04
			End Get
		End Property
		Private _cn05 As Nullable(Of Decimal) = Nothing
		<Column(Storage:="_cn05", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property cn05 As Nullable(Of Decimal)
			Get
				Return Me._cn05
			End Get
		End Property
		Private _cn06 As Nullable(Of Decimal) = Nothing
		<Column(Storage:="_cn06", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property cn06 As Nullable(Of Decimal)
			Get
				Return Me._cn06
			End Get
		End Property
		Private _cn07 As Nullable(Of Decimal) = Nothing
		<Column(Storage:="_cn07", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property cn07 As Nullable(Of Decimal)
			Get
				Return Me._cn07
			End Get
		End Property
		Private _cn08 As Nullable(Of Decimal) = Nothing
		<Column(Storage:="_cn08", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property cn08 As Nullable(Of Decimal)
			Get
				Return Me._cn08
			End Get
		End Property
		Private _cn09 As Nullable(Of Decimal) = Nothing
		<Column(Storage:="_cn09", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property cn09 As Nullable(Of Decimal)
			Get
				Return Me._cn09
			End Get
		End Property
		Private _cn10 As Nullable(Of Decimal) = Nothing
		<Column(Storage:="_cn10", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property cn10 As Nullable(Of Decimal)
			Get
				Return Me._cn10
			End Get
		End Property
		Private _cn11 As Nullable(Of Decimal) = Nothing
		<Column(Storage:="_cn11", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property cn11 As Nullable(Of Decimal)
			Get
				Return Me._cn11
			End Get
		End Property
		Private _cn12 As Nullable(Of Decimal) = Nothing
		<Column(Storage:="_cn12", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property cn12 As Nullable(Of Decimal)
			Get
				Return Me._cn12
			End Get
		End Property
		Private _cn13 As Nullable(Of Decimal) = Nothing
		<Column(Storage:="_cn13", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property cn13 As Nullable(Of Decimal)
			Get
				Return Me._cn13
			End Get
		End Property
		Private _cn14 As Nullable(Of Decimal) = Nothing
		<Column(Storage:="_cn14", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property cn14 As Nullable(Of Decimal)
			Get
				Return Me._cn14
			End Get
		End Property
		Private _cn15 As Nullable(Of Decimal) = Nothing
		<Column(Storage:="_cn15", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property cn15 As Nullable(Of Decimal)
			Get
				Return Me._cn15
			End Get
		End Property
		Private _cn16 As Nullable(Of Decimal) = Nothing
		<Column(Storage:="_cn16", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property cn16 As Nullable(Of Decimal)
			Get
				Return Me._cn16
			End Get
		End Property
		Private _cn17 As Nullable(Of Decimal) = Nothing
		<Column(Storage:="_cn17", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property cn17 As Nullable(Of Decimal)
			Get
				Return Me._cn17
			End Get
		End Property
		Private _cn18 As Nullable(Of Decimal) = Nothing
		<Column(Storage:="_cn18", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property cn18 As Nullable(Of Decimal)
			Get
				Return Me._cn18
			End Get
		End Property
		Private _cn19 As Nullable(Of Decimal) = Nothing
		<Column(Storage:="_cn19", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property cn19 As Nullable(Of Decimal)
			Get
				' cn19 is the last read-only money member. cn20, the first with a setter, is
				' declared much further down, after the writable date and text banks.
				Return Me._cn19
			End Get
		End Property
		''' <summary>
		''' cd01 to cd09 are read-only and excluded from the concurrency check. cd00 is declared
		''' further down with the other read-only view columns, and the writable dates start at
		''' cd10.
		''' </summary>
		Private _cd01 As Nullable(Of DateTime) = Nothing
		''' <summary>
		''' Declaration order has no effect on the mapping. LINQ to SQL matches each member to its
		''' column through the Column attribute, by name rather than by position, so cd00 being
		''' declared apart from cd01 to cd09 changes nothing about how they are read.
		''' </summary>
		<Column(Storage:="_cd01", DbType:="datetime", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property cd01 As Nullable(Of DateTime)
			Get
				Return Me._cd01
			End Get
		End Property
		Private _cd02 As Nullable(Of DateTime) = Nothing
		<Column(Storage:="_cd02", DbType:="datetime", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property cd02 As Nullable(Of DateTime)
			Get
				Return Me._cd02
			End Get
		End Property
		Private _cd03 As Nullable(Of DateTime) = Nothing
		<Column(Storage:="_cd03", DbType:="datetime", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property cd03 As Nullable(Of DateTime)
			Get
				Return Me._cd03
			End Get
		End Property
		Private _cd04 As Nullable(Of DateTime) = Nothing
		<Column(Storage:="_cd04", DbType:="datetime", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property cd04 As Nullable(Of DateTime)
			Get
				Return Me._cd04
			End Get
		End Property
		Private _cd05 As Nullable(Of DateTime) = Nothing
		<Column(Storage:="_cd05", DbType:="datetime", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property cd05 As Nullable(Of DateTime)
			Get
				Return Me._cd05
			End Get
		End Property
		Private _cd06 As Nullable(Of DateTime) = Nothing
		<Column(Storage:="_cd06", DbType:="datetime", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property cd06 As Nullable(Of DateTime)
			Get
				Return Me._cd06
			End Get
		End Property
		Private _cd07 As Nullable(Of DateTime) = Nothing
		<Column(Storage:="_cd07", DbType:="datetime", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property cd07 As Nullable(Of DateTime)
			Get
				Return Me._cd07
			End Get
		End Property
		Private _cd08 As Nullable(Of DateTime) = Nothing
		<Column(Storage:="_cd08", DbType:="datetime", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property cd08 As Nullable(Of DateTime)
			Get
				Return Me._cd08
			End Get
		End Property
		Private _cd09 As Nullable(Of DateTime) = Nothing
		<Column(Storage:="_cd09", DbType:="datetime", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property cd09 As Nullable(Of DateTime)
			Get
				Return Me._cd09
			End Get
		End Property

		''' <summary>
		''' LeadStatusID has a setter and is written on submit when changed, but UpdateCheck.Never
		''' leaves it out of the concurrency check. A value changed by another user since this row
		''' was read is overwritten without a conflict.
		''' </summary>
		<Column(Storage:="_LeadStatusID", DbType:="uniqueidentifier", UpdateCheck:=UpdateCheck.Never)>
		Public Property LeadStatusID As Nullable(Of Guid)
			Get
				Return Me._LeadStatusID
			End Get
			Set(ByVal value As Nullable(Of Guid))
				If (Me._LeadStatusID.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._LeadStatusID = value
					Me.SendPropertyChanged("LeadStatusID")
				End If
			End Set
		End Property

		''' <summary>
		''' EmployeeName and the other name columns below have no setter, and no setter in this
		''' class touches their fields. They keep the loaded values even after EmployeeID,
		''' LeadStageID or the other ID properties change, until the row is read again.
		''' </summary>
		Private _EmployeeName As String = Nothing
		''' <summary>
		''' With neither a setter nor an update check, EmployeeName takes part in reads only. No SET
		''' list or WHERE clause built for an update of this row refers to it, and the same holds
		''' for every other read-only column in the class.
		''' </summary>
		<Column(Storage:="_EmployeeName", DbType:="nvarchar(50)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property EmployeeName As String
			Get
				Return Me._EmployeeName
			End Get
		End Property
		Private _LeadStage As String = Nothing
		<Column(Storage:="_LeadStage", DbType:="nvarchar(50)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property LeadStage As String
			Get
				Return Me._LeadStage
			End Get
		End Property
		Private _LeadQuality As String = Nothing
		<Column(Storage:="_LeadQuality", DbType:="nvarchar(50)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property LeadQuality As String
			Get
				Return Me._LeadQuality
			End Get
		End Property
		Private _LeadSource As String = Nothing
		<Column(Storage:="_LeadSource", DbType:="nvarchar(50)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property LeadSource As String
			Get
				Return Me._LeadSource
			End Get
		End Property
		Private _CampaignName As String = Nothing
		<Column(Storage:="_CampaignName", DbType:="nvarchar(50)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property CampaignName As String
			Get
				Return Me._CampaignName
			End Get
		End Property
		Private _LeadStatus As String = Nothing
		<Column(Storage:="_LeadStatus", DbType:="nvarchar(50)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property LeadStatus As String
			Get
				Return Me._LeadStatus
			End Get
		End Property
		''' <summary>
		''' FullName and ListName are read-only. Changing FirstName, LastName or ContactName does
		''' not refresh them.
		''' </summary>
		Private _FullName As String = Nothing
		''' <summary>
		''' The writable name parts add up to 32 + 32 + 32 + 64 + 12 = 172 characters (prefix,
		''' first, middle, last and suffix), well under FullName's width of 255.
		''' </summary>
		<Column(Storage:="_FullName", DbType:="nvarchar(255)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property FullName As String
			Get
				Return Me._FullName
			End Get
		End Property
		Private _ListName As String = Nothing
		''' <summary>
		''' ListName shares FullName's 255-character width and is likewise only ever read, never
		''' sent back.
		''' </summary>
		<Column(Storage:="_ListName", DbType:="nvarchar(255)", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property ListName As String
			Get
				Return Me._ListName
			End Get
		End Property
		''' <summary>
		''' cd00 belongs with cd01–cd09: read-only and excluded from concurrency checks.
		''' </summary>
		Private _cd00 As Nullable(Of DateTime) = Nothing
		''' <summary>
		''' Its Storage field and datetime type match cd01 to cd09, so queries can treat cd00
		''' through cd09 alike even though the declarations sit apart.
		''' </summary>
		<Column(Storage:="_cd00", DbType:="datetime", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property cd00 As Nullable(Of DateTime)
			Get
				Return Me._cd00
			End Get
		End Property
		''' <summary>
		''' OwnerID is read-only and excluded from the concurrency check. No member of this class
		''' changes it.
		''' </summary>
		Private _OwnerID As Nullable(Of Guid) = Nothing
		''' <summary>
		''' As a nullable Guid, OwnerID is Nothing on rows the view returns without a value and on
		''' any LeadsView created with New.
		''' </summary>
		<Column(Storage:="_OwnerID", DbType:="uniqueidentifier", UpdateCheck:=UpdateCheck.Never)>
		Public ReadOnly Property OwnerID As Nullable(Of Guid)
			Get
				Return Me._OwnerID
			End Get
		End Property
		''' <summary>
		''' These fields back the writable custom columns and OwnerName. Their mapped properties
		''' follow below, in the same order.
		''' </summary>
		Private _OwnerName As String
		''' <summary>
		''' Unlike the read-only fields above, these fields carry no initializer, but the starting
		''' value is the same: Nothing for every Nullable and String field in this group.
		''' </summary>
		Private _cd10 As Nullable(Of DateTime)
		Private _cd11 As Nullable(Of DateTime)
		Private _cd12 As Nullable(Of DateTime)
		Private _cd13 As Nullable(Of DateTime)
		Private _cd14 As Nullable(Of DateTime)
		Private _cd15 As Nullable(Of DateTime)
		Private _cd16 As Nullable(Of DateTime)
		Private _cd17 As Nullable(Of DateTime)
		Private _cd18 As Nullable(Of DateTime)
		Private _cd19 As Nullable(Of DateTime)
		Private _cd20 As Nullable(Of DateTime)
		Private _cd21 As Nullable(Of DateTime)
		Private _cd22 As Nullable(Of DateTime)
		Private _cd23 As Nullable(Of DateTime)
		Private _cd24 As Nullable(Of DateTime)
		Private _cd25 As Nullable(Of DateTime)
		Private _cd26 As Nullable(Of DateTime)
		Private _cd27 As Nullable(Of DateTime)
		Private _cd28 As Nullable(Of DateTime)
		Private _cd29 As Nullable(Of DateTime)
		Private _cd30 As Nullable(Of DateTime)
		Private _cd31 As Nullable(Of DateTime)
		Private _cd32 As Nullable(Of DateTime)
		Private _cd33 As Nullable(Of DateTime)
		Private _cd34 As Nullable(Of DateTime)
		Private _cd35 As Nullable(Of DateTime)
		Private _cd36 As Nullable(Of DateTime)
		Private _cd37 As Nullable(Of DateTime)
		Private _cd38 As Nullable(Of DateTime)
		Private _cd39 As Nullable(Of DateTime)
		Private _cd40 As Nullable(Of DateTime)
		Private _cd41 As Nullable(Of DateTime)
		Private _cd42 As Nullable(Of DateTime)
		Private _cd43 As Nullable(Of DateTime)
		Private _cd44 As Nullable(Of DateTime)
		Private _cd45 As Nullable(Of DateTime)
		Private _cd46 As Nullable(Of DateTime)
		Private _cd47 As Nullable(Of DateTime)
		Private _cd48 As Nullable(Of DateTime)
		Private _cd49 As Nullable(Of DateTime)
		Private _cd50 As Nullable(Of DateTime)
		Private _cd51 As Nullable(Of DateTime)
		Private _cd52 As Nullable(Of DateTime)
		Private _cd53 As Nullable(Of DateTime)
		Private _cd54 As Nullable(Of DateTime)
		Private _cd55 As Nullable(Of DateTime)
		Private _cd56 As Nullable(Of DateTime)
		Private _cd57 As Nullable(Of DateTime)
		Private _cd58 As Nullable(Of DateTime)
		Private _cd59 As Nullable(Of DateTime)
		Private _cd60 As Nullable(Of DateTime)
		Private _cd61 As Nullable(Of DateTime)
		Private _cd62 As Nullable(Of DateTime)
		Private _cd63 As Nullable(Of DateTime)
		Private _cd64 As Nullable(Of DateTime)
		Private _cd65 As Nullable(Of DateTime)
		Private _cd66 As Nullable(Of DateTime)
		Private _cd67 As Nullable(Of DateTime)
		Private _cd68 As Nullable(Of DateTime)
		Private _cd69 As Nullable(Of DateTime)
		Private _cd70 As Nullable(Of DateTime)
		Private _cd71 As Nullable(Of DateTime)
		Private _cd72 As Nullable(Of DateTime)
		Private _cd73 As Nullable(Of DateTime)
		Private _cd74 As Nullable(Of DateTime)
		Private _cd75 As Nullable(Of DateTime)
		Private _cd76 As Nullable(Of DateTime)
		Private _cd77 As Nullable(Of DateTime)
		Private _cd78 As Nullable(Of DateTime)
		Private _cd79 As Nullable(Of DateTime)
		Private _cd80 As Nullable(Of DateTime)
		Private _cd81 As Nullable(Of DateTime)
		Private _cd82 As Nullable(Of DateTime)
		Private _cd83 As Nullable(Of DateTime)
		Private _cd84 As Nullable(Of DateTime)
		Private _cd85 As Nullable(Of DateTime)
		Private _cd86 As Nullable(Of DateTime)
		Private _cd87 As Nullable(Of DateTime)
		Private _cd88 As Nullable(Of DateTime)
		Private _cd89 As Nullable(Of DateTime)
		Private _cd90 As Nullable(Of DateTime)
		Private _cd91 As Nullable(Of DateTime)
		Private _cd92 As Nullable(Of DateTime)
		Private _cd93 As Nullable(Of DateTime)
		Private _cd94 As Nullable(Of DateTime)
		Private _cd95 As Nullable(Of DateTime)
		Private _cd96 As Nullable(Of DateTime)
		Private _cd97 As Nullable(Of DateTime)
		Private _cd98 As Nullable(Of DateTime)
		Private _cd99 As Nullable(Of DateTime)
		Private _ct50 As String
		Private _ct51 As String
		Private _ct52 As String
		Private _ct53 As String
		Private _ct54 As String
		Private _ct55 As String
		Private _ct56 As String
		Private _ct57 As String
		Private _ct58 As String
		Private _ct59 As String
		Private _ct60 As String
		Private _ct61 As String
		Private _ct62 As String
		Private _ct63 As String
		Private _ct64 As String
		Private _ct65 As String
		Private _ct66 As String
		Private _ct67 As String
		Private _ct68 As String
		Private _ct69 As String
		Private _ct70 As String
		Private _ct71 As String
		Private _ct72 As String
		Private _ct73 As String
		Private _ct74 As String
		Private _ct75 As String
		Private _ct76 As String
		Private _ct77 As String
		Private _ct78 As String
		Private _ct79 As String
		Private _ct80 As String
		Private _ct81 As String
		Private _ct82 As String
		Private _ct83 As String
		Private _ct84 As String
		Private _ct85 As String
		Private _ct86 As String
		Private _ct87 As String
		Private _ct88 As String
		Private _ct89 As String
		Private _ct90 As String
		Private _ct91 As String
		Private _ct92 As String
		Private _ct93 As String
		Private _ct94 As String
		Private _ct95 As String
		Private _ct96 As String
		Private _ct97 As String
		Private _ct98 As String
		Private _ct99 As String
		Private _cn20 As Nullable(Of Decimal)
		Private _cn21 As Nullable(Of Decimal)
		Private _cn22 As Nullable(Of Decimal)
		Private _cn23 As Nullable(Of Decimal)
		Private _cn24 As Nullable(Of Decimal)
		Private _cn25 As Nullable(Of Decimal)
		Private _cn26 As Nullable(Of Decimal)
		Private _cn27 As Nullable(Of Decimal)
		Private _cn28 As Nullable(Of Decimal)
		Private _cn29 As Nullable(Of Decimal)
		Private _cn30 As Nullable(Of Decimal)
		Private _cn31 As Nullable(Of Decimal)
		Private _cn32 As Nullable(Of Decimal)
		Private _cn33 As Nullable(Of Decimal)
		Private _cn34 As Nullable(Of Decimal)
		Private _cn35 As Nullable(Of Decimal)
		Private _cn36 As Nullable(Of Decimal)
		Private _cn37 As Nullable(Of Decimal)
		Private _cn38 As Nullable(Of Decimal)
		Private _cn39 As Nullable(Of Decimal)
		Private _cn40 As Nullable(Of Decimal)
		Private _cn41 As Nullable(Of Decimal)
		Private _cn42 As Nullable(Of Decimal)
		Private _cn43 As Nullable(Of Decimal)
		Private _cn44 As Nullable(Of Decimal)
		Private _cn45 As Nullable(Of Decimal)
		Private _cn46 As Nullable(Of Decimal)
		Private _cn47 As Nullable(Of Decimal)
		Private _cn48 As Nullable(Of Decimal)
		Private _cn49 As Nullable(Of Decimal)
		Private _cn50 As Nullable(Of Decimal)
		Private _cn51 As Nullable(Of Decimal)
		Private _cn52 As Nullable(Of Decimal)
		Private _cn53 As Nullable(Of Decimal)
		Private _cn54 As Nullable(Of Decimal)
		Private _cn55 As Nullable(Of Decimal)
		Private _cn56 As Nullable(Of Decimal)
		Private _cn57 As Nullable(Of Decimal)
		Private _cn58 As Nullable(Of Decimal)
		Private _cn59 As Nullable(Of Decimal)
		Private _cn60 As Nullable(Of Decimal)
		Private _cn61 As Nullable(Of Decimal)
		Private _cn62 As Nullable(Of Decimal)
		Private _cn63 As Nullable(Of Decimal)
		Private _cn64 As Nullable(Of Decimal)
		Private _cn65 As Nullable(Of Decimal)
		Private _cn66 As Nullable(Of Decimal)
		Private _cn67 As Nullable(Of Decimal)
		Private _cn68 As Nullable(Of Decimal)
		Private _cn69 As Nullable(Of Decimal)
		Private _cn70 As Nullable(Of Decimal)
		Private _cn71 As Nullable(Of Decimal)
		Private _cn72 As Nullable(Of Decimal)
		Private _cn73 As Nullable(Of Decimal)
		Private _cn74 As Nullable(Of Decimal)
		Private _cn75 As Nullable(Of Decimal)
		Private _cn76 As Nullable(Of Decimal)
		Private _cn77 As Nullable(Of Decimal)
		Private _cn78 As Nullable(Of Decimal)
		Private _cn79 As Nullable(Of Decimal)
		Private _cn80 As Nullable(Of Decimal)
		Private _cn81 As Nullable(Of Decimal)
		Private _cn82 As Nullable(Of Decimal)
		Private _cn83 As Nullable(Of Decimal)
		Private _cn84 As Nullable(Of Decimal)
		Private _cn85 As Nullable(Of Decimal)
		Private _cn86 As Nullable(Of Decimal)
		Private _cn87 As Nullable(Of Decimal)
		Private _cn88 As Nullable(Of Decimal)
		Private _cn89 As Nullable(Of Decimal)
		Private _cn90 As Nullable(Of Decimal)
		Private _cn91 As Nullable(Of Decimal)
		Private _cn92 As Nullable(Of Decimal)
		Private _cn93 As Nullable(Of Decimal)
		Private _cn94 As Nullable(Of Decimal)
		Private _cn95 As Nullable(Of Decimal)
		Private _cn96 As Nullable(Of Decimal)
		Private _cn97 As Nullable(Of Decimal)
		Private _cn98 As Nullable(Of Decimal)
		Private _cn99 As Nullable(Of Decimal)

		''' <summary>
		''' OwnerName is writable but, like LeadStatusID, excluded from the concurrency check.
		''' Changing it does not change OwnerID, which has no setter.
		''' </summary>
		<Column(Storage:="_OwnerName", DbType:="nvarchar(97)", UpdateCheck:=UpdateCheck.Never)>
		Public Property OwnerName As String
			Get
				Return Me._OwnerName
			End Get
			Set(ByVal value As String)
				' OwnerName allows 97 characters. A longer value is not trimmed here, and since
				' the column skips the update check, a submit writes it over whatever another user
				' stored meanwhile.
				If (String.Equals(Me._OwnerName, value) = False) Then
					Me.SendPropertyChanging()
					Me._OwnerName = value
					Me.SendPropertyChanged("OwnerName")
				End If
			End Set
		End Property

		''' <summary>
		''' cd10 to cd99 are writable and keep the default update check. Each one is compared in the
		''' WHERE clause of an update, so a concurrent change to any of them raises a change
		''' conflict on submit. SQL datetime starts at 1753-01-01 and stores time in steps of about
		''' 3 ms. For example, 10:00:00.001 is read back as 10:00:00.000, and an earlier date fails
		''' on submit.
		''' </summary>
		<Column(Storage:="_cd10", DbType:="DateTime")>
		Public Property cd10 As Nullable(Of DateTime)
			Get
				' cd10 is the first date member with a setter. Code that writes custom dates by
				' number has to stay within cd10 to cd99; cd00 to cd09 can be read but offer no
				' way to assign.
				Return Me._cd10
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				' Counting the default-check columns gives a worked size for updates. There are 34
				' lead columns from CompanyName to ContactID, plus 90 writable dates, 50 writable
				' texts and 80 writable money fields. That is 254 columns compared in the WHERE
				' clause of every update of this row, besides LeadID itself.
				If (Me._cd10.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd10 = value
					Me.SendPropertyChanged("cd10")
				End If
			End Set
		End Property

		<Column(Storage:="_cd11", DbType:="DateTime")>
		Public Property cd11 As Nullable(Of DateTime)
			Get
				Return Me._cd11
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd11.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd11 = value
					Me.SendPropertyChanged("cd11")
				End If
			End Set
		End Property

		<Column(Storage:="_cd12", DbType:="DateTime")>
		Public Property cd12 As Nullable(Of DateTime)
			Get
				Return Me._cd12
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd12.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd12 = value
					Me.SendPropertyChanged("cd12")
				End If
			End Set
		End Property

		<Column(Storage:="_cd13", DbType:="DateTime")>
		Public Property cd13 As Nullable(Of DateTime)
			Get
				Return Me._cd13
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd13.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd13 = value
					Me.SendPropertyChanged("cd13")
				End If
			End Set
		End Property

		<Column(Storage:="_cd14", DbType:="DateTime")>
		Public Property cd14 As Nullable(Of DateTime)
			Get
				Return Me._cd14
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd14.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd14 = value
					Me.SendPropertyChanged("cd14")
				End If
			End Set
		End Property

		<Column(Storage:="_cd15", DbType:="DateTime")>
		Public Property cd15 As Nullable(Of DateTime)
			Get
				Return Me._cd15
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd15.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd15 = value
					Me.SendPropertyChanged("cd15")
				End If
			End Set
		End Property

		<Column(Storage:="_cd16", DbType:="DateTime")>
		Public Property cd16 As Nullable(Of DateTime)
			Get
				Return Me._cd16
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd16.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd16 = value
					Me.SendPropertyChanged("cd16")
				End If
			End Set
		End Property

		<Column(Storage:="_cd17", DbType:="DateTime")>
		Public Property cd17 As Nullable(Of DateTime)
			Get
				Return Me._cd17
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd17.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd17 = value
					Me.SendPropertyChanged("cd17")
				End If
			End Set
		End Property

		<Column(Storage:="_cd18", DbType:="DateTime")>
		Public Property cd18 As Nullable(Of DateTime)
			Get
				Return Me._cd18
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd18.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd18 = value
					Me.SendPropertyChanged("cd18")
				End If
			End Set
		End Property

		<Column(Storage:="_cd19", DbType:="DateTime")>
		Public Property cd19 As Nullable(Of DateTime)
			Get
				Return Me._cd19
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd19.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd19 = value
					Me.SendPropertyChanged("cd19")
				End If
			End Set
		End Property

		<Column(Storage:="_cd20", DbType:="DateTime")>
		Public Property cd20 As Nullable(Of DateTime)
			Get
				Return Me._cd20
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd20.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd20 = value
					Me.SendPropertyChanged("cd20")
				End If
			End Set
		End Property

		<Column(Storage:="_cd21", DbType:="DateTime")>
		Public Property cd21 As Nullable(Of DateTime)
			Get
				Return Me._cd21
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd21.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd21 = value
					Me.SendPropertyChanged("cd21")
				End If
			End Set
		End Property

		<Column(Storage:="_cd22", DbType:="DateTime")>
		Public Property cd22 As Nullable(Of DateTime)
			Get
				Return Me._cd22
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd22.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd22 = value
					Me.SendPropertyChanged("cd22")
				End If
			End Set
		End Property

		<Column(Storage:="_cd23", DbType:="DateTime")>
		Public Property cd23 As Nullable(Of DateTime)
			Get
				Return Me._cd23
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd23.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd23 = value
					Me.SendPropertyChanged("cd23")
				End If
			End Set
		End Property

		<Column(Storage:="_cd24", DbType:="DateTime")>
		Public Property cd24 As Nullable(Of DateTime)
			Get
				Return Me._cd24
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd24.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd24 = value
					Me.SendPropertyChanged("cd24")
				End If
			End Set
		End Property

		<Column(Storage:="_cd25", DbType:="DateTime")>
		Public Property cd25 As Nullable(Of DateTime)
			Get
				Return Me._cd25
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd25.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd25 = value
					Me.SendPropertyChanged("cd25")
				End If
			End Set
		End Property

		<Column(Storage:="_cd26", DbType:="DateTime")>
		Public Property cd26 As Nullable(Of DateTime)
			Get
				Return Me._cd26
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd26.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd26 = value
					Me.SendPropertyChanged("cd26")
				End If
			End Set
		End Property

		<Column(Storage:="_cd27", DbType:="DateTime")>
		Public Property cd27 As Nullable(Of DateTime)
			Get
				Return Me._cd27
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd27.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd27 = value
					Me.SendPropertyChanged("cd27")
				End If
			End Set
		End Property

		<Column(Storage:="_cd28", DbType:="DateTime")>
		Public Property cd28 As Nullable(Of DateTime)
			Get
				Return Me._cd28
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd28.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd28 = value
					Me.SendPropertyChanged("cd28")
				End If
			End Set
		End Property

		<Column(Storage:="_cd29", DbType:="DateTime")>
		Public Property cd29 As Nullable(Of DateTime)
			Get
				Return Me._cd29
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd29.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd29 = value
					Me.SendPropertyChanged("cd29")
				End If
			End Set
		End Property

		<Column(Storage:="_cd30", DbType:="DateTime")>
		Public Property cd30 As Nullable(Of DateTime)
			Get
				Return Me._cd30
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd30.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd30 = value
					Me.SendPropertyChanged("cd30")
				End If
			End Set
		End Property

		<Column(Storage:="_cd31", DbType:="DateTime")>
		Public Property cd31 As Nullable(Of DateTime)
			Get
				Return Me._cd31
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd31.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd31 = value
					Me.SendPropertyChanged("cd31")
				End If
			End Set
		End Property

		<Column(Storage:="_cd32", DbType:="DateTime")>
		Public Property cd32 As Nullable(Of DateTime)
			Get
				Return Me._cd32
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd32.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd32 = value
					Me.SendPropertyChanged("cd32")
				End If
			End Set
		End Property

		<Column(Storage:="_cd33", DbType:="DateTime")>
		Public Property cd33 As Nullable(Of DateTime)
			Get
				Return Me._cd33
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd33.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd33 = value
					Me.SendPropertyChanged("cd33")
				End If
			End Set
		End Property

		<Column(Storage:="_cd34", DbType:="DateTime")>
		Public Property cd34 As Nullable(Of DateTime)
			Get
				Return Me._cd34
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd34.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd34 = value
					Me.SendPropertyChanged("cd34")
				End If
			End Set
		End Property

		<Column(Storage:="_cd35", DbType:="DateTime")>
		Public Property cd35 As Nullable(Of DateTime)
			Get
				Return Me._cd35
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd35.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd35 = value
					Me.SendPropertyChanged("cd35")
				End If
			End Set
		End Property

		<Column(Storage:="_cd36", DbType:="DateTime")>
		Public Property cd36 As Nullable(Of DateTime)
			Get
				Return Me._cd36
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd36.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd36 = value
					Me.SendPropertyChanged("cd36")
				End If
			End Set
		End Property

		<Column(Storage:="_cd37", DbType:="DateTime")>
		Public Property cd37 As Nullable(Of DateTime)
			Get
				Return Me._cd37
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd37.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd37 = value
					Me.SendPropertyChanged("cd37")
				End If
			End Set
		End Property

		<Column(Storage:="_cd38", DbType:="DateTime")>
		Public Property cd38 As Nullable(Of DateTime)
			Get
				Return Me._cd38
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd38.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd38 = value
					Me.SendPropertyChanged("cd38")
				End If
			End Set
		End Property

		<Column(Storage:="_cd39", DbType:="DateTime")>
		Public Property cd39 As Nullable(Of DateTime)
			Get
				Return Me._cd39
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd39.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd39 = value
					Me.SendPropertyChanged("cd39")
				End If
			End Set
		End Property

		<Column(Storage:="_cd40", DbType:="DateTime")>
		Public Property cd40 As Nullable(Of DateTime)
			Get
				Return Me._cd40
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd40.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd40 = value
					Me.SendPropertyChanged("cd40")
				End If
			End Set
		End Property

		<Column(Storage:="_cd41", DbType:="DateTime")>
		Public Property cd41 As Nullable(Of DateTime)
			Get
				Return Me._cd41
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd41.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd41 = value
					Me.SendPropertyChanged("cd41")
				End If
			End Set
		End Property

		<Column(Storage:="_cd42", DbType:="DateTime")>
		Public Property cd42 As Nullable(Of DateTime)
			Get
				Return Me._cd42
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd42.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd42 = value
					Me.SendPropertyChanged("cd42")
				End If
			End Set
		End Property

		<Column(Storage:="_cd43", DbType:="DateTime")>
		Public Property cd43 As Nullable(Of DateTime)
			Get
				Return Me._cd43
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd43.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd43 = value
					Me.SendPropertyChanged("cd43")
				End If
			End Set
		End Property

		<Column(Storage:="_cd44", DbType:="DateTime")>
		Public Property cd44 As Nullable(Of DateTime)
			Get
				Return Me._cd44
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd44.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd44 = value
					Me.SendPropertyChanged("cd44")
				End If
			End Set
		End Property

		<Column(Storage:="_cd45", DbType:="DateTime")>
		Public Property cd45 As Nullable(Of DateTime)
			Get
				Return Me._cd45
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd45.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd45 = value
					Me.SendPropertyChanged("cd45")
				End If
			End Set
		End Property

		<Column(Storage:="_cd46", DbType:="DateTime")>
		Public Property cd46 As Nullable(Of DateTime)
			Get
				Return Me._cd46
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd46.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd46 = value
					Me.SendPropertyChanged("cd46")
				End If
			End Set
		End Property

		<Column(Storage:="_cd47", DbType:="DateTime")>
		Public Property cd47 As Nullable(Of DateTime)
			Get
				Return Me._cd47
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd47.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd47 = value
					Me.SendPropertyChanged("cd47")
				End If
			End Set
		End Property

		<Column(Storage:="_cd48", DbType:="DateTime")>
		Public Property cd48 As Nullable(Of DateTime)
			Get
				Return Me._cd48
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd48.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd48 = value
					Me.SendPropertyChanged("cd48")
				End If
			End Set
		End Property

		<Column(Storage:="_cd49", DbType:="DateTime")>
		Public Property cd49 As Nullable(Of DateTime)
			Get
				Return Me._cd49
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd49.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd49 = value
					Me.SendPropertyChanged("cd49")
				End If
			End Set
		End Property

		<Column(Storage:="_cd50", DbType:="DateTime")>
		Public Property cd50 As Nullable(Of DateTime)
			Get
				Return Me._cd50
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				' SQL datetime ends at 9999-12-31 23:59:59.997 and rounds to steps of about 3 ms.
				' A value in roughly the last two milliseconds of that day, DateTime.MaxValue
				' among them, rounds past the end and fails on submit. This setter accepts it
				' without complaint.
				If (Me._cd50.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd50 = value
					Me.SendPropertyChanged("cd50")
				End If
			End Set
		End Property

		<Column(Storage:="_cd51", DbType:="DateTime")>
		Public Property cd51 As Nullable(Of DateTime)
			Get
				Return Me._cd51
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd51.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd51 = value
					Me.SendPropertyChanged("cd51")
				End If
			End Set
		End Property

		<Column(Storage:="_cd52", DbType:="DateTime")>
		Public Property cd52 As Nullable(Of DateTime)
			Get
				Return Me._cd52
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd52.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd52 = value
					Me.SendPropertyChanged("cd52")
				End If
			End Set
		End Property

		<Column(Storage:="_cd53", DbType:="DateTime")>
		Public Property cd53 As Nullable(Of DateTime)
			Get
				Return Me._cd53
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd53.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd53 = value
					Me.SendPropertyChanged("cd53")
				End If
			End Set
		End Property

		<Column(Storage:="_cd54", DbType:="DateTime")>
		Public Property cd54 As Nullable(Of DateTime)
			Get
				Return Me._cd54
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd54.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd54 = value
					Me.SendPropertyChanged("cd54")
				End If
			End Set
		End Property

		<Column(Storage:="_cd55", DbType:="DateTime")>
		Public Property cd55 As Nullable(Of DateTime)
			Get
				Return Me._cd55
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd55.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd55 = value
					Me.SendPropertyChanged("cd55")
				End If
			End Set
		End Property

		<Column(Storage:="_cd56", DbType:="DateTime")>
		Public Property cd56 As Nullable(Of DateTime)
			Get
				Return Me._cd56
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd56.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd56 = value
					Me.SendPropertyChanged("cd56")
				End If
			End Set
		End Property

		<Column(Storage:="_cd57", DbType:="DateTime")>
		Public Property cd57 As Nullable(Of DateTime)
			Get
				Return Me._cd57
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd57.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd57 = value
					Me.SendPropertyChanged("cd57")
				End If
			End Set
		End Property

		<Column(Storage:="_cd58", DbType:="DateTime")>
		Public Property cd58 As Nullable(Of DateTime)
			Get
				Return Me._cd58
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd58.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd58 = value
					Me.SendPropertyChanged("cd58")
				End If
			End Set
		End Property

		<Column(Storage:="_cd59", DbType:="DateTime")>
		Public Property cd59 As Nullable(Of DateTime)
			Get
				Return Me._cd59
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd59.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd59 = value
					Me.SendPropertyChanged("cd59")
				End If
			End Set
		End Property

		<Column(Storage:="_cd60", DbType:="DateTime")>
		Public Property cd60 As Nullable(Of DateTime)
			Get
				Return Me._cd60
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd60.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd60 = value
					Me.SendPropertyChanged("cd60")
				End If
			End Set
		End Property

		<Column(Storage:="_cd61", DbType:="DateTime")>
		Public Property cd61 As Nullable(Of DateTime)
			Get
				Return Me._cd61
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd61.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd61 = value
					Me.SendPropertyChanged("cd61")
				End If
			End Set
		End Property

		<Column(Storage:="_cd62", DbType:="DateTime")>
		Public Property cd62 As Nullable(Of DateTime)
			Get
				Return Me._cd62
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd62.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd62 = value
					Me.SendPropertyChanged("cd62")
				End If
			End Set
		End Property

		<Column(Storage:="_cd63", DbType:="DateTime")>
		Public Property cd63 As Nullable(Of DateTime)
			Get
				Return Me._cd63
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd63.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd63 = value
					Me.SendPropertyChanged("cd63")
				End If
			End Set
		End Property

		<Column(Storage:="_cd64", DbType:="DateTime")>
		Public Property cd64 As Nullable(Of DateTime)
			Get
				Return Me._cd64
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd64.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd64 = value
					Me.SendPropertyChanged("cd64")
				End If
			End Set
		End Property

		<Column(Storage:="_cd65", DbType:="DateTime")>
		Public Property cd65 As Nullable(Of DateTime)
			Get
				Return Me._cd65
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd65.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd65 = value
					Me.SendPropertyChanged("cd65")
				End If
			End Set
		End Property

		<Column(Storage:="_cd66", DbType:="DateTime")>
		Public Property cd66 As Nullable(Of DateTime)
			Get
				Return Me._cd66
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd66.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd66 = value
					Me.SendPropertyChanged("cd66")
				End If
			End Set
		End Property

		<Column(Storage:="_cd67", DbType:="DateTime")>
		Public Property cd67 As Nullable(Of DateTime)
			Get
				Return Me._cd67
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd67.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd67 = value
					Me.SendPropertyChanged("cd67")
				End If
			End Set
		End Property

		<Column(Storage:="_cd68", DbType:="DateTime")>
		Public Property cd68 As Nullable(Of DateTime)
			Get
				Return Me._cd68
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd68.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd68 = value
					Me.SendPropertyChanged("cd68")
				End If
			End Set
		End Property

		<Column(Storage:="_cd69", DbType:="DateTime")>
		Public Property cd69 As Nullable(Of DateTime)
			Get
				Return Me._cd69
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd69.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd69 = value
					Me.SendPropertyChanged("cd69")
				End If
			End Set
		End Property

		<Column(Storage:="_cd70", DbType:="DateTime")>
		Public Property cd70 As Nullable(Of DateTime)
			Get
				Return Me._cd70
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd70.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd70 = value
					Me.SendPropertyChanged("cd70")
				End If
			End Set
		End Property

		<Column(Storage:="_cd71", DbType:="DateTime")>
		Public Property cd71 As Nullable(Of DateTime)
			Get
				Return Me._cd71
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd71.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd71 = value
					Me.SendPropertyChanged("cd71")
				End If
			End Set
		End Property

		<Column(Storage:="_cd72", DbType:="DateTime")>
		Public Property cd72 As Nullable(Of DateTime)
			Get
				Return Me._cd72
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd72.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd72 = value
					Me.SendPropertyChanged("cd72")
				End If
			End Set
		End Property

		<Column(Storage:="_cd73", DbType:="DateTime")>
		Public Property cd73 As Nullable(Of DateTime)
			Get
				Return Me._cd73
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd73.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd73 = value
					Me.SendPropertyChanged("cd73")
				End If
			End Set
		End Property

		<Column(Storage:="_cd74", DbType:="DateTime")>
		Public Property cd74 As Nullable(Of DateTime)
			Get
				Return Me._cd74
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd74.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd74 = value
					Me.SendPropertyChanged("cd74")
				End If
			End Set
		End Property

		<Column(Storage:="_cd75", DbType:="DateTime")>
		Public Property cd75 As Nullable(Of DateTime)
			Get
				Return Me._cd75
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd75.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd75 = value
					Me.SendPropertyChanged("cd75")
				End If
			End Set
		End Property

		<Column(Storage:="_cd76", DbType:="DateTime")>
		Public Property cd76 As Nullable(Of DateTime)
			Get
				Return Me._cd76
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd76.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd76 = value
					Me.SendPropertyChanged("cd76")
				End If
			End Set
		End Property

		<Column(Storage:="_cd77", DbType:="DateTime")>
		Public Property cd77 As Nullable(Of DateTime)
			Get
				Return Me._cd77
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd77.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd77 = value
					Me.SendPropertyChanged("cd77")
				End If
			End Set
		End Property

		<Column(Storage:="_cd78", DbType:="DateTime")>
		Public Property cd78 As Nullable(Of DateTime)
			Get
				Return Me._cd78
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd78.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd78 = value
					Me.SendPropertyChanged("cd78")
				End If
			End Set
		End Property

		<Column(Storage:="_cd79", DbType:="DateTime")>
		Public Property cd79 As Nullable(Of DateTime)
			Get
				Return Me._cd79
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd79.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd79 = value
					Me.SendPropertyChanged("cd79")
				End If
			End Set
		End Property

		<Column(Storage:="_cd80", DbType:="DateTime")>
		Public Property cd80 As Nullable(Of DateTime)
			Get
				Return Me._cd80
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd80.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd80 = value
					Me.SendPropertyChanged("cd80")
				End If
			End Set
		End Property

		<Column(Storage:="_cd81", DbType:="DateTime")>
		Public Property cd81 As Nullable(Of DateTime)
			Get
				Return Me._cd81
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd81.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd81 = value
					Me.SendPropertyChanged("cd81")
				End If
			End Set
		End Property

		<Column(Storage:="_cd82", DbType:="DateTime")>
		Public Property cd82 As Nullable(Of DateTime)
			Get
				Return Me._cd82
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd82.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd82 = value
					Me.SendPropertyChanged("cd82")
				End If
			End Set
		End Property

		<Column(Storage:="_cd83", DbType:="DateTime")>
		Public Property cd83 As Nullable(Of DateTime)
			Get
				Return Me._cd83
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd83.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd83 = value
					Me.SendPropertyChanged("cd83")
				End If
			End Set
		End Property

		<Column(Storage:="_cd84", DbType:="DateTime")>
		Public Property cd84 As Nullable(Of DateTime)
			Get
				Return Me._cd84
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd84.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd84 = value
					Me.SendPropertyChanged("cd84")
				End If
			End Set
		End Property

		<Column(Storage:="_cd85", DbType:="DateTime")>
		Public Property cd85 As Nullable(Of DateTime)
			Get
				Return Me._cd85
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd85.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd85 = value
					Me.SendPropertyChanged("cd85")
				End If
			End Set
		End Property

		<Column(Storage:="_cd86", DbType:="DateTime")>
		Public Property cd86 As Nullable(Of DateTime)
			Get
				Return Me._cd86
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd86.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd86 = value
					Me.SendPropertyChanged("cd86")
				End If
			End Set
		End Property

		<Column(Storage:="_cd87", DbType:="DateTime")>
		Public Property cd87 As Nullable(Of DateTime)
			Get
				Return Me._cd87
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd87.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd87 = value
					Me.SendPropertyChanged("cd87")
				End If
			End Set
		End Property

		<Column(Storage:="_cd88", DbType:="DateTime")>
		Public Property cd88 As Nullable(Of DateTime)
			Get
				Return Me._cd88
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd88.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd88 = value
					Me.SendPropertyChanged("cd88")
				End If
			End Set
		End Property

		<Column(Storage:="_cd89", DbType:="DateTime")>
		Public Property cd89 As Nullable(Of DateTime)
			Get
				Return Me._cd89
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd89.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd89 = value
					Me.SendPropertyChanged("cd89")
				End If
			End Set
		End Property

		<Column(Storage:="_cd90", DbType:="DateTime")>
		Public Property cd90 As Nullable(Of DateTime)
			Get
				Return Me._cd90
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd90.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd90 = value
					Me.SendPropertyChanged("cd90")
				End If
			End Set
		End Property

		<Column(Storage:="_cd91", DbType:="DateTime")>
		Public Property cd91 As Nullable(Of DateTime)
			Get
				Return Me._cd91
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd91.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd91 = value
					Me.SendPropertyChanged("cd91")
				End If
			End Set
		End Property

		<Column(Storage:="_cd92", DbType:="DateTime")>
		Public Property cd92 As Nullable(Of DateTime)
			Get
				Return Me._cd92
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd92.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd92 = value
					Me.SendPropertyChanged("cd92")
				End If
			End Set
		End Property

		<Column(Storage:="_cd93", DbType:="DateTime")>
		Public Property cd93 As Nullable(Of DateTime)
			Get
				Return Me._cd93
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd93.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd93 = value
					Me.SendPropertyChanged("cd93")
				End If
			End Set
		End Property

		<Column(Storage:="_cd94", DbType:="DateTime")>
		Public Property cd94 As Nullable(Of DateTime)
			Get
				Return Me._cd94
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd94.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd94 = value
					Me.SendPropertyChanged("cd94")
				End If
			End Set
		End Property

		<Column(Storage:="_cd95", DbType:="DateTime")>
		Public Property cd95 As Nullable(Of DateTime)
			Get
				Return Me._cd95
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd95.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd95 = value
					Me.SendPropertyChanged("cd95")
				End If
			End Set
		End Property

		<Column(Storage:="_cd96", DbType:="DateTime")>
		Public Property cd96 As Nullable(Of DateTime)
			Get
				Return Me._cd96
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd96.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd96 = value
					Me.SendPropertyChanged("cd96")
				End If
			End Set
		End Property

		<Column(Storage:="_cd97", DbType:="DateTime")>
		Public Property cd97 As Nullable(Of DateTime)
			Get
				Return Me._cd97
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd97.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd97 = value
					Me.SendPropertyChanged("cd97")
				End If
			End Set
		End Property

		<Column(Storage:="_cd98", DbType:="DateTime")>
		Public Property cd98 As Nullable(Of DateTime)
			Get
				Return Me._cd98
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				If (Me._cd98.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd98 = value
					Me.SendPropertyChanged("cd98")
				End If
			End Set
		End Property

		<Column(Storage:="_cd99", DbType:="DateTime")>
		Public Property cd99 As Nullable(Of DateTime)
			Get
				Return Me._cd99
			End Get
			Set(ByVal value As Nullable(Of DateTime))
				' cd99 closes the date bank. The writable text and then the writable money members
				' follow, in the same order as their backing fields above.
				If (Me._cd99.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cd99 = value
					Me.SendPropertyChanged("cd99")
				End If
			End Set
		End Property

		''' <summary>
		''' ct50 to ct99 are writable text fields with the default update check. Each one is
		''' compared in the WHERE clause of an update, so a concurrent change to any of them raises
		''' a change conflict on submit.
		''' </summary>
		<Column(Storage:="_ct50", DbType:="NVarChar(MAX)")>
		Public Property ct50 As String
			Get
				' ct50 opens the writable text bank. ct00 to ct49 above can be read but not
				' assigned, so code writing text fields by number must start here.
				Return Me._ct50
			End Get
			Set(ByVal value As String)
				' The comparison is ordinal and exact, so trimming trailing spaces counts as a
				' change: with "Gold " loaded, assigning "Gold" raises both events and sends the
				' shorter value on submit.
				If (String.Equals(Me._ct50, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct50 = value
					Me.SendPropertyChanged("ct50")
				End If
			End Set
		End Property

		<Column(Storage:="_ct51", DbType:="NVarChar(MAX)")>
		Public Property ct51 As String
			Get
				Return Me._ct51
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct51, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct51 = value
					Me.SendPropertyChanged("ct51")
				End If
			End Set
		End Property

		<Column(Storage:="_ct52", DbType:="NVarChar(MAX)")>
		Public Property ct52 As String
			Get
				Return Me._ct52
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct52, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct52 = value
					Me.SendPropertyChanged("ct52")
				End If
			End Set
		End Property

		<Column(Storage:="_ct53", DbType:="NVarChar(MAX)")>
		Public Property ct53 As String
			Get
				Return Me._ct53
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct53, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct53 = value
					Me.SendPropertyChanged("ct53")
				End If
			End Set
		End Property

		<Column(Storage:="_ct54", DbType:="NVarChar(MAX)")>
		Public Property ct54 As String
			Get
				Return Me._ct54
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct54, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct54 = value
					Me.SendPropertyChanged("ct54")
				End If
			End Set
		End Property

		<Column(Storage:="_ct55", DbType:="NVarChar(MAX)")>
		Public Property ct55 As String
			Get
				Return Me._ct55
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct55, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct55 = value
					Me.SendPropertyChanged("ct55")
				End If
			End Set
		End Property

		<Column(Storage:="_ct56", DbType:="NVarChar(MAX)")>
		Public Property ct56 As String
			Get
				Return Me._ct56
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct56, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct56 = value
					Me.SendPropertyChanged("ct56")
				End If
			End Set
		End Property

		<Column(Storage:="_ct57", DbType:="NVarChar(MAX)")>
		Public Property ct57 As String
			Get
				Return Me._ct57
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct57, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct57 = value
					Me.SendPropertyChanged("ct57")
				End If
			End Set
		End Property

		<Column(Storage:="_ct58", DbType:="NVarChar(MAX)")>
		Public Property ct58 As String
			Get
				Return Me._ct58
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct58, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct58 = value
					Me.SendPropertyChanged("ct58")
				End If
			End Set
		End Property

		<Column(Storage:="_ct59", DbType:="NVarChar(MAX)")>
		Public Property ct59 As String
			Get
				Return Me._ct59
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct59, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct59 = value
					Me.SendPropertyChanged("ct59")
				End If
			End Set
		End Property

		<Column(Storage:="_ct60", DbType:="NVarChar(MAX)")>
		Public Property ct60 As String
			Get
				Return Me._ct60
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct60, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct60 = value
					Me.SendPropertyChanged("ct60")
				End If
			End Set
		End Property

		<Column(Storage:="_ct61", DbType:="NVarChar(MAX)")>
		Public Property ct61 As String
			Get
				Return Me._ct61
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct61, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct61 = value
					Me.SendPropertyChanged("ct61")
				End If
			End Set
		End Property

		<Column(Storage:="_ct62", DbType:="NVarChar(MAX)")>
		Public Property ct62 As String
			Get
				Return Me._ct62
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct62, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct62 = value
					Me.SendPropertyChanged("ct62")
				End If
			End Set
		End Property

		<Column(Storage:="_ct63", DbType:="NVarChar(MAX)")>
		Public Property ct63 As String
			Get
				Return Me._ct63
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct63, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct63 = value
					Me.SendPropertyChanged("ct63")
				End If
			End Set
		End Property

		<Column(Storage:="_ct64", DbType:="NVarChar(MAX)")>
		Public Property ct64 As String
			Get
				Return Me._ct64
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct64, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct64 = value
					Me.SendPropertyChanged("ct64")
				End If
			End Set
		End Property

		<Column(Storage:="_ct65", DbType:="NVarChar(MAX)")>
		Public Property ct65 As String
			Get
				Return Me._ct65
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct65, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct65 = value
					Me.SendPropertyChanged("ct65")
				End If
			End Set
		End Property

		<Column(Storage:="_ct66", DbType:="NVarChar(MAX)")>
		Public Property ct66 As String
			Get
				Return Me._ct66
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct66, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct66 = value
					Me.SendPropertyChanged("ct66")
				End If
			End Set
		End Property

		<Column(Storage:="_ct67", DbType:="NVarChar(MAX)")>
		Public Property ct67 As String
			Get
				Return Me._ct67
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct67, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct67 = value
					Me.SendPropertyChanged("ct67")
				End If
			End Set
		End Property

		<Column(Storage:="_ct68", DbType:="NVarChar(MAX)")>
		Public Property ct68 As String
			Get
				Return Me._ct68
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct68, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct68 = value
					Me.SendPropertyChanged("ct68")
				End If
			End Set
		End Property

		<Column(Storage:="_ct69", DbType:="NVarChar(MAX)")>
		Public Property ct69 As String
			Get
				Return Me._ct69
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct69, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct69 = value
					Me.SendPropertyChanged("ct69")
				End If
			End Set
		End Property

		<Column(Storage:="_ct70", DbType:="NVarChar(MAX)")>
		Public Property ct70 As String
			Get
				Return Me._ct70
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct70, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct70 = value
					Me.SendPropertyChanged("ct70")
				End If
			End Set
		End Property

		<Column(Storage:="_ct71", DbType:="NVarChar(MAX)")>
		Public Property ct71 As String
			Get
				Return Me._ct71
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct71, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct71 = value
					Me.SendPropertyChanged("ct71")
				End If
			End Set
		End Property

		<Column(Storage:="_ct72", DbType:="NVarChar(MAX)")>
		Public Property ct72 As String
			Get
				Return Me._ct72
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct72, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct72 = value
					Me.SendPropertyChanged("ct72")
				End If
			End Set
		End Property

		<Column(Storage:="_ct73", DbType:="NVarChar(MAX)")>
		Public Property ct73 As String
			Get
				Return Me._ct73
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct73, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct73 = value
					Me.SendPropertyChanged("ct73")
				End If
			End Set
		End Property

		<Column(Storage:="_ct74", DbType:="NVarChar(MAX)")>
		Public Property ct74 As String
			Get
				Return Me._ct74
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct74, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct74 = value
					Me.SendPropertyChanged("ct74")
				End If
			End Set
		End Property

		<Column(Storage:="_ct75", DbType:="NVarChar(MAX)")>
		Public Property ct75 As String
			Get
				Return Me._ct75
			End Get
			Set(ByVal value As String)
				' These columns have no width limit, so the size to watch is that each update also
				' carries the loaded text of every ct50 to ct99 column as a comparison value in
				' its WHERE clause, whether or not that column changed.
				If (String.Equals(Me._ct75, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct75 = value
					Me.SendPropertyChanged("ct75")
				End If
			End Set
		End Property

		<Column(Storage:="_ct76", DbType:="NVarChar(MAX)")>
		Public Property ct76 As String
			Get
				Return Me._ct76
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct76, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct76 = value
					Me.SendPropertyChanged("ct76")
				End If
			End Set
		End Property

		<Column(Storage:="_ct77", DbType:="NVarChar(MAX)")>
		Public Property ct77 As String
			Get
				Return Me._ct77
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct77, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct77 = value
					Me.SendPropertyChanged("ct77")
				End If
			End Set
		End Property

		<Column(Storage:="_ct78", DbType:="NVarChar(MAX)")>
		Public Property ct78 As String
			Get
				Return Me._ct78
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct78, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct78 = value
					Me.SendPropertyChanged("ct78")
				End If
			End Set
		End Property

		<Column(Storage:="_ct79", DbType:="NVarChar(MAX)")>
		Public Property ct79 As String
			Get
				Return Me._ct79
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct79, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct79 = value
					Me.SendPropertyChanged("ct79")
				End If
			End Set
		End Property

		<Column(Storage:="_ct80", DbType:="NVarChar(MAX)")>
		Public Property ct80 As String
			Get
				Return Me._ct80
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct80, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct80 = value
					Me.SendPropertyChanged("ct80")
				End If
			End Set
		End Property

		<Column(Storage:="_ct81", DbType:="NVarChar(MAX)")>
		Public Property ct81 As String
			Get
				Return Me._ct81
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct81, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct81 = value
					Me.SendPropertyChanged("ct81")
				End If
			End Set
		End Property

		<Column(Storage:="_ct82", DbType:="NVarChar(MAX)")>
		Public Property ct82 As String
			Get
				Return Me._ct82
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct82, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct82 = value
					Me.SendPropertyChanged("ct82")
				End If
			End Set
		End Property

		<Column(Storage:="_ct83", DbType:="NVarChar(MAX)")>
		Public Property ct83 As String
			Get
				Return Me._ct83
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct83, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct83 = value
					Me.SendPropertyChanged("ct83")
				End If
			End Set
		End Property

		<Column(Storage:="_ct84", DbType:="NVarChar(MAX)")>
		Public Property ct84 As String
			Get
				Return Me._ct84
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct84, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct84 = value
					Me.SendPropertyChanged("ct84")
				End If
			End Set
		End Property

		<Column(Storage:="_ct85", DbType:="NVarChar(MAX)")>
		Public Property ct85 As String
			Get
				Return Me._ct85
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct85, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct85 = value
					Me.SendPropertyChanged("ct85")
				End If
			End Set
		End Property

		<Column(Storage:="_ct86", DbType:="NVarChar(MAX)")>
		Public Property ct86 As String
			Get
				Return Me._ct86
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct86, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct86 = value
					Me.SendPropertyChanged("ct86")
				End If
			End Set
		End Property

		<Column(Storage:="_ct87", DbType:="NVarChar(MAX)")>
		Public Property ct87 As String
			Get
				Return Me._ct87
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct87, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct87 = value
					Me.SendPropertyChanged("ct87")
				End If
			End Set
		End Property

		<Column(Storage:="_ct88", DbType:="NVarChar(MAX)")>
		Public Property ct88 As String
			Get
				Return Me._ct88
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct88, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct88 = value
					Me.SendPropertyChanged("ct88")
				End If
			End Set
		End Property

		<Column(Storage:="_ct89", DbType:="NVarChar(MAX)")>
		Public Property ct89 As String
			Get
				Return Me._ct89
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct89, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct89 = value
					Me.SendPropertyChanged("ct89")
				End If
			End Set
		End Property

		<Column(Storage:="_ct90", DbType:="NVarChar(MAX)")>
		Public Property ct90 As String
			Get
				Return Me._ct90
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct90, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct90 = value
					Me.SendPropertyChanged("ct90")
				End If
			End Set
		End Property

		<Column(Storage:="_ct91", DbType:="NVarChar(MAX)")>
		Public Property ct91 As String
			Get
				Return Me._ct91
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct91, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct91 = value
					Me.SendPropertyChanged("ct91")
				End If
			End Set
		End Property

		<Column(Storage:="_ct92", DbType:="NVarChar(MAX)")>
		Public Property ct92 As String
			Get
				Return Me._ct92
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct92, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct92 = value
					Me.SendPropertyChanged("ct92")
				End If
			End Set
		End Property

		<Column(Storage:="_ct93", DbType:="NVarChar(MAX)")>
		Public Property ct93 As String
			Get
				Return Me._ct93
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct93, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct93 = value
					Me.SendPropertyChanged("ct93")
				End If
			End Set
		End Property

		<Column(Storage:="_ct94", DbType:="NVarChar(MAX)")>
		Public Property ct94 As String
			Get
				Return Me._ct94
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct94, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct94 = value
					Me.SendPropertyChanged("ct94")
				End If
			End Set
		End Property

		<Column(Storage:="_ct95", DbType:="NVarChar(MAX)")>
		Public Property ct95 As String
			Get
				Return Me._ct95
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct95, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct95 = value
					Me.SendPropertyChanged("ct95")
				End If
			End Set
		End Property

		<Column(Storage:="_ct96", DbType:="NVarChar(MAX)")>
		Public Property ct96 As String
			Get
				Return Me._ct96
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct96, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct96 = value
					Me.SendPropertyChanged("ct96")
				End If
			End Set
		End Property

		<Column(Storage:="_ct97", DbType:="NVarChar(MAX)")>
		Public Property ct97 As String
			Get
				Return Me._ct97
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct97, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct97 = value
					Me.SendPropertyChanged("ct97")
				End If
			End Set
		End Property

		<Column(Storage:="_ct98", DbType:="NVarChar(MAX)")>
		Public Property ct98 As String
			Get
				Return Me._ct98
			End Get
			Set(ByVal value As String)
				If (String.Equals(Me._ct98, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct98 = value
					Me.SendPropertyChanged("ct98")
				End If
			End Set
		End Property

		<Column(Storage:="_ct99", DbType:="NVarChar(MAX)")>
		Public Property ct99 As String
			Get
				Return Me._ct99
			End Get
			Set(ByVal value As String)
				' ct99 is the last text member. ct50 to ct99 make 50 writable text fields, beside
				' 90 writable date and 80 writable money fields.
				If (String.Equals(Me._ct99, value) = False) Then
					Me.SendPropertyChanging()
					Me._ct99 = value
					Me.SendPropertyChanged("ct99")
				End If
			End Set
		End Property

		''' <summary>
		''' cn20 to cn99 are writable money fields with the default update check. Money keeps four
		''' decimal places: 12.34567 is stored as 12.3457 and reads back that way after a reload.
		''' Values beyond about ±922 trillion fail on submit.
		''' </summary>
		<Column(Storage:="_cn20", DbType:="money")>
		Public Property cn20 As Nullable(Of Decimal)
			Get
				' cn20 opens the writable money bank. cn00 to cn19 above are readable only, so
				' code writing money fields by number must start here.
				Return Me._cn20
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				' Decimal equality goes by value, not by scale. With 5.0 loaded, assigning 5.00
				' raises nothing because the two are equal, while assigning 5.0001 raises both
				' events and is written.
				If (Me._cn20.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn20 = value
					Me.SendPropertyChanged("cn20")
				End If
			End Set
		End Property

		<Column(Storage:="_cn21", DbType:="money")>
		Public Property cn21 As Nullable(Of Decimal)
			Get
				Return Me._cn21
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				' The property keeps exactly what was assigned until the row is read again. After
				' assigning 7.123456 and submitting, cn21 still reports 7.123456 here while the
				' column holds 7.1235.
				If (Me._cn21.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn21 = value
					Me.SendPropertyChanged("cn21")
				End If
			End Set
		End Property

		<Column(Storage:="_cn22", DbType:="money")>
		Public Property cn22 As Nullable(Of Decimal)
			Get
				Return Me._cn22
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn22.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn22 = value
					Me.SendPropertyChanged("cn22")
				End If
			End Set
		End Property

		<Column(Storage:="_cn23", DbType:="money")>
		Public Property cn23 As Nullable(Of Decimal)
			Get
				Return Me._cn23
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				' Nothing here restricts the sign. For example, -15.5 is accepted and stored as
				' -15.5000, the same as any other value within the money range.
				If (Me._cn23.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn23 = value
					Me.SendPropertyChanged("cn23")
				End If
			End Set
		End Property

		<Column(Storage:="_cn24", DbType:="money")>
		Public Property cn24 As Nullable(Of Decimal)
			Get
				Return Me._cn24
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn24.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn24 = value
					Me.SendPropertyChanged("cn24")
				End If
			End Set
		End Property

		<Column(Storage:="_cn25", DbType:="money")>
		Public Property cn25 As Nullable(Of Decimal)
			Get
				Return Me._cn25
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn25.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn25 = value
					Me.SendPropertyChanged("cn25")
				End If
			End Set
		End Property

		<Column(Storage:="_cn26", DbType:="money")>
		Public Property cn26 As Nullable(Of Decimal)
			Get
				Return Me._cn26
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn26.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn26 = value
					Me.SendPropertyChanged("cn26")
				End If
			End Set
		End Property

		<Column(Storage:="_cn27", DbType:="money")>
		Public Property cn27 As Nullable(Of Decimal)
			Get
				Return Me._cn27
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn27.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn27 = value
					Me.SendPropertyChanged("cn27")
				End If
			End Set
		End Property

		<Column(Storage:="_cn28", DbType:="money")>
		Public Property cn28 As Nullable(Of Decimal)
			Get
				Return Me._cn28
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn28.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn28 = value
					Me.SendPropertyChanged("cn28")
				End If
			End Set
		End Property

		<Column(Storage:="_cn29", DbType:="money")>
		Public Property cn29 As Nullable(Of Decimal)
			Get
				Return Me._cn29
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn29.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn29 = value
					Me.SendPropertyChanged("cn29")
				End If
			End Set
		End Property

		<Column(Storage:="_cn30", DbType:="money")>
		Public Property cn30 As Nullable(Of Decimal)
			Get
				Return Me._cn30
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn30.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn30 = value
					Me.SendPropertyChanged("cn30")
				End If
			End Set
		End Property

		<Column(Storage:="_cn31", DbType:="money")>
		Public Property cn31 As Nullable(Of Decimal)
			Get
				Return Me._cn31
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn31.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn31 = value
					Me.SendPropertyChanged("cn31")
				End If
			End Set
		End Property

		<Column(Storage:="_cn32", DbType:="money")>
		Public Property cn32 As Nullable(Of Decimal)
			Get
				Return Me._cn32
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn32.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn32 = value
					Me.SendPropertyChanged("cn32")
				End If
			End Set
		End Property

		<Column(Storage:="_cn33", DbType:="money")>
		Public Property cn33 As Nullable(Of Decimal)
			Get
				Return Me._cn33
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn33.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn33 = value
					Me.SendPropertyChanged("cn33")
				End If
			End Set
		End Property

		<Column(Storage:="_cn34", DbType:="money")>
		Public Property cn34 As Nullable(Of Decimal)
			Get
				Return Me._cn34
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn34.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn34 = value
					Me.SendPropertyChanged("cn34")
				End If
			End Set
		End Property

		<Column(Storage:="_cn35", DbType:="money")>
		Public Property cn35 As Nullable(Of Decimal)
			Get
				Return Me._cn35
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn35.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn35 = value
					Me.SendPropertyChanged("cn35")
				End If
			End Set
		End Property

		<Column(Storage:="_cn36", DbType:="money")>
		Public Property cn36 As Nullable(Of Decimal)
			Get
				Return Me._cn36
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn36.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn36 = value
					Me.SendPropertyChanged("cn36")
				End If
			End Set
		End Property

		<Column(Storage:="_cn37", DbType:="money")>
		Public Property cn37 As Nullable(Of Decimal)
			Get
				Return Me._cn37
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn37.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn37 = value
					Me.SendPropertyChanged("cn37")
				End If
			End Set
		End Property

		<Column(Storage:="_cn38", DbType:="money")>
		Public Property cn38 As Nullable(Of Decimal)
			Get
				Return Me._cn38
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn38.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn38 = value
					Me.SendPropertyChanged("cn38")
				End If
			End Set
		End Property

		<Column(Storage:="_cn39", DbType:="money")>
		Public Property cn39 As Nullable(Of Decimal)
			Get
				Return Me._cn39
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn39.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn39 = value
					Me.SendPropertyChanged("cn39")
				End If
			End Set
		End Property

		<Column(Storage:="_cn40", DbType:="money")>
		Public Property cn40 As Nullable(Of Decimal)
			Get
				Return Me._cn40
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn40.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn40 = value
					Me.SendPropertyChanged("cn40")
				End If
			End Set
		End Property

		<Column(Storage:="_cn41", DbType:="money")>
		Public Property cn41 As Nullable(Of Decimal)
			Get
				Return Me._cn41
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn41.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn41 = value
					Me.SendPropertyChanged("cn41")
				End If
			End Set
		End Property

		<Column(Storage:="_cn42", DbType:="money")>
		Public Property cn42 As Nullable(Of Decimal)
			Get
				Return Me._cn42
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn42.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn42 = value
					Me.SendPropertyChanged("cn42")
				End If
			End Set
		End Property

		<Column(Storage:="_cn43", DbType:="money")>
		Public Property cn43 As Nullable(Of Decimal)
			Get
				Return Me._cn43
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn43.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn43 = value
					Me.SendPropertyChanged("cn43")
				End If
			End Set
		End Property

		<Column(Storage:="_cn44", DbType:="money")>
		Public Property cn44 As Nullable(Of Decimal)
			Get
				Return Me._cn44
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn44.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn44 = value
					Me.SendPropertyChanged("cn44")
				End If
			End Set
		End Property

		<Column(Storage:="_cn45", DbType:="money")>
		Public Property cn45 As Nullable(Of Decimal)
			Get
				Return Me._cn45
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn45.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn45 = value
					Me.SendPropertyChanged("cn45")
				End If
			End Set
		End Property

		<Column(Storage:="_cn46", DbType:="money")>
		Public Property cn46 As Nullable(Of Decimal)
			Get
				Return Me._cn46
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn46.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn46 = value
					Me.SendPropertyChanged("cn46")
				End If
			End Set
		End Property

		<Column(Storage:="_cn47", DbType:="money")>
		Public Property cn47 As Nullable(Of Decimal)
			Get
				Return Me._cn47
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn47.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn47 = value
					Me.SendPropertyChanged("cn47")
				End If
			End Set
		End Property

		<Column(Storage:="_cn48", DbType:="money")>
		Public Property cn48 As Nullable(Of Decimal)
			Get
				Return Me._cn48
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn48.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn48 = value
					Me.SendPropertyChanged("cn48")
				End If
			End Set
		End Property

		<Column(Storage:="_cn49", DbType:="money")>
		Public Property cn49 As Nullable(Of Decimal)
			Get
				Return Me._cn49
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn49.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn49 = value
					Me.SendPropertyChanged("cn49")
				End If
			End Set
		End Property

		<Column(Storage:="_cn50", DbType:="money")>
		Public Property cn50 As Nullable(Of Decimal)
			Get
				Return Me._cn50
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn50.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn50 = value
					Me.SendPropertyChanged("cn50")
				End If
			End Set
		End Property

		<Column(Storage:="_cn51", DbType:="money")>
		Public Property cn51 As Nullable(Of Decimal)
			Get
				Return Me._cn51
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn51.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn51 = value
					Me.SendPropertyChanged("cn51")
				End If
			End Set
		End Property

		<Column(Storage:="_cn52", DbType:="money")>
		Public Property cn52 As Nullable(Of Decimal)
			Get
				Return Me._cn52
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn52.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn52 = value
					Me.SendPropertyChanged("cn52")
				End If
			End Set
		End Property

		<Column(Storage:="_cn53", DbType:="money")>
		Public Property cn53 As Nullable(Of Decimal)
			Get
				Return Me._cn53
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn53.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn53 = value
					Me.SendPropertyChanged("cn53")
				End If
			End Set
		End Property

		<Column(Storage:="_cn54", DbType:="money")>
		Public Property cn54 As Nullable(Of Decimal)
			Get
				Return Me._cn54
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn54.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn54 = value
					Me.SendPropertyChanged("cn54")
				End If
			End Set
		End Property

		<Column(Storage:="_cn55", DbType:="money")>
		Public Property cn55 As Nullable(Of Decimal)
			Get
				Return Me._cn55
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn55.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn55 = value
					Me.SendPropertyChanged("cn55")
				End If
			End Set
		End Property

		<Column(Storage:="_cn56", DbType:="money")>
		Public Property cn56 As Nullable(Of Decimal)
			Get
				Return Me._cn56
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn56.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn56 = value
					Me.SendPropertyChanged("cn56")
				End If
			End Set
		End Property

		<Column(Storage:="_cn57", DbType:="money")>
		Public Property cn57 As Nullable(Of Decimal)
			Get
				Return Me._cn57
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn57.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn57 = value
					Me.SendPropertyChanged("cn57")
				End If
			End Set
		End Property

		<Column(Storage:="_cn58", DbType:="money")>
		Public Property cn58 As Nullable(Of Decimal)
			Get
				Return Me._cn58
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn58.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn58 = value
					Me.SendPropertyChanged("cn58")
				End If
			End Set
		End Property

		<Column(Storage:="_cn59", DbType:="money")>
		Public Property cn59 As Nullable(Of Decimal)
			Get
				Return Me._cn59
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn59.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn59 = value
					Me.SendPropertyChanged("cn59")
				End If
			End Set
		End Property

		<Column(Storage:="_cn60", DbType:="money")>
		Public Property cn60 As Nullable(Of Decimal)
			Get
				Return Me._cn60
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn60.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn60 = value
					Me.SendPropertyChanged("cn60")
				End If
			End Set
		End Property

		<Column(Storage:="_cn61", DbType:="money")>
		Public Property cn61 As Nullable(Of Decimal)
			Get
				Return Me._cn61
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn61.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn61 = value
					Me.SendPropertyChanged("cn61")
				End If
			End Set
		End Property

		<Column(Storage:="_cn62", DbType:="money")>
		Public Property cn62 As Nullable(Of Decimal)
			Get
				Return Me._cn62
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn62.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn62 = value
					Me.SendPropertyChanged("cn62")
				End If
			End Set
		End Property

		<Column(Storage:="_cn63", DbType:="money")>
		Public Property cn63 As Nullable(Of Decimal)
			Get
				Return Me._cn63
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn63.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn63 = value
					Me.SendPropertyChanged("cn63")
				End If
			End Set
		End Property

		<Column(Storage:="_cn64", DbType:="money")>
		Public Property cn64 As Nullable(Of Decimal)
			Get
				Return Me._cn64
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn64.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn64 = value
					Me.SendPropertyChanged("cn64")
				End If
			End Set
		End Property

		<Column(Storage:="_cn65", DbType:="money")>
		Public Property cn65 As Nullable(Of Decimal)
			Get
				Return Me._cn65
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn65.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn65 = value
					Me.SendPropertyChanged("cn65")
				End If
			End Set
		End Property

		<Column(Storage:="_cn66", DbType:="money")>
		Public Property cn66 As Nullable(Of Decimal)
			Get
				Return Me._cn66
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn66.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn66 = value
					Me.SendPropertyChanged("cn66")
				End If
			End Set
		End Property

		<Column(Storage:="_cn67", DbType:="money")>
		Public Property cn67 As Nullable(Of Decimal)
			Get
				Return Me._cn67
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn67.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn67 = value
					Me.SendPropertyChanged("cn67")
				End If
			End Set
		End Property

		<Column(Storage:="_cn68", DbType:="money")>
		Public Property cn68 As Nullable(Of Decimal)
			Get
				Return Me._cn68
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn68.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn68 = value
					Me.SendPropertyChanged("cn68")
				End If
			End Set
		End Property

		<Column(Storage:="_cn69", DbType:="money")>
		Public Property cn69 As Nullable(Of Decimal)
			Get
				Return Me._cn69
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn69.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn69 = value
					Me.SendPropertyChanged("cn69")
				End If
			End Set
		End Property

		<Column(Storage:="_cn70", DbType:="money")>
		Public Property cn70 As Nullable(Of Decimal)
			Get
				Return Me._cn70
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn70.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn70 = value
					Me.SendPropertyChanged("cn70")
				End If
			End Set
		End Property

		<Column(Storage:="_cn71", DbType:="money")>
		Public Property cn71 As Nullable(Of Decimal)
			Get
				Return Me._cn71
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn71.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn71 = value
					Me.SendPropertyChanged("cn71")
				End If
			End Set
		End Property

		<Column(Storage:="_cn72", DbType:="money")>
		Public Property cn72 As Nullable(Of Decimal)
			Get
				Return Me._cn72
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn72.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn72 = value
					Me.SendPropertyChanged("cn72")
				End If
			End Set
		End Property

		<Column(Storage:="_cn73", DbType:="money")>
		Public Property cn73 As Nullable(Of Decimal)
			Get
				Return Me._cn73
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn73.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn73 = value
					Me.SendPropertyChanged("cn73")
				End If
			End Set
		End Property

		<Column(Storage:="_cn74", DbType:="money")>
		Public Property cn74 As Nullable(Of Decimal)
			Get
				Return Me._cn74
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn74.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn74 = value
					Me.SendPropertyChanged("cn74")
				End If
			End Set
		End Property

		<Column(Storage:="_cn75", DbType:="money")>
		Public Property cn75 As Nullable(Of Decimal)
			Get
				Return Me._cn75
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn75.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn75 = value
					Me.SendPropertyChanged("cn75")
				End If
			End Set
		End Property

		<Column(Storage:="_cn76", DbType:="money")>
		Public Property cn76 As Nullable(Of Decimal)
			Get
				Return Me._cn76
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn76.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn76 = value
					Me.SendPropertyChanged("cn76")
				End If
			End Set
		End Property

		<Column(Storage:="_cn77", DbType:="money")>
		Public Property cn77 As Nullable(Of Decimal)
			Get
				Return Me._cn77
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn77.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn77 = value
					Me.SendPropertyChanged("cn77")
				End If
			End Set
		End Property

		<Column(Storage:="_cn78", DbType:="money")>
		Public Property cn78 As Nullable(Of Decimal)
			Get
				Return Me._cn78
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn78.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn78 = value
					Me.SendPropertyChanged("cn78")
				End If
			End Set
		End Property

		<Column(Storage:="_cn79", DbType:="money")>
		Public Property cn79 As Nullable(Of Decimal)
			Get
				Return Me._cn79
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn79.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn79 = value
					Me.SendPropertyChanged("cn79")
				End If
			End Set
		End Property

		<Column(Storage:="_cn80", DbType:="money")>
		Public Property cn80 As Nullable(Of Decimal)
			Get
				Return Me._cn80
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn80.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn80 = value
					Me.SendPropertyChanged("cn80")
				End If
			End Set
		End Property

		<Column(Storage:="_cn81", DbType:="money")>
		Public Property cn81 As Nullable(Of Decimal)
			Get
				Return Me._cn81
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn81.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn81 = value
					Me.SendPropertyChanged("cn81")
				End If
			End Set
		End Property

		<Column(Storage:="_cn82", DbType:="money")>
		Public Property cn82 As Nullable(Of Decimal)
			Get
				Return Me._cn82
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn82.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn82 = value
					Me.SendPropertyChanged("cn82")
				End If
			End Set
		End Property

		<Column(Storage:="_cn83", DbType:="money")>
		Public Property cn83 As Nullable(Of Decimal)
			Get
				Return Me._cn83
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn83.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn83 = value
					Me.SendPropertyChanged("cn83")
				End If
			End Set
		End Property

		<Column(Storage:="_cn84", DbType:="money")>
		Public Property cn84 As Nullable(Of Decimal)
			Get
				Return Me._cn84
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn84.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn84 = value
					Me.SendPropertyChanged("cn84")
				End If
			End Set
		End Property

		<Column(Storage:="_cn85", DbType:="money")>
		Public Property cn85 As Nullable(Of Decimal)
			Get
				Return Me._cn85
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn85.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn85 = value
					Me.SendPropertyChanged("cn85")
				End If
			End Set
		End Property

		<Column(Storage:="_cn86", DbType:="money")>
		Public Property cn86 As Nullable(Of Decimal)
			Get
				Return Me._cn86
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn86.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn86 = value
					Me.SendPropertyChanged("cn86")
				End If
			End Set
		End Property

		<Column(Storage:="_cn87", DbType:="money")>
		Public Property cn87 As Nullable(Of Decimal)
			Get
				Return Me._cn87
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn87.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn87 = value
					Me.SendPropertyChanged("cn87")
				End If
			End Set
		End Property

		<Column(Storage:="_cn88", DbType:="money")>
		Public Property cn88 As Nullable(Of Decimal)
			Get
				Return Me._cn88
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn88.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn88 = value
					Me.SendPropertyChanged("cn88")
				End If
			End Set
		End Property

		<Column(Storage:="_cn89", DbType:="money")>
		Public Property cn89 As Nullable(Of Decimal)
			Get
				Return Me._cn89
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn89.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn89 = value
					Me.SendPropertyChanged("cn89")
				End If
			End Set
		End Property

		<Column(Storage:="_cn90", DbType:="money")>
		Public Property cn90 As Nullable(Of Decimal)
			Get
				Return Me._cn90
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn90.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn90 = value
					Me.SendPropertyChanged("cn90")
				End If
			End Set
		End Property

		<Column(Storage:="_cn91", DbType:="money")>
		Public Property cn91 As Nullable(Of Decimal)
			Get
				Return Me._cn91
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn91.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn91 = value
					Me.SendPropertyChanged("cn91")
				End If
			End Set
		End Property

		<Column(Storage:="_cn92", DbType:="money")>
		Public Property cn92 As Nullable(Of Decimal)
			Get
				Return Me._cn92
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn92.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn92 = value
					Me.SendPropertyChanged("cn92")
				End If
			End Set
		End Property

		<Column(Storage:="_cn93", DbType:="money")>
		Public Property cn93 As Nullable(Of Decimal)
			Get
				Return Me._cn93
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn93.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn93 = value
					Me.SendPropertyChanged("cn93")
				End If
			End Set
		End Property

		<Column(Storage:="_cn94", DbType:="money")>
		Public Property cn94 As Nullable(Of Decimal)
			Get
				Return Me._cn94
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn94.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn94 = value
					Me.SendPropertyChanged("cn94")
				End If
			End Set
		End Property

		<Column(Storage:="_cn95", DbType:="money")>
		Public Property cn95 As Nullable(Of Decimal)
			Get
				Return Me._cn95
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn95.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn95 = value
					Me.SendPropertyChanged("cn95")
				End If
			End Set
		End Property

		<Column(Storage:="_cn96", DbType:="money")>
		Public Property cn96 As Nullable(Of Decimal)
			Get
				Return Me._cn96
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn96.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn96 = value
					Me.SendPropertyChanged("cn96")
				End If
			End Set
		End Property

		<Column(Storage:="_cn97", DbType:="money")>
		Public Property cn97 As Nullable(Of Decimal)
			Get
				Return Me._cn97
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn97.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn97 = value
					Me.SendPropertyChanged("cn97")
				End If
			End Set
		End Property

		<Column(Storage:="_cn98", DbType:="money")>
		Public Property cn98 As Nullable(Of Decimal)
			Get
				Return Me._cn98
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				If (Me._cn98.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn98 = value
					Me.SendPropertyChanged("cn98")
				End If
			End Set
		End Property

		<Column(Storage:="_cn99", DbType:="money")>
		Public Property cn99 As Nullable(Of Decimal)
			Get
				Return Me._cn99
			End Get
			Set(ByVal value As Nullable(Of Decimal))
				' cn99 closes the money bank. Clearing it to Nothing sends NULL, which the column
				' accepts because its DbType carries no NOT NULL.
				If (Me._cn99.Equals(value) = False) Then
					Me.SendPropertyChanging()
					Me._cn99 = value
					Me.SendPropertyChanged("cn99")
				End If
			End Set
		End Property

		''' <summary>
		''' This links the ObjectDetailData rows whose ParentId equals this LeadID. The setter uses
		''' Assign, which replaces the contents of the set made in the constructor rather than the
		''' set itself. That keeps the attach and detach callbacks, which run for each row moved in
		''' or out.
		''' </summary>
		<Association(Name:="LeadsView_ObjectDetailData", Storage:="_DbDetailDatas", ThisKey:="LeadID", OtherKey:="ParentId")>
		Public Property DbDetailDatas As EntitySet(Of ObjectDetailData)
			Get
				' Each call returns the same EntitySet object. On a row tracked by a data context
				' with deferred loading enabled, the first enumeration runs the query for the
				' matching detail rows, and later enumerations reuse what was loaded.
				Return Me._DbDetailDatas
			End Get
			Set(ByVal value As EntitySet(Of ObjectDetailData))
				' Assign clears the set and then adds the supplied rows. Each removed row
				' therefore passes through detach_DbDetailDatas and each added one through
				' attach_DbDetailDatas, and their back-references are updated one row at a time.
				Me._DbDetailDatas.Assign(value)
			End Set
		End Property

		''' <summary>
		''' One shared argument object with an empty name is reused for every PropertyChanging, so
		''' notifying allocates nothing. Overridable so a derived class can hook every change.
		''' </summary>
		Protected Overridable Sub SendPropertyChanging()
			' PropertyChangingEvent is the delegate field Visual Basic generates for the
			' PropertyChanging event declared near the end of the class. It is Nothing while no
			' handler is attached, for example when no tracking data context and no binding has
			' subscribed.
			If Me.PropertyChangingEvent IsNot Nothing Then
				' LINQ to SQL's change tracker is one of the subscribers. On the first
				' PropertyChanging it sees for a row between submits, it copies the row's current
				' values as its originals, so later changes before the next submit do not replace
				' that copy.
				RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
			End If
		End Sub

		Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
			' Checking for subscribers first avoids building a PropertyChangedEventArgs when
			' nobody listens.
			If Me.PropertyChangedEvent IsNot Nothing Then
				' A new PropertyChangedEventArgs is built for each notification, because unlike
				' the changing event it carries the name of the property that changed.
				RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
			End If
		End Sub

		''' <summary>
		''' The EntitySet calls this when a detail row is added. As in the column setters,
		''' PropertyChanging on this lead is raised before any state changes; then the row's
		''' back-reference is set.
		''' </summary>
		Private Sub attach_DbDetailDatas(ByVal entity As ObjectDetailData)
			' Raising PropertyChanging here lets the change tracker take its snapshot of this lead
			' before the set changes, even though no column of the lead itself is modified by
			' adding a detail row.
			Me.SendPropertyChanging()
			entity.LeadsView = Me
		End Sub

		''' <summary>
		''' The EntitySet calls this when a detail row is removed. It notifies first, then clears
		''' the row's back-reference.
		''' </summary>
		Private Sub detach_DbDetailDatas(ByVal entity As ObjectDetailData)
			' The same order is kept on removal: first the lead is announced as changing, then the
			' row's LeadsView reference is cleared.
			Me.SendPropertyChanging()
			entity.LeadsView = Nothing
		End Sub

#End Region

#Region " Extension Methods "

#Region " Internal Members "

		''' <summary>
		''' Nothing from the Lead business object is kept in this row. Each call asks
		''' GlobalCache.Instance.FetchLead for the Lead of this row, so reading any delegated member
		''' below may fetch the full Lead.
		''' </summary>
		Private Function EnsureLead() As Lead
			' The whole row is passed rather than only LeadID, and the result is not stored in any
			' field here. Two delegated reads in a row therefore make two FetchLead calls. If
			' FetchLead returns Nothing, each delegated member fails with a NullReferenceException
			' at the member access.
			Return GlobalCache.Instance.FetchLead(Me)
		End Function

		Public ReadOnly Property TaskContainer As IContactTasksContainer Implements ILead.TaskContainer
			Get
				' TaskContainer is part of ILead, so code holding only an ILead reaches EnsureLead
				' through this getter and may fetch the full Lead without ever naming this class.
				Return EnsureLead.TaskContainer
			End Get
		End Property

		Public ReadOnly Property ReflectedDetailDatas As CommonData.IDescriptors Implements ILead.ReflectedDetailDatas
			Get
				' This is the Lead's own view of detail data, separate from the DbDetailDatas set
				' mapped above. Nothing in this class copies between the two.
				Return EnsureLead.ReflectedDetailDatas
			End Get
		End Property

		''' <summary>
		''' A single Shared instance serves every LeadsView. Its name is read-only once constructed,
		''' so no handler can alter the arguments another handler receives.
		''' </summary>
		Private Shared ReadOnly emptyChangingEventArgs As New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
		''' <summary>
		''' Declaring the events this way makes Visual Basic generate PropertyChangingEvent and
		''' PropertyChangedEvent, the backing fields tested in SendPropertyChanging and
		''' SendPropertyChanged before raising.
		''' </summary>
		Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
		Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

		''' <summary>
		'''   Returns the Parent Business Object for UIs containers
		''' </summary>
		Public Function GetBusinessObject() As IBusinessObject Implements IHasBusinessObject.GetBusinessObject
			' This goes through EnsureLead, the same path every delegated member uses.
			Return EnsureLead()
		End Function

		''' <summary>
		'''   Indicate whether the underlying business Object has been lazy loaded.
		''' </summary>
		''' <returns>Returns True after the Lead has been Fetched</returns>
		''' <remarks>Different than IsNew, this method indicates that an actual Fetch for this Lead has been made.</remarks>
		Public ReadOnly Property HasLoadedBusinessObject As Boolean Implements IHasBusinessObject.HasLoadedBusinessObject
			Get
				' Unlike the delegated members, this does not go through EnsureLead. It only asks
				' the cache whether it already holds the Lead for this row.
				Return GlobalCache.Instance.HasCachedObject(Me)
			End Get
		End Property

		''' <summary>
		'''   Exposes Lead ID as ID to support IHasId for Outlook Sync
		''' </summary>
		Private ReadOnly Property ID As Guid Implements WellaBex.IHasId.Id
			Get
				' The Id member is Private, so it is reachable only through an IHasId reference.
				' On a LeadsView variable, callers use LeadID, which returns the same value.
				Return Me.LeadID
			End Get
		End Property

		Public ReadOnly Property Attachments As ObjectAttachments
			Get
				' Attachments and Activities are not interface members. They are reachable only
				' through a LeadsView reference, and each read goes through EnsureLead.
				Return EnsureLead.Attachments
			End Get
		End Property

		Public ReadOnly Property Activities As Activities
			Get
				' Like Attachments, every read asks EnsureLead again. A caller that reads
				' Activities several times in a loop makes one FetchLead call per read unless it
				' keeps the result in a local.
				Return EnsureLead.Activities
			End Get
		End Property

		Public Property ContactName As ContactName Implements ILead.ContactName
			Get
				' Returns whatever the Lead holds. That need not match FirstName or LastName of
				' this row if either was assigned here after the Lead was fetched, because nothing
				' syncs the two.
				Return EnsureLead.ContactName
			End Get
			Set(ByVal value As ContactName)
				' The new name goes to the Lead business object only. FirstName, LastName and the
				' other name columns of this row keep their loaded values, and this class raises
				' no PropertyChanged for them.
				Dim currentLead = EnsureLead()
				' The assignment lands on the Lead that EnsureLead returned. Nothing in this class
				' saves that Lead afterwards or raises a change event for ContactName.
				currentLead.ContactName = value
			End Set
		End Property

		Public Property DefaultAddress As ContactAddress
			Get
				Dim currentLead = EnsureLead()
				' Reads the Lead's address object, not the Address1, Address2, City, State and
				' ZipCode columns of this row. The two can differ after edits on either side.
				Return currentLead.DefaultAddress
			End Get
			Set(ByVal value As ContactAddress)
				' The address goes to the Lead business object only. Address1, City, ZipCode and
				' the other address columns of this row keep their loaded values.
				Dim currentLead = EnsureLead()
				' No PropertyChanged is raised here for DefaultAddress, so a UI bound to this row
				' is not told of the new address through this class.
				currentLead.DefaultAddress = value
			End Set
		End Property

		''' <summary>
		'''   The ID for the Lead Source in which this content was generated.
		''' </summary>
		''' <returns>The GUID Key that Identifies the Lead Source</returns>
		''' <remarks>
		'''   This ID could be used to reference the Advertising Campaign, Referrer, Industry,
		'''   Web Site or other level of origination in which this content was generated.
		''' </remarks>
		Private Property IHasLeadSource_LeadSourceID() As Guid Implements IHasLeadSource.LeadSourceID
			Get
				' With no lead source set this returns the default Guid, while the setter below
				' always stores a value. A read followed by a write through IHasLeadSource
				' therefore turns Nothing into a stored Guid.
				Return Me.LeadSourceID.GetValueOrDefault()
			End Get
			Set(ByVal value As Guid)
				' The assignment goes through the public LeadSourceID setter, so its equality
				' check and change events apply. Writing the Guid the row already holds raises
				' nothing, while writing a Guid over Nothing raises both events and marks the row
				' modified.
				Me.LeadSourceID = value
			End Set
		End Property

#End Region

#End Region

	End Class

End Namespace
#End If
