#If 01 - 0 = 01 Then

Imports System.Data.Linq.Mapping
Imports System.Data.Linq

Namespace Linq

    ''' <summary>
    ''' Maps each row of dbo.QuotationsView. No member carries IsPrimaryKey, so LINQ to SQL allows
    ''' no insert, update or delete through this type. Property names are the column names, so a
    ''' rename needs Name:= to keep the mapping. A whole-row query reads 334 columns: 34 base
    ''' columns plus 100 each of ct, cn and cd, and 101 of those are NVarChar(max). Projecting only
    ''' the needed properties with Select narrows the generated SQL to those columns. The enclosing
    ''' #If test, 01 - 0 = 01, is always true.
    ''' </summary>
    <Table(Name:="dbo.QuotationsView")> _
    Public Class QuotationsView

        ' Base props

#Region " Properties "

        ''' <summary>
        ''' QuotationId is not marked as a key, so LINQ to SQL keeps no identity map for it. Loading
        ''' the same quotation twice gives two separate objects, and changes to one are not seen in
        ''' the other.
        ''' </summary>
        Private _QuotationId As System.Guid
        ''' <summary>
        ''' Loading writes into _QuotationId through Storage and skips the setter. This string must
        ''' follow any rename of the field, or the mapping fails at run time. A NULL in this NOT
        ''' NULL Guid column makes loading throw.
        ''' </summary>
        <Column(Storage:="_QuotationId", DbType:="UniqueIdentifier NOT NULL")> _
       Public Property QuotationId() As System.Guid
            Get
                ' Guid is a structure, so the getter hands back a copy, and changing that copy
                ' leaves this object untouched. On an instance built with New rather than loaded
                ' from the view, this is Guid.Empty until a value is assigned.
                Return Me._QuotationId
            End Get
            Set(ByVal value As System.Guid)
                ' The value is stored only when it differs, and no change event is raised, so
                ' bound controls are not told of assignments.
                If Not (Me._QuotationId = value) Then
                    ' Guid's = operator compares all sixteen bytes, so a value that differs in any
                    ' byte is written. Nothing in this class passes the write on to the view; it
                    ' changes only this object in memory.
                    Me._QuotationId = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A New instance starts with Nothing here even though the column is NOT NULL. Only loading
        ''' fills it from the view.
        ''' </summary>
        Private _Description As String
        ''' <summary>
        ''' Holds up to 256 characters. CanBeNull:=False must stay in step with the NOT NULL in
        ''' DbType.
        ''' </summary>
        <Column(Storage:="_Description", DbType:="NVarChar(256) NOT NULL", CanBeNull:=False)> _
       Public Property Description() As String
            Get
                ' The stored reference is returned as it is. Strings are immutable, so a caller
                ' can read the held text but cannot alter it through this reference.
                Return Me._Description
            End Get
            Set(ByVal value As String)
                ' The shared String.Equals is ordinal, case-sensitive and accepts Nothing, so ""
                ' replaces Nothing and "Draft" replaces "draft".
                If String.Equals(Me._Description, value) = False Then
                    ' This is reached when the ordinal check finds any difference at all. "Draft "
                    ' with a trailing space replaces "Draft", although SQL equality in a query
                    ' would treat the two as the same value.
                    Me._Description = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Loaded text is at most 64 characters, but nothing in this class checks the length of an
        ''' assigned value, so a longer string is held as given.
        ''' </summary>
        Private _QuoteNumber As String
        ''' <summary>
        ''' The quote number is text, so leading zeros survive and text ordering applies: "10" sorts
        ''' before "9". It holds up to 64 characters and is never Nothing when loaded from a NOT
        ''' NULL column.
        ''' </summary>
        <Column(Storage:="_QuoteNumber", DbType:="NVarChar(64) NOT NULL", CanBeNull:=False)> _
       Public Property QuoteNumber() As String
            Get
                ' Integer.Parse("007") gives 7, so turning a quote number into a number drops the
                ' leading zeros that the text keeps.
                Return Me._QuoteNumber
            End Get
            Set(ByVal value As String)
                ' Under the ordinal check, "Q-001" and "q-001" are different values, whatever case
                ' rule the database collation applies to its own comparisons.
                If String.Equals(Me._QuoteNumber, value) = False Then
                    Me._QuoteNumber = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' On a New instance this holds the default Date value. The datetime column cannot hold
        ''' that value, so it never comes from a loaded row.
        ''' </summary>
        Private _QuoteDate As Date
        ''' <summary>
        ''' Date here is not nullable, so the column must stay NOT NULL in the view; a NULL would
        ''' make loading the row throw. SQL datetime keeps about 1/300 second, so 09:30:00.001 reads
        ''' back as 09:30:00.000.
        ''' </summary>
        <Column(Storage:="_QuoteDate", DbType:="DateTime NOT NULL")> _
       Public Property QuoteDate() As Date
            Get
                ' Values loaded from datetime have DateTimeKind.Unspecified. ToLocalTime treats
                ' such a value as UTC and ToUniversalTime treats it as local time, so every
                ' conversion depends on which convention the caller picks.
                Return Me._QuoteDate
            End Get
            Set(ByVal value As Date)
                ' DateTime.Compare looks at ticks only and ignores Kind. Assigning the same clock
                ' time with a different Kind leaves the old value and its Kind in place.
                If System.DateTime.Compare(Me._QuoteDate, value) <> 0 Then
                    ' Nothing here rounds to datetime's steps, so a value assigned with extra
                    ' ticks, such as 09:30:00.0015, keeps them in memory.
                    Me._QuoteDate = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Starts as Nothing on a New instance; a loaded row fills it from the NOT NULL column.
        ''' </summary>
        Private _Status As String
        ''' <summary>
        ''' Holds up to 64 characters. CanBeNull:=False matches NOT NULL, and the two must change
        ''' together.
        ''' </summary>
        <Column(Storage:="_Status", DbType:="NVarChar(64) NOT NULL", CanBeNull:=False)> _
       Public Property Status() As String
            Get
                ' The text is returned exactly as held, with no trimming or case folding on read.
                Return Me._Status
            End Get
            Set(ByVal value As String)
                ' In a query, Where q.Status = "open" runs as SQL under the column collation,
                ' while this setter compares ordinally. The two can therefore disagree on whether
                ' "Open" and "open" match.
                If String.Equals(Me._Status, value) = False Then
                    Me._Status = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' An empty value means the view returned NULL. GetValueOrDefault() turns that into the
        ''' default Date value instead of raising an error.
        ''' </summary>
        Private _ExpDate As System.Nullable(Of Date)
        ''' <summary>
        ''' Unlike QuoteDate, this may be Nothing. Read Value only after checking HasValue.
        ''' </summary>
        <Column(Storage:="_ExpDate", DbType:="DateTime")> _
       Public Property ExpDate() As System.Nullable(Of Date)
            Get
                ' VB's lifted comparison gives Nothing for an empty ExpDate, and If treats Nothing
                ' as False. So If ExpDate < Date.Today Then skips empty rows as well as later
                ' dates.
                Return Me._ExpDate
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                ' Two empty values are equal, and an empty value differs from any date. Between
                ' two dates, only ticks count, not Kind.
                If Me._ExpDate.Equals(value) = False Then
                    Me._ExpDate = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' The Decimal default of 0 on a New instance cannot be told apart from a loaded zero
        ''' amount.
        ''' </summary>
        Private _SH As Decimal
        ''' <summary>
        ''' SQL money keeps exactly four decimal places within -922,337,203,685,477.5808 to
        ''' 922,337,203,685,477.5807, and Decimal holds every such value exactly. A loaded amount
        ''' therefore has at most four decimals, such as 19.9900. The column is NOT NULL, so a NULL
        ''' would make loading throw.
        ''' </summary>
        <Column(Storage:="_SH", DbType:="Money NOT NULL")> _
       Public Property SH() As Decimal
            Get
                ' The value keeps the scale it loaded with, so ToString prints four decimals;
                ' ToString("0.00") prints two.
                Return Me._SH
            End Get
            Set(ByVal value As Decimal)
                ' Decimal.Compare ignores scale, so 19.99 and 19.9900 compare as 0. Assigning
                ' 19.99 over a loaded 19.9900 keeps the old value, which still prints with four
                ' decimals.
                If Decimal.Compare(Me._SH, value) <> 0 Then
                    ' Any Decimal is accepted here, including 1.23456 with five decimals. The
                    ' four-place limit holds only for values loaded from money.
                    Me._SH = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A New instance holds 0 here, the Single default.
        ''' </summary>
        Private _Rate As Single
        ''' <summary>
        ''' SQL real is a 4-byte float and maps exactly onto Single, with about seven significant
        ''' digits. A stored 0.1 is really 0.100000001490116. The column is NOT NULL, so the
        ''' property is not nullable.
        ''' </summary>
        <Column(Storage:="_Rate", DbType:="Real NOT NULL")> _
       Public Property Rate() As Single
            Get
                ' Single keeps about seven digits, so 1234567.8 is held as 1234567.75. Converting
                ' to Decimal or Double before doing money arithmetic avoids that loss in the
                ' result.
                Return Me._Rate
            End Get
            Set(ByVal value As Single)
                ' The = comparison is exact on the binary value. Two rates that look the same when
                ' rounded for display can still count as different and be stored.
                If Not (Me._Rate = value) Then
                    ' NaN never equals itself, so assigning Single.NaN always passes the check and
                    ' is stored, even over an earlier NaN. 0.0 and -0.0 compare equal, so -0.0
                    ' leaves a held 0.0 in place.
                    Me._Rate = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A New instance holds an empty value here until a row is loaded or a Guid is assigned.
        ''' </summary>
        Private _TermId As System.Nullable(Of System.Guid)
        ''' <summary>
        ''' May be empty when the view returns NULL. Check HasValue before reading Value.
        ''' </summary>
        <Column(Storage:="_TermId", DbType:="UniqueIdentifier")> _
       Public Property TermId() As System.Nullable(Of System.Guid)
            Get
                ' TermId.Value throws InvalidOperationException when the value is empty, while
                ' GetValueOrDefault() returns Guid.Empty instead.
                Return Me._TermId
            End Get
            Set(ByVal value As System.Nullable(Of System.Guid))
                ' Two empty values are equal, and an empty value differs from Guid.Empty. So
                ' assigning Guid.Empty over an empty TermId does store it.
                If Me._TermId.Equals(value) = False Then
                    Me._TermId = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Guid.Empty on a New instance; loading replaces it from the NOT NULL column.
        ''' </summary>
        Private _AccountId As System.Guid
        ''' <summary>
        ''' A Guid cannot be Nothing, so this column must stay NOT NULL in the view, or loading the
        ''' row throws.
        ''' </summary>
        <Column(Storage:="_AccountId", DbType:="UniqueIdentifier NOT NULL")> _
       Public Property AccountId() As System.Guid
            Get
                ' In a query, a filter on AccountId is translated to SQL on the uniqueidentifier
                ' column, and this getter does not run there.
                Return Me._AccountId
            End Get
            Set(ByVal value As System.Guid)
                ' Guid equality compares values, not text. Upper- and lower-case hex strings parse
                ' to the same Guid, so the case of the source text no longer matters once it is
                ' parsed.
                If Not (Me._AccountId = value) Then
                    Me._AccountId = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Nothing in this class checks that ContactId and AccountId belong together; each column
        ''' loads on its own.
        ''' </summary>
        Private _ContactId As System.Guid
        ''' <summary>
        ''' Same rule as AccountId: NOT NULL in the view, or the row cannot be loaded.
        ''' </summary>
        <Column(Storage:="_ContactId", DbType:="UniqueIdentifier NOT NULL")> _
       Public Property ContactId() As System.Guid
            Get
                ' Guid.Empty on a New instance, like AccountId.
                Return Me._ContactId
            End Get
            Set(ByVal value As System.Guid)
                If Not (Me._ContactId = value) Then
                    Me._ContactId = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' String.IsNullOrEmpty(BtAddress1) catches both a NULL-loaded Nothing and "", which the
        ''' setter keeps apart.
        ''' </summary>
        Private _BtAddress1 As String
        ''' <summary>
        ''' The Bt and St address columns are all nullable strings, so any of them may be Nothing.
        ''' Address lines hold up to 64 characters each.
        ''' </summary>
        <Column(Storage:="_BtAddress1", DbType:="NVarChar(64)")> _
       Public Property BtAddress1() As String
            Get
                ' Returned unchanged, with no trimming on read, so any spaces the view returns
                ' stay in the text.
                Return Me._BtAddress1
            End Get
            Set(ByVal value As String)
                ' The comparison is ordinal and case-sensitive: "Main St" and "main st" differ,
                ' and "" replaces Nothing.
                If String.Equals(Me._BtAddress1, value) = False Then
                    Me._BtAddress1 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' VB's &amp; treats Nothing as "", so BtAddress1 &amp; " " &amp; BtAddress2 never throws.
        ''' It does leave a trailing space when BtAddress2 is Nothing or "".
        ''' </summary>
        Private _BtAddress2 As String
        <Column(Storage:="_BtAddress2", DbType:="NVarChar(64)")> _
       Public Property BtAddress2() As String
            Get
                Return Me._BtAddress2
            End Get
            Set(ByVal value As String)
                ' The ordinal check treats "Suite 5" and "suite 5" as different, so a change of
                ' case alone is stored.
                If String.Equals(Me._BtAddress2, value) = False Then
                    Me._BtAddress2 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Loaded text is up to 64 characters. Nothing here checks that it agrees with BtState or
        ''' BtZip.
        ''' </summary>
        Private _BtCity As String
        <Column(Storage:="_BtCity", DbType:="NVarChar(64)")> _
       Public Property BtCity() As String
            Get
                Return Me._BtCity
            End Get
            Set(ByVal value As String)
                ' "café" written with a precomposed é and written with e plus a combining accent
                ' are different code-unit sequences. Ordinal comparison calls them different, so
                ' the second one is stored.
                If String.Equals(Me._BtCity, value) = False Then
                    Me._BtCity = value
                End If
            End Set
        End Property

        Private _BtState As String
        ''' <summary>
        ''' Holds up to 32 characters.
        ''' </summary>
        <Column(Storage:="_BtState", DbType:="NVarChar(32)")> _
       Public Property BtState() As String
            Get
                Return Me._BtState
            End Get
            Set(ByVal value As String)
                ' A state entered as "ca" differs from "CA" here, so a change of case alone causes
                ' a write.
                If String.Equals(Me._BtState, value) = False Then
                    Me._BtState = value
                End If
            End Set
        End Property

        Private _BtZip As String
        ''' <summary>
        ''' Holds up to 10 characters. A nine-digit code with a hyphen, "12345-6789", fills it
        ''' exactly.
        ''' </summary>
        <Column(Storage:="_BtZip", DbType:="NVarChar(10)")> _
       Public Property BtZip() As String
            Get
                ' The zip is text, so "01234" keeps its leading zero; Integer.Parse would give
                ' 1234.
                Return Me._BtZip
            End Get
            Set(ByVal value As String)
                ' A zip with and without its four-digit suffix, "12345" and "12345-6789", are
                ' different values here.
                If String.Equals(Me._BtZip, value) = False Then
                    Me._BtZip = value
                End If
            End Set
        End Property

        Private _StAddress1 As String
        ''' <summary>
        ''' Same lengths as the matching Bt columns: 64 for address lines and city, 32 for state,
        ''' and 10 for zip. Nothing here copies values between the two sets.
        ''' </summary>
        <Column(Storage:="_StAddress1", DbType:="NVarChar(64)")> _
       Public Property StAddress1() As String
            Get
                ' Returned as held. A NULL-loaded Nothing reaches the caller unchanged, so test it
                ' before calling instance methods such as Trim.
                Return Me._StAddress1
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._StAddress1, value) = False Then
                    Me._StAddress1 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' String.Join(", ", StAddress1, StAddress2) treats a Nothing line as empty, which gives a
        ''' trailing ", " when StAddress2 is blank.
        ''' </summary>
        Private _StAddress2 As String
        <Column(Storage:="_StAddress2", DbType:="NVarChar(64)")> _
       Public Property StAddress2() As String
            Get
                Return Me._StAddress2
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._StAddress2, value) = False Then
                    Me._StAddress2 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' In a query, Where q.StCity = q.BtCity compares under the collation, and the test is not
        ''' true when either column is NULL.
        ''' </summary>
        Private _StCity As String
        <Column(Storage:="_StCity", DbType:="NVarChar(64)")> _
       Public Property StCity() As String
            Get
                Return Me._StCity
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._StCity, value) = False Then
                    Me._StCity = value
                End If
            End Set
        End Property

        Private _StState As String
        <Column(Storage:="_StState", DbType:="NVarChar(32)")> _
       Public Property StState() As String
            Get
                Return Me._StState
            End Get
            Set(ByVal value As String)
                ' The ordinal check stores "NY" over "ny". Comparing states without regard to case
                ' needs StringComparison.OrdinalIgnoreCase at the call site.
                If String.Equals(Me._StState, value) = False Then
                    Me._StState = value
                End If
            End Set
        End Property

        Private _StZip As String
        <Column(Storage:="_StZip", DbType:="NVarChar(10)")> _
       Public Property StZip() As String
            Get
                Return Me._StZip
            End Get
            Set(ByVal value As String)
                ' As text, "02134" and "2134" differ, because the leading zero is kept.
                If String.Equals(Me._StZip, value) = False Then
                    Me._StZip = value
                End If
            End Set
        End Property

        Private _Note As String
        ''' <summary>
        ''' NVarChar(MAX) has no fixed length and may hold about a billion characters. It is Nothing
        ''' when the column is NULL.
        ''' </summary>
        <Column(Storage:="_Note", DbType:="NVarChar(MAX)")> _
       Public Property Note() As String
            Get
                ' Note may hold line breaks. vbCrLf and vbLf make different strings, so changing
                ' only the line-ending style counts as a new value.
                Return Me._Note
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._Note, value) = False Then
                    Me._Note = value
                End If
            End Set
        End Property

        Private _LastEditDate As System.Nullable(Of Date)
        ''' <summary>
        ''' Nullable, with datetime precision of about 1/300 second. Equality compares ticks and
        ''' ignores Kind.
        ''' </summary>
        <Column(Storage:="_LastEditDate", DbType:="DateTime")> _
       Public Property LastEditDate() As System.Nullable(Of Date)
            Get
                ' GetValueOrDefault() returns Date.MinValue when the value is empty, and that
                ' sorts before every loaded value.
                Return Me._LastEditDate
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._LastEditDate.Equals(value) = False Then
                    Me._LastEditDate = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Nothing here checks that CreationDate is no later than LastEditDate; both load as the
        ''' view returns them.
        ''' </summary>
        Private _CreationDate As System.Nullable(Of Date)
        <Column(Storage:="_CreationDate", DbType:="DateTime")> _
       Public Property CreationDate() As System.Nullable(Of Date)
            Get
                ' LastEditDate.Value - CreationDate.Value needs both HasValue checks first,
                ' because reading Value on an empty side throws.
                Return Me._CreationDate
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._CreationDate.Equals(value) = False Then
                    Me._CreationDate = value
                End If
            End Set
        End Property

        Private _BtCountry As String
        ''' <summary>
        ''' Holds at most two characters. BtCountryName is a separate column of up to 64 characters,
        ''' and nothing in this class keeps the code and the name in agreement.
        ''' </summary>
        <Column(Storage:="_BtCountry", DbType:="NVarChar(2)")> _
       Public Property BtCountry() As String
            Get
                Return Me._BtCountry
            End Get
            Set(ByVal value As String)
                ' Two-letter codes are compared ordinally, so "us" and "US" count as different
                ' values.
                If String.Equals(Me._BtCountry, value) = False Then
                    Me._BtCountry = value
                End If
            End Set
        End Property

        Private _StCountry As String
        ''' <summary>
        ''' Holds at most two characters. StCountryName is read independently of it.
        ''' </summary>
        <Column(Storage:="_StCountry", DbType:="NVarChar(2)")> _
       Public Property StCountry() As String
            Get
                ' StCountry and BtCountry are separate columns, and nothing here copies one to the
                ' other.
                Return Me._StCountry
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._StCountry, value) = False Then
                    Me._StCountry = value
                End If
            End Set
        End Property

        Private _BtCountryName As String
        <Column(Storage:="_BtCountryName", DbType:="NVarChar(64)")> _
       Public Property BtCountryName() As String
            Get
                Return Me._BtCountryName
            End Get
            Set(ByVal value As String)
                ' Names with accents compare by code unit, so differently normalized forms of the
                ' same name count as different values.
                If String.Equals(Me._BtCountryName, value) = False Then
                    Me._BtCountryName = value
                End If
            End Set
        End Property

        Private _StCountryName As String
        <Column(Storage:="_StCountryName", DbType:="NVarChar(64)")> _
       Public Property StCountryName() As String
            Get
                ' Returned as held, so a NULL-loaded Nothing passes straight to the caller.
                Return Me._StCountryName
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._StCountryName, value) = False Then
                    Me._StCountryName = value
                End If
            End Set
        End Property

        Private _DetailsStamp As System.Nullable(Of Date)
        ''' <summary>
        ''' Nullable date. An empty value compares equal only to another empty value.
        ''' </summary>
        <Column(Storage:="_DetailsStamp", DbType:="DateTime")> _
       Public Property DetailsStamp() As System.Nullable(Of Date)
            Get
                ' In a query, Where q.DetailsStamp > since compares on the server and leaves out
                ' rows whose stamp is NULL.
                Return Me._DetailsStamp
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._DetailsStamp.Equals(value) = False Then
                    Me._DetailsStamp = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' False on a New instance, the Boolean default.
        ''' </summary>
        Private _HasShippingAddress As Boolean
        ''' <summary>
        ''' Bit NOT NULL, so this is never Nothing. The flag and the St columns are read
        ''' independently, and nothing here ties the flag to whether St values are present.
        ''' </summary>
        <Column(Storage:="_HasShippingAddress", DbType:="Bit NOT NULL")> _
       Public Property HasShippingAddress() As Boolean
            Get
                ' Bit maps 1 to True and 0 to False, and a Boolean can hold nothing else.
                Return Me._HasShippingAddress
            End Get
            Set(ByVal value As Boolean)
                If Not (Me._HasShippingAddress = value) Then
                    Me._HasShippingAddress = value
                End If
            End Set
        End Property

        Private _OwnerID As System.Nullable(Of System.Guid)
        ''' <summary>
        ''' OwnerID, LeadID, FormID and LeadSourceID are nullable Guids. Reading Value on an empty
        ''' one throws, so check HasValue first.
        ''' </summary>
        <Column(Storage:="_OwnerID", DbType:="UniqueIdentifier")> _
       Public Property OwnerID() As System.Nullable(Of System.Guid)
            Get
                ' OwnerID.HasValue AndAlso OwnerID.Value = id reads Value only after the check,
                ' because AndAlso short-circuits. And evaluates both sides, so it throws on an
                ' empty value.
                Return Me._OwnerID
            End Get
            Set(ByVal value As System.Nullable(Of System.Guid))
                If Me._OwnerID.Equals(value) = False Then
                    Me._OwnerID = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' LeadID and LeadSourceID are separate columns; nothing here requires one when the other
        ''' is set.
        ''' </summary>
        Private _LeadID As System.Nullable(Of System.Guid)
        <Column(Storage:="_LeadID", DbType:="UniqueIdentifier")> _
       Public Property LeadID() As System.Nullable(Of System.Guid)
            Get
                Return Me._LeadID
            End Get
            Set(ByVal value As System.Nullable(Of System.Guid))
                ' Nullable(Of Guid).Equals treats two empty values as equal, so assigning Nothing
                ' to an empty LeadID writes nothing.
                If Me._LeadID.Equals(value) = False Then
                    Me._LeadID = value
                End If
            End Set
        End Property

        Private _FormID As System.Nullable(Of System.Guid)
        <Column(Storage:="_FormID", DbType:="UniqueIdentifier")> _
       Public Property FormID() As System.Nullable(Of System.Guid)
            Get
                ' FormID = id in VB gives Nothing when FormID is empty, and If treats that as
                ' False.
                Return Me._FormID
            End Get
            Set(ByVal value As System.Nullable(Of System.Guid))
                If Me._FormID.Equals(value) = False Then
                    Me._FormID = value
                End If
            End Set
        End Property

        Private _LeadSourceID As System.Nullable(Of System.Guid)
        <Column(Storage:="_LeadSourceID", DbType:="UniqueIdentifier")> _
       Public Property LeadSourceID() As System.Nullable(Of System.Guid)
            Get
                ' GetValueOrDefault() returns Guid.Empty for an empty value, and Guid.Empty is
                ' also a valid Guid. So HasValue is the only reliable test for a missing value.
                Return Me._LeadSourceID
            End Get
            Set(ByVal value As System.Nullable(Of System.Guid))
                If Me._LeadSourceID.Equals(value) = False Then
                    Me._LeadSourceID = value
                End If
            End Set
        End Property

#End Region

        ' custom props

#Region " Custom Properties "

        ''' <summary>
        ''' The custom text columns ct00 to ct99 are NVarChar(max): unbounded strings that are
        ''' Nothing when NULL. They are declared in two runs, ct00 to ct49 here and ct50 to ct99
        ''' after cd99. Columns are bound by name, not by position, so the split has no effect on
        ''' mapping.
        ''' </summary>
        Private _ct00 As String
        <Column(Storage:="_ct00", DbType:="NVarChar(max)")> _
       Public Property ct00() As String
            Get
                ' The stored reference is returned unchanged. VB's Len(ct00) gives 0 when it is
                ' Nothing, while ct00.Length would throw NullReferenceException.
                Return Me._ct00
            End Get
            Set(ByVal value As String)
                ' The comparison is ordinal and case-sensitive and accepts Nothing on both sides.
                ' "" and Nothing count as different values.
                If String.Equals(Me._ct00, value) = False Then
                    Me._ct00 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' VB's = operator treats Nothing and "" as equal, so If ct01 = "" Then is True for both.
        ''' The setter still stores either one over the other.
        ''' </summary>
        Private _ct01 As String
        <Column(Storage:="_ct01", DbType:="NVarChar(max)")> _
       Public Property ct01() As String
            Get
                Return Me._ct01
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct01, value) = False Then
                    Me._ct01 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' String.Equals is called in its shared form, so a Nothing field or a Nothing value never
        ''' throws here. The instance call Me._ct02.Equals(value) would throw on a Nothing field.
        ''' </summary>
        Private _ct02 As String
        <Column(Storage:="_ct02", DbType:="NVarChar(max)")> _
       Public Property ct02() As String
            Get
                Return Me._ct02
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct02, value) = False Then
                    Me._ct02 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Ordinal comparison works on UTF-16 code units: "A" is 65 and "a" is 97. So "ABC" and
        ''' "abc" differ, and the new text is stored.
        ''' </summary>
        Private _ct03 As String
        <Column(Storage:="_ct03", DbType:="NVarChar(max)")> _
       Public Property ct03() As String
            Get
                Return Me._ct03
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct03, value) = False Then
                    Me._ct03 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A query filter Where q.ct04 = "x" runs as SQL, where equality ignores trailing spaces. A
        ''' row holding "x " therefore matches, even though this setter treats "x " and "x" as
        ''' different.
        ''' </summary>
        Private _ct04 As String
        <Column(Storage:="_ct04", DbType:="NVarChar(max)")> _
       Public Property ct04() As String
            Get
                Return Me._ct04
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct04, value) = False Then
                    Me._ct04 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' String.IsNullOrEmpty(ct05) catches both forms of a blank value. Checking only for
        ''' Nothing misses a stored "", and the setter keeps the two apart.
        ''' </summary>
        Private _ct05 As String
        <Column(Storage:="_ct05", DbType:="NVarChar(max)")> _
       Public Property ct05() As String
            Get
                Return Me._ct05
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct05, value) = False Then
                    Me._ct05 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Option Compare Text changes VB's = operator but not String.Equals, so this setter stays
        ''' case-sensitive whatever the file's compare option.
        ''' </summary>
        Private _ct06 As String
        <Column(Storage:="_ct06", DbType:="NVarChar(max)")> _
       Public Property ct06() As String
            Get
                Return Me._ct06
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct06, value) = False Then
                    Me._ct06 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A trailing tab counts as a character, so "ok" &amp; vbTab differs from "ok" and replaces
        ''' it.
        ''' </summary>
        Private _ct07 As String
        <Column(Storage:="_ct07", DbType:="NVarChar(max)")> _
       Public Property ct07() As String
            Get
                Return Me._ct07
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct07, value) = False Then
                    Me._ct07 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Length counts UTF-16 code units, so a character outside the Basic Multilingual Plane
        ''' counts as two. nvarchar stores each unit in two bytes.
        ''' </summary>
        Private _ct08 As String
        <Column(Storage:="_ct08", DbType:="NVarChar(max)")> _
       Public Property ct08() As String
            Get
                Return Me._ct08
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct08, value) = False Then
                    Me._ct08 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A space and a non-breaking space, ChrW(160), are different characters. So "a b" written
        ''' with either separator differs here, although both print alike.
        ''' </summary>
        Private _ct09 As String
        <Column(Storage:="_ct09", DbType:="NVarChar(max)")> _
       Public Property ct09() As String
            Get
                Return Me._ct09
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct09, value) = False Then
                    Me._ct09 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Tab and space differ as well: "a" &amp; vbTab &amp; "b" replaces "a b" here.
        ''' </summary>
        Private _ct10 As String
        <Column(Storage:="_ct10", DbType:="NVarChar(max)")> _
       Public Property ct10() As String
            Get
                Return Me._ct10
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct10, value) = False Then
                    Me._ct10 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Text that looks numeric is still compared as text. "1.0" and "1" differ, as do "0" and
        ''' "00", so a reformatted number counts as a new value.
        ''' </summary>
        Private _ct11 As String
        <Column(Storage:="_ct11", DbType:="NVarChar(max)")> _
       Public Property ct11() As String
            Get
                Return Me._ct11
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct11, value) = False Then
                    Me._ct11 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' In a query, ct12.Contains("x") becomes a SQL LIKE with the text between % signs. Its
        ''' case rule comes from the column collation, not from this setter.
        ''' </summary>
        Private _ct12 As String
        <Column(Storage:="_ct12", DbType:="NVarChar(max)")> _
       Public Property ct12() As String
            Get
                Return Me._ct12
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct12, value) = False Then
                    Me._ct12 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' StartsWith in a query turns into LIKE with a trailing %, so ct13.StartsWith("A") runs on
        ''' the server under the collation's case rules.
        ''' </summary>
        Private _ct13 As String
        <Column(Storage:="_ct13", DbType:="NVarChar(max)")> _
       Public Property ct13() As String
            Get
                Return Me._ct13
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct13, value) = False Then
                    Me._ct13 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Concatenating with &amp; treats Nothing as "", so "[" &amp; ct14 &amp; "]" gives "[]"
        ''' for both Nothing and "" without throwing.
        ''' </summary>
        Private _ct14 As String
        <Column(Storage:="_ct14", DbType:="NVarChar(max)")> _
       Public Property ct14() As String
            Get
                Return Me._ct14
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct14, value) = False Then
                    Me._ct14 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Leading spaces count: " total" and "total" differ here, and SQL equality in a query does
        ''' not ignore leading spaces either.
        ''' </summary>
        Private _ct15 As String
        <Column(Storage:="_ct15", DbType:="NVarChar(max)")> _
       Public Property ct15() As String
            Get
                Return Me._ct15
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct15, value) = False Then
                    Me._ct15 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Trim() on the getter's result returns a new string and leaves the held one unchanged,
        ''' since strings are immutable.
        ''' </summary>
        Private _ct16 As String
        <Column(Storage:="_ct16", DbType:="NVarChar(max)")> _
       Public Property ct16() As String
            Get
                Return Me._ct16
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct16, value) = False Then
                    Me._ct16 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' "ß" and "ss" are different code units, so the ordinal check treats "Straße" and
        ''' "Strasse" as different text.
        ''' </summary>
        Private _ct17 As String
        <Column(Storage:="_ct17", DbType:="NVarChar(max)")> _
       Public Property ct17() As String
            Get
                Return Me._ct17
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct17, value) = False Then
                    Me._ct17 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Line endings matter: "a" &amp; vbCrLf &amp; "b" and "a" &amp; vbLf &amp; "b" differ, so
        ''' converting the line-ending style alone counts as a change.
        ''' </summary>
        Private _ct18 As String
        <Column(Storage:="_ct18", DbType:="NVarChar(max)")> _
       Public Property ct18() As String
            Get
                Return Me._ct18
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct18, value) = False Then
                    Me._ct18 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning the exact string instance already held passes String.Equals at once, because
        ''' identical references compare equal, and nothing is written.
        ''' </summary>
        Private _ct19 As String
        <Column(Storage:="_ct19", DbType:="NVarChar(max)")> _
       Public Property ct19() As String
            Get
                Return Me._ct19
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct19, value) = False Then
                    Me._ct19 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Full-width digits are different code points from the ASCII digits, so values that look
        ''' the same on screen can still be stored as different.
        ''' </summary>
        Private _ct20 As String
        <Column(Storage:="_ct20", DbType:="NVarChar(max)")> _
       Public Property ct20() As String
            Get
                Return Me._ct20
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct20, value) = False Then
                    Me._ct20 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Nothing here limits length. Any string that differs is stored, whatever its size.
        ''' </summary>
        Private _ct21 As String
        <Column(Storage:="_ct21", DbType:="NVarChar(max)")> _
       Public Property ct21() As String
            Get
                Return Me._ct21
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct21, value) = False Then
                    Me._ct21 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' An embedded ChrW(0) is an ordinary code unit to String.Equals, so "ab" and "ab" &amp;
        ''' ChrW(0) differ.
        ''' </summary>
        Private _ct22 As String
        <Column(Storage:="_ct22", DbType:="NVarChar(max)")> _
       Public Property ct22() As String
            Get
                Return Me._ct22
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct22, value) = False Then
                    Me._ct22 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Parsing this text as a number depends on culture. Decimal.Parse("1,5") gives one and a
        ''' half where the comma is the decimal separator, and fifteen where the comma groups
        ''' thousands.
        ''' </summary>
        Private _ct23 As String
        <Column(Storage:="_ct23", DbType:="NVarChar(max)")> _
       Public Property ct23() As String
            Get
                Return Me._ct23
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct23, value) = False Then
                    Me._ct23 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' "True" and "true" differ here. Boolean.Parse accepts both, so a flag kept as text can
        ''' compare unequal while parsing to the same value.
        ''' </summary>
        Private _ct24 As String
        <Column(Storage:="_ct24", DbType:="NVarChar(max)")> _
       Public Property ct24() As String
            Get
                Return Me._ct24
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct24, value) = False Then
                    Me._ct24 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Nothing can be assigned directly. String.Equals(existing, Nothing) is False for any text
        ''' that is not Nothing, so the field is cleared.
        ''' </summary>
        Private _ct25 As String
        <Column(Storage:="_ct25", DbType:="NVarChar(max)")> _
       Public Property ct25() As String
            Get
                Return Me._ct25
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct25, value) = False Then
                    Me._ct25 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Upper-casing for display with ToUpperInvariant does not touch the held value; only an
        ''' assignment through the setter changes it.
        ''' </summary>
        Private _ct26 As String
        <Column(Storage:="_ct26", DbType:="NVarChar(max)")> _
       Public Property ct26() As String
            Get
                Return Me._ct26
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct26, value) = False Then
                    Me._ct26 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A zero-width space still counts in the ordinal check, so two strings that render
        ''' identically can differ here.
        ''' </summary>
        Private _ct27 As String
        <Column(Storage:="_ct27", DbType:="NVarChar(max)")> _
       Public Property ct27() As String
            Get
                Return Me._ct27
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct27, value) = False Then
                    Me._ct27 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Ordinal order puts "Z" (90) before "a" (97). An OrderBy on ct28 in a query sorts by
        ''' collation instead, so the two orders can differ.
        ''' </summary>
        Private _ct28 As String
        <Column(Storage:="_ct28", DbType:="NVarChar(max)")> _
       Public Property ct28() As String
            Get
                Return Me._ct28
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct28, value) = False Then
                    Me._ct28 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Reading the property twice with no assignment in between returns the same string
        ''' instance both times.
        ''' </summary>
        Private _ct29 As String
        <Column(Storage:="_ct29", DbType:="NVarChar(max)")> _
       Public Property ct29() As String
            Get
                Return Me._ct29
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct29, value) = False Then
                    Me._ct29 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Scripts are not folded together: the Latin letter "o" and the Greek "ο" look alike but
        ''' are different values here.
        ''' </summary>
        Private _ct30 As String
        <Column(Storage:="_ct30", DbType:="NVarChar(max)")> _
       Public Property ct30() As String
            Get
                Return Me._ct30
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct30, value) = False Then
                    Me._ct30 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Apostrophes differ by code point, so "it's" with a straight quote and "it’s" with a
        ''' curly one are different strings here.
        ''' </summary>
        Private _ct31 As String
        <Column(Storage:="_ct31", DbType:="NVarChar(max)")> _
       Public Property ct31() As String
            Get
                Return Me._ct31
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct31, value) = False Then
                    Me._ct31 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Hyphen-minus and en dash differ, so "10-20" and "10–20" count as different values.
        ''' </summary>
        Private _ct32 As String
        <Column(Storage:="_ct32", DbType:="NVarChar(max)")> _
       Public Property ct32() As String
            Get
                Return Me._ct32
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct32, value) = False Then
                    Me._ct32 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' No format is enforced: any text the view returns is loaded, and any text can be
        ''' assigned.
        ''' </summary>
        Private _ct33 As String
        <Column(Storage:="_ct33", DbType:="NVarChar(max)")> _
       Public Property ct33() As String
            Get
                Return Me._ct33
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct33, value) = False Then
                    Me._ct33 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' String.Concat(ct34, ct35) also treats Nothing as empty, which matches VB's &amp;
        ''' operator.
        ''' </summary>
        Private _ct34 As String
        <Column(Storage:="_ct34", DbType:="NVarChar(max)")> _
       Public Property ct34() As String
            Get
                Return Me._ct34
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct34, value) = False Then
                    Me._ct34 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Comparing with Is Nothing separates NULL from "", which VB's = "" does not.
        ''' </summary>
        Private _ct35 As String
        <Column(Storage:="_ct35", DbType:="NVarChar(max)")> _
       Public Property ct35() As String
            Get
                Return Me._ct35
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct35, value) = False Then
                    Me._ct35 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' ct36.ToLower() on a Nothing value throws NullReferenceException, so test with Is Nothing
        ''' or String.IsNullOrEmpty before calling instance methods.
        ''' </summary>
        Private _ct36 As String
        <Column(Storage:="_ct36", DbType:="NVarChar(max)")> _
       Public Property ct36() As String
            Get
                Return Me._ct36
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct36, value) = False Then
                    Me._ct36 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Dotted and dotless forms of the letter i are different code units, and no culture casing
        ''' rule makes them equal under this ordinal check.
        ''' </summary>
        Private _ct37 As String
        <Column(Storage:="_ct37", DbType:="NVarChar(max)")> _
       Public Property ct37() As String
            Get
                Return Me._ct37
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct37, value) = False Then
                    Me._ct37 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Leading zeros are kept: "0042" stays four characters, while Integer.Parse("0042")
        ''' returns 42.
        ''' </summary>
        Private _ct38 As String
        <Column(Storage:="_ct38", DbType:="NVarChar(max)")> _
       Public Property ct38() As String
            Get
                Return Me._ct38
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct38, value) = False Then
                    Me._ct38 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Where q.ct39 Is Nothing in a query becomes IS NULL in SQL. It matches NULL rows but not
        ''' empty strings.
        ''' </summary>
        Private _ct39 As String
        <Column(Storage:="_ct39", DbType:="NVarChar(max)")> _
       Public Property ct39() As String
            Get
                Return Me._ct39
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct39, value) = False Then
                    Me._ct39 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Where q.ct40 = "" in a query matches an empty string and, because SQL ignores trailing
        ''' spaces, also a value made only of spaces. It does not match NULL.
        ''' </summary>
        Private _ct40 As String
        <Column(Storage:="_ct40", DbType:="NVarChar(max)")> _
       Public Property ct40() As String
            Get
                Return Me._ct40
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct40, value) = False Then
                    Me._ct40 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Nothing.Split throws, while "".Split(","c) returns one empty element, so code that
        ''' splits these values sees one blank item for "".
        ''' </summary>
        Private _ct41 As String
        <Column(Storage:="_ct41", DbType:="NVarChar(max)")> _
       Public Property ct41() As String
            Get
                Return Me._ct41
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct41, value) = False Then
                    Me._ct41 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' ct42.Replace on the getter's result yields a new string; assign it back to change the
        ''' field.
        ''' </summary>
        Private _ct42 As String
        <Column(Storage:="_ct42", DbType:="NVarChar(max)")> _
       Public Property ct42() As String
            Get
                Return Me._ct42
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct42, value) = False Then
                    Me._ct42 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A check that ignores case needs an explicit rule at the call site, such as
        ''' String.Equals(a, b, StringComparison.OrdinalIgnoreCase). The setter itself always
        ''' compares case-sensitively.
        ''' </summary>
        Private _ct43 As String
        <Column(Storage:="_ct43", DbType:="NVarChar(max)")> _
       Public Property ct43() As String
            Get
                Return Me._ct43
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct43, value) = False Then
                    Me._ct43 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Text that differs only in Unicode normalization becomes comparable after Normalize().
        ''' The setter does not normalize, so both forms can be held.
        ''' </summary>
        Private _ct44 As String
        <Column(Storage:="_ct44", DbType:="NVarChar(max)")> _
       Public Property ct44() As String
            Get
                Return Me._ct44
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct44, value) = False Then
                    Me._ct44 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Whitespace-only text such as "   " is neither Nothing nor "", so String.IsNullOrEmpty
        ''' reports it as present.
        ''' </summary>
        Private _ct45 As String
        <Column(Storage:="_ct45", DbType:="NVarChar(max)")> _
       Public Property ct45() As String
            Get
                Return Me._ct45
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct45, value) = False Then
                    Me._ct45 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Two separate String objects with the same characters are equal here, so building an
        ''' equal value anew does not cause a write.
        ''' </summary>
        Private _ct46 As String
        <Column(Storage:="_ct46", DbType:="NVarChar(max)")> _
       Public Property ct46() As String
            Get
                Return Me._ct46
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct46, value) = False Then
                    Me._ct46 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A value that differs only by a final period, "Done" against "Done.", is a change;
        ''' punctuation is compared like any other character.
        ''' </summary>
        Private _ct47 As String
        <Column(Storage:="_ct47", DbType:="NVarChar(max)")> _
       Public Property ct47() As String
            Get
                Return Me._ct47
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct47, value) = False Then
                    Me._ct47 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' "Σ" and "σ" are separate code units, and ordinal comparison does not fold case for any
        ''' script.
        ''' </summary>
        Private _ct48 As String
        <Column(Storage:="_ct48", DbType:="NVarChar(max)")> _
       Public Property ct48() As String
            Get
                Return Me._ct48
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct48, value) = False Then
                    Me._ct48 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning Nothing when the field already holds Nothing changes nothing, since the shared
        ''' String.Equals returns True for two Nothing arguments.
        ''' </summary>
        Private _ct49 As String
        <Column(Storage:="_ct49", DbType:="NVarChar(max)")> _
       Public Property ct49() As String
            Get
                Return Me._ct49
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct49, value) = False Then
                    Me._ct49 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' The custom money columns cn00 to cn99 are nullable. Each keeps four decimal places, so a
        ''' loaded value such as 5 arrives as 5.0000. cn00 to cn19 are declared here and cn20 to
        ''' cn99 at the end of the class.
        ''' </summary>
        Private _cn00 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn00", DbType:="money")> _
       Public Property cn00() As System.Nullable(Of Decimal)
            Get
                ' The nullable is returned as held. cn00.GetValueOrDefault() yields 0 for an empty
                ' value, while cn00.Value throws InvalidOperationException.
                Return Me._cn00
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                ' Nullable(Of Decimal).Equals ignores scale, like Decimal.Compare. Assigning 5
                ' over a loaded 5.0000 keeps the old value, and two empty values count as equal.
                If Me._cn00.Equals(value) = False Then
                    Me._cn00 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Lifted addition in VB gives Nothing if either side is empty. So cn01 + cn02 is Nothing
        ''' when cn02 is empty, even if cn01 holds 10.0000.
        ''' </summary>
        Private _cn01 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn01", DbType:="money")> _
       Public Property cn01() As System.Nullable(Of Decimal)
            Get
                Return Me._cn01
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn01.Equals(value) = False Then
                    Me._cn01 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' If cn02 &gt; 0 Then skips an empty value, because the lifted comparison yields Nothing
        ''' and If treats Nothing as False.
        ''' </summary>
        Private _cn02 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn02", DbType:="money")> _
       Public Property cn02() As System.Nullable(Of Decimal)
            Get
                Return Me._cn02
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn02.Equals(value) = False Then
                    Me._cn02 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cn03 = cn04 in VB is Nothing, not True, when both are empty. The setter's Equals instead
        ''' treats two empty values as equal.
        ''' </summary>
        Private _cn03 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn03", DbType:="money")> _
       Public Property cn03() As System.Nullable(Of Decimal)
            Get
                Return Me._cn03
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn03.Equals(value) = False Then
                    Me._cn03 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning 0 over an empty value stores 0, because an empty Nullable differs from zero.
        ''' Later reads then show HasValue True.
        ''' </summary>
        Private _cn04 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn04", DbType:="money")> _
       Public Property cn04() As System.Nullable(Of Decimal)
            Get
                Return Me._cn04
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn04.Equals(value) = False Then
                    Me._cn04 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Math.Round(cn05.Value, 2) rounds midpoints to even by default, so 2.125 becomes 2.12 and
        ''' 2.135 becomes 2.14.
        ''' </summary>
        Private _cn05 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn05", DbType:="money")> _
       Public Property cn05() As System.Nullable(Of Decimal)
            Get
                Return Me._cn05
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn05.Equals(value) = False Then
                    Me._cn05 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' With MidpointRounding.AwayFromZero, Math.Round(2.125D, 2, MidpointRounding.AwayFromZero)
        ''' gives 2.13 instead of the default 2.12.
        ''' </summary>
        Private _cn06 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn06", DbType:="money")> _
       Public Property cn06() As System.Nullable(Of Decimal)
            Get
                Return Me._cn06
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn06.Equals(value) = False Then
                    Me._cn06 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Multiplying two four-place values keeps every digit: 1.2345 * 1.2345 gives 1.52399025,
        ''' with eight decimal places and no rounding to money.
        ''' </summary>
        Private _cn07 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn07", DbType:="money")> _
       Public Property cn07() As System.Nullable(Of Decimal)
            Get
                Return Me._cn07
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn07.Equals(value) = False Then
                    Me._cn07 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Decimal division keeps up to 28 digits: 10 / 3 gives 3.3333333333333333333333333333, far
        ''' beyond money's four places.
        ''' </summary>
        Private _cn08 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn08", DbType:="money")> _
       Public Property cn08() As System.Nullable(Of Decimal)
            Get
                Return Me._cn08
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn08.Equals(value) = False Then
                    Me._cn08 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Enumerable.Sum over these nullable values skips empty ones and returns 0 when every
        ''' value is empty.
        ''' </summary>
        Private _cn09 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn09", DbType:="money")> _
       Public Property cn09() As System.Nullable(Of Decimal)
            Get
                Return Me._cn09
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn09.Equals(value) = False Then
                    Me._cn09 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Enumerable.Average over nullable values skips empty ones and returns Nothing when none
        ''' has a value.
        ''' </summary>
        Private _cn10 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn10", DbType:="money")> _
       Public Property cn10() As System.Nullable(Of Decimal)
            Get
                Return Me._cn10
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn10.Equals(value) = False Then
                    Me._cn10 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' SQL SUM and AVG in a query also skip NULL rows, so an average of cn11 divides only by
        ''' the rows that hold a value.
        ''' </summary>
        Private _cn11 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn11", DbType:="money")> _
       Public Property cn11() As System.Nullable(Of Decimal)
            Get
                Return Me._cn11
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn11.Equals(value) = False Then
                    Me._cn11 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' An ascending OrderBy on cn12 in a query places NULL rows first, since SQL Server sorts
        ''' NULL below every value.
        ''' </summary>
        Private _cn12 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn12", DbType:="money")> _
       Public Property cn12() As System.Nullable(Of Decimal)
            Get
                Return Me._cn12
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn12.Equals(value) = False Then
                    Me._cn12 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cn13.Value.ToString() keeps the loaded scale, so 42 loaded from money prints as
        ''' "42.0000", while ToString("0.00") prints "42.00".
        ''' </summary>
        Private _cn13 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn13", DbType:="money")> _
       Public Property cn13() As System.Nullable(Of Decimal)
            Get
                Return Me._cn13
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn13.Equals(value) = False Then
                    Me._cn13 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Negative amounts are valid money: a loaded -15.5000 has HasValue True and compares less
        ''' than 0.
        ''' </summary>
        Private _cn14 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn14", DbType:="money")> _
       Public Property cn14() As System.Nullable(Of Decimal)
            Get
                Return Me._cn14
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn14.Equals(value) = False Then
                    Me._cn14 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' -0.0000 and 0 compare equal, so assigning one over the other leaves the field as it was.
        ''' </summary>
        Private _cn15 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn15", DbType:="money")> _
       Public Property cn15() As System.Nullable(Of Decimal)
            Get
                Return Me._cn15
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn15.Equals(value) = False Then
                    Me._cn15 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A value such as 0.12345 assigned here keeps all five decimals in memory. The four-place
        ''' limit applies only to values loaded from money.
        ''' </summary>
        Private _cn16 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn16", DbType:="money")> _
       Public Property cn16() As System.Nullable(Of Decimal)
            Get
                Return Me._cn16
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn16.Equals(value) = False Then
                    Me._cn16 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Decimal reaches about 7.9E28, far above money's top of about 9.2E14. So 1E20 can be
        ''' assigned here, although no loaded value is that large.
        ''' </summary>
        Private _cn17 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn17", DbType:="money")> _
       Public Property cn17() As System.Nullable(Of Decimal)
            Get
                Return Me._cn17
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn17.Equals(value) = False Then
                    Me._cn17 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' CDec(cn18) reads Value, so it throws InvalidOperationException when cn18 is empty;
        ''' GetValueOrDefault or a HasValue check avoids that.
        ''' </summary>
        Private _cn18 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn18", DbType:="money")> _
       Public Property cn18() As System.Nullable(Of Decimal)
            Get
                Return Me._cn18
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn18.Equals(value) = False Then
                    Me._cn18 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Converting to Double with CDbl(cn19.Value) can lose exactness: 0.1 as a Double is not
        ''' exactly one tenth, unlike the Decimal held here.
        ''' </summary>
        Private _cn19 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn19", DbType:="money")> _
       Public Property cn19() As System.Nullable(Of Decimal)
            Get
                Return Me._cn19
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn19.Equals(value) = False Then
                    Me._cn19 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' The custom date columns cd00 to cd99 are nullable datetime. Time is kept to about 1/300
        ''' second, so 08:15:00.005 reads back as 08:15:00.007.
        ''' </summary>
        Private _cd00 As System.Nullable(Of Date)
        <Column(Storage:="_cd00", DbType:="DateTime")> _
       Public Property cd00() As System.Nullable(Of Date)
            Get
                ' A loaded value carries DateTimeKind.Unspecified.
                ' DateTime.SpecifyKind(cd00.Value, DateTimeKind.Utc) marks it as UTC without
                ' moving the clock time.
                Return Me._cd00
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                ' Only ticks are compared. A value differing just in Kind is not stored, and an
                ' empty value differs from any date.
                If Me._cd00.Equals(value) = False Then
                    Me._cd00 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' datetime rounds milliseconds to steps of .000, .003 and .007, so a value written at .002
        ''' is held as .003 and loads that way.
        ''' </summary>
        Private _cd01 As System.Nullable(Of Date)
        <Column(Storage:="_cd01", DbType:="DateTime")> _
       Public Property cd01() As System.Nullable(Of Date)
            Get
                Return Me._cd01
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd01.Equals(value) = False Then
                    Me._cd01 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A time written at .004 is held as .003, and one at .006 as .007, so gaps measured
        ''' between loaded values can be off by a few milliseconds.
        ''' </summary>
        Private _cd02 As System.Nullable(Of Date)
        <Column(Storage:="_cd02", DbType:="DateTime")> _
       Public Property cd02() As System.Nullable(Of Date)
            Get
                Return Me._cd02
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd02.Equals(value) = False Then
                    Me._cd02 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A time of .999 seconds is held as the next whole second, so 23:59:59.999 loads as
        ''' midnight of the following day.
        ''' </summary>
        Private _cd03 As System.Nullable(Of Date)
        <Column(Storage:="_cd03", DbType:="DateTime")> _
       Public Property cd03() As System.Nullable(Of Date)
            Get
                Return Me._cd03
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd03.Equals(value) = False Then
                    Me._cd03 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' .998 is held as .997 rather than rounded up, so only .999 crosses into the next second.
        ''' </summary>
        Private _cd04 As System.Nullable(Of Date)
        <Column(Storage:="_cd04", DbType:="DateTime")> _
       Public Property cd04() As System.Nullable(Of Date)
            Get
                Return Me._cd04
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd04.Equals(value) = False Then
                    Me._cd04 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cd05.Value.Date drops the time part and leaves midnight; the property itself is not
        ''' changed by that call.
        ''' </summary>
        Private _cd05 As System.Nullable(Of Date)
        <Column(Storage:="_cd05", DbType:="DateTime")> _
       Public Property cd05() As System.Nullable(Of Date)
            Get
                Return Me._cd05
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd05.Equals(value) = False Then
                    Me._cd05 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Date is immutable, so cd06.Value.AddDays(1) returns a new value, and the held date stays
        ''' as it was until something is assigned.
        ''' </summary>
        Private _cd06 As System.Nullable(Of Date)
        <Column(Storage:="_cd06", DbType:="DateTime")> _
       Public Property cd06() As System.Nullable(Of Date)
            Get
                Return Me._cd06
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd06.Equals(value) = False Then
                    Me._cd06 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' (b.Value - a.Value).Days counts whole 24-hour spans. From 23:59 to 00:01 the next day
        ''' gives 0, while (b.Value.Date - a.Value.Date).Days gives 1.
        ''' </summary>
        Private _cd07 As System.Nullable(Of Date)
        <Column(Storage:="_cd07", DbType:="DateTime")> _
       Public Property cd07() As System.Nullable(Of Date)
            Get
                Return Me._cd07
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd07.Equals(value) = False Then
                    Me._cd07 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' If cd08 &lt; Date.Now Then skips empty values, because the lifted comparison gives
        ''' Nothing and If treats it as False.
        ''' </summary>
        Private _cd08 As System.Nullable(Of Date)
        <Column(Storage:="_cd08", DbType:="DateTime")> _
       Public Property cd08() As System.Nullable(Of Date)
            Get
                Return Me._cd08
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd08.Equals(value) = False Then
                    Me._cd08 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Inside a query, Date.Now is translated to the server's clock, so Where q.cd09 &lt;
        ''' Date.Now compares against database time rather than this machine's.
        ''' </summary>
        Private _cd09 As System.Nullable(Of Date)
        <Column(Storage:="_cd09", DbType:="DateTime")> _
       Public Property cd09() As System.Nullable(Of Date)
            Get
                Return Me._cd09
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd09.Equals(value) = False Then
                    Me._cd09 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Where q.cd10.HasValue in a query turns into IS NOT NULL on the server.
        ''' </summary>
        Private _cd10 As System.Nullable(Of Date)
        <Column(Storage:="_cd10", DbType:="DateTime")> _
       Public Property cd10() As System.Nullable(Of Date)
            Get
                Return Me._cd10
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd10.Equals(value) = False Then
                    Me._cd10 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' An ascending OrderBy on cd11 in a query lists NULL rows before all dates.
        ''' </summary>
        Private _cd11 As System.Nullable(Of Date)
        <Column(Storage:="_cd11", DbType:="DateTime")> _
       Public Property cd11() As System.Nullable(Of Date)
            Get
                Return Me._cd11
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd11.Equals(value) = False Then
                    Me._cd11 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Enumerable.Max over these nullable dates ignores empty ones and returns Nothing when all
        ''' of them are empty.
        ''' </summary>
        Private _cd12 As System.Nullable(Of Date)
        <Column(Storage:="_cd12", DbType:="DateTime")> _
       Public Property cd12() As System.Nullable(Of Date)
            Get
                Return Me._cd12
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd12.Equals(value) = False Then
                    Me._cd12 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' GetValueOrDefault() on an empty value returns Date.MinValue, which is earlier than any
        ''' datetime the view can return.
        ''' </summary>
        Private _cd13 As System.Nullable(Of Date)
        <Column(Storage:="_cd13", DbType:="DateTime")> _
       Public Property cd13() As System.Nullable(Of Date)
            Get
                Return Me._cd13
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd13.Equals(value) = False Then
                    Me._cd13 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' ToString() without a format uses the current culture, so the same held value prints its
        ''' parts in different orders under different cultures.
        ''' </summary>
        Private _cd14 As System.Nullable(Of Date)
        <Column(Storage:="_cd14", DbType:="DateTime")> _
       Public Property cd14() As System.Nullable(Of Date)
            Get
                Return Me._cd14
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd14.Equals(value) = False Then
                    Me._cd14 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A "fff" format shows milliseconds, and for a loaded value the last digit is always 0, 3
        ''' or 7.
        ''' </summary>
        Private _cd15 As System.Nullable(Of Date)
        <Column(Storage:="_cd15", DbType:="DateTime")> _
       Public Property cd15() As System.Nullable(Of Date)
            Get
                Return Me._cd15
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd15.Equals(value) = False Then
                    Me._cd15 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Equality tests against a Date built in code can fail after loading: 12:00:00.005 built
        ''' in code does not equal a loaded 12:00:00.007.
        ''' </summary>
        Private _cd16 As System.Nullable(Of Date)
        <Column(Storage:="_cd16", DbType:="DateTime")> _
       Public Property cd16() As System.Nullable(Of Date)
            Get
                Return Me._cd16
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd16.Equals(value) = False Then
                    Me._cd16 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' ToLocalTime on a loaded value treats the Unspecified kind as UTC and shifts it by the
        ''' local offset.
        ''' </summary>
        Private _cd17 As System.Nullable(Of Date)
        <Column(Storage:="_cd17", DbType:="DateTime")> _
       Public Property cd17() As System.Nullable(Of Date)
            Get
                Return Me._cd17
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd17.Equals(value) = False Then
                    Me._cd17 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' ToUniversalTime on a loaded value treats Unspecified as local time and shifts it the
        ''' other way.
        ''' </summary>
        Private _cd18 As System.Nullable(Of Date)
        <Column(Storage:="_cd18", DbType:="DateTime")> _
       Public Property cd18() As System.Nullable(Of Date)
            Get
                Return Me._cd18
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd18.Equals(value) = False Then
                    Me._cd18 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cd19 &lt; cd20 with both nullable gives Nothing, not False, when either is empty.
        ''' </summary>
        Private _cd19 As System.Nullable(Of Date)
        <Column(Storage:="_cd19", DbType:="DateTime")> _
       Public Property cd19() As System.Nullable(Of Date)
            Get
                Return Me._cd19
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd19.Equals(value) = False Then
                    Me._cd19 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Nullable.Compare(cd20, cd21) orders an empty value before any date and returns zero for
        ''' two empty values.
        ''' </summary>
        Private _cd20 As System.Nullable(Of Date)
        <Column(Storage:="_cd20", DbType:="DateTime")> _
       Public Property cd20() As System.Nullable(Of Date)
            Get
                Return Me._cd20
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd20.Equals(value) = False Then
                    Me._cd20 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Nullable.Equals(cd21, cd22) gives the same answer as this setter's check, including True
        ''' for two empty values.
        ''' </summary>
        Private _cd21 As System.Nullable(Of Date)
        <Column(Storage:="_cd21", DbType:="DateTime")> _
       Public Property cd21() As System.Nullable(Of Date)
            Get
                Return Me._cd21
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd21.Equals(value) = False Then
                    Me._cd21 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' datetime stores no time zone, so a loaded value carries nothing about which zone its
        ''' clock time refers to.
        ''' </summary>
        Private _cd22 As System.Nullable(Of Date)
        <Column(Storage:="_cd22", DbType:="DateTime")> _
       Public Property cd22() As System.Nullable(Of Date)
            Get
                Return Me._cd22
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd22.Equals(value) = False Then
                    Me._cd22 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' AddMonths(1) on a 31st lands on the last day of a shorter following month, such as the
        ''' 30th, so repeated month steps from a held value can drift.
        ''' </summary>
        Private _cd23 As System.Nullable(Of Date)
        <Column(Storage:="_cd23", DbType:="DateTime")> _
       Public Property cd23() As System.Nullable(Of Date)
            Get
                Return Me._cd23
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd23.Equals(value) = False Then
                    Me._cd23 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Date.Compare on two held values returns a negative, zero or positive number by ticks
        ''' alone, in line with the setter's check.
        ''' </summary>
        Private _cd24 As System.Nullable(Of Date)
        <Column(Storage:="_cd24", DbType:="DateTime")> _
       Public Property cd24() As System.Nullable(Of Date)
            Get
                Return Me._cd24
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd24.Equals(value) = False Then
                    Me._cd24 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' datetime's range starts far later than Date.MinValue, so the year-1 result of
        ''' GetValueOrDefault never matches a loaded value.
        ''' </summary>
        Private _cd25 As System.Nullable(Of Date)
        <Column(Storage:="_cd25", DbType:="DateTime")> _
       Public Property cd25() As System.Nullable(Of Date)
            Get
                Return Me._cd25
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd25.Equals(value) = False Then
                    Me._cd25 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' DayOfWeek on cd26.Value depends only on the held date, not on culture.
        ''' </summary>
        Private _cd26 As System.Nullable(Of Date)
        <Column(Storage:="_cd26", DbType:="DateTime")> _
       Public Property cd26() As System.Nullable(Of Date)
            Get
                Return Me._cd26
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd26.Equals(value) = False Then
                    Me._cd26 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' TimeOfDay on the value returns the time as a TimeSpan, and a loaded midnight gives
        ''' TimeSpan.Zero.
        ''' </summary>
        Private _cd27 As System.Nullable(Of Date)
        <Column(Storage:="_cd27", DbType:="DateTime")> _
       Public Property cd27() As System.Nullable(Of Date)
            Get
                Return Me._cd27
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd27.Equals(value) = False Then
                    Me._cd27 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' In a query, Where q.cd28.Value.Year = y is translated to a server date function. NULL
        ''' rows simply fail the test there instead of throwing.
        ''' </summary>
        Private _cd28 As System.Nullable(Of Date)
        <Column(Storage:="_cd28", DbType:="DateTime")> _
       Public Property cd28() As System.Nullable(Of Date)
            Get
                Return Me._cd28
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd28.Equals(value) = False Then
                    Me._cd28 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' ToShortDateString leaves out the time only in the display; the field still holds it.
        ''' </summary>
        Private _cd29 As System.Nullable(Of Date)
        <Column(Storage:="_cd29", DbType:="DateTime")> _
       Public Property cd29() As System.Nullable(Of Date)
            Get
                Return Me._cd29
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd29.Equals(value) = False Then
                    Me._cd29 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning Date.Today gives midnight, which equals a loaded midnight value of the same
        ''' day.
        ''' </summary>
        Private _cd30 As System.Nullable(Of Date)
        <Column(Storage:="_cd30", DbType:="DateTime")> _
       Public Property cd30() As System.Nullable(Of Date)
            Get
                Return Me._cd30
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd30.Equals(value) = False Then
                    Me._cd30 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' DateTime.Parse of text for this property depends on the current culture; ParseExact with
        ''' a fixed format does not.
        ''' </summary>
        Private _cd31 As System.Nullable(Of Date)
        <Column(Storage:="_cd31", DbType:="DateTime")> _
       Public Property cd31() As System.Nullable(Of Date)
            Get
                Return Me._cd31
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd31.Equals(value) = False Then
                    Me._cd31 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Two times a millisecond apart, such as .005 and .006, both load as .007, so they compare
        ''' equal after passing through datetime.
        ''' </summary>
        Private _cd32 As System.Nullable(Of Date)
        <Column(Storage:="_cd32", DbType:="DateTime")> _
       Public Property cd32() As System.Nullable(Of Date)
            Get
                Return Me._cd32
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd32.Equals(value) = False Then
                    Me._cd32 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Sorting held values in memory with Comparer(Of Date?).Default puts empty values first,
        ''' which matches SQL Server's ascending order.
        ''' </summary>
        Private _cd33 As System.Nullable(Of Date)
        <Column(Storage:="_cd33", DbType:="DateTime")> _
       Public Property cd33() As System.Nullable(Of Date)
            Get
                Return Me._cd33
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd33.Equals(value) = False Then
                    Me._cd33 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Date.Now has Kind Local and a loaded value has Kind Unspecified. Equal ticks still
        ''' compare equal, so mixing the two hides the difference.
        ''' </summary>
        Private _cd34 As System.Nullable(Of Date)
        <Column(Storage:="_cd34", DbType:="DateTime")> _
       Public Property cd34() As System.Nullable(Of Date)
            Get
                Return Me._cd34
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd34.Equals(value) = False Then
                    Me._cd34 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' The difference between two held values is a TimeSpan whose TotalDays keeps the fraction,
        ''' so 36 hours gives 1.5.
        ''' </summary>
        Private _cd35 As System.Nullable(Of Date)
        <Column(Storage:="_cd35", DbType:="DateTime")> _
       Public Property cd35() As System.Nullable(Of Date)
            Get
                Return Me._cd35
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd35.Equals(value) = False Then
                    Me._cd35 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Nothing here checks order or range, so any date can be assigned, and the view alone
        ''' decides what loads.
        ''' </summary>
        Private _cd36 As System.Nullable(Of Date)
        <Column(Storage:="_cd36", DbType:="DateTime")> _
       Public Property cd36() As System.Nullable(Of Date)
            Get
                Return Me._cd36
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd36.Equals(value) = False Then
                    Me._cd36 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' New Date(v.Year, v.Month, v.Day, v.Hour, v.Minute, 0) truncates to the minute and drops
        ''' the rounded seconds and milliseconds.
        ''' </summary>
        Private _cd37 As System.Nullable(Of Date)
        <Column(Storage:="_cd37", DbType:="DateTime")> _
       Public Property cd37() As System.Nullable(Of Date)
            Get
                Return Me._cd37
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd37.Equals(value) = False Then
                    Me._cd37 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Where q.cd38 &gt;= start AndAlso q.cd38 &lt; start.AddDays(1) in a query selects one
        ''' whole day, including times up to 23:59:59.997.
        ''' </summary>
        Private _cd38 As System.Nullable(Of Date)
        <Column(Storage:="_cd38", DbType:="DateTime")> _
       Public Property cd38() As System.Nullable(Of Date)
            Get
                Return Me._cd38
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd38.Equals(value) = False Then
                    Me._cd38 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' The last datetime in a day is 23:59:59.997. A bound of 23:59:59.999 sent as datetime
        ''' rounds to the next midnight, so a &lt;= test with it also takes that midnight's rows.
        ''' </summary>
        Private _cd39 As System.Nullable(Of Date)
        <Column(Storage:="_cd39", DbType:="DateTime")> _
       Public Property cd39() As System.Nullable(Of Date)
            Get
                Return Me._cd39
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd39.Equals(value) = False Then
                    Me._cd39 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' The round-trip format "o" adds a zone marker only for Utc and Local kinds, so a loaded
        ''' Unspecified value prints with no offset.
        ''' </summary>
        Private _cd40 As System.Nullable(Of Date)
        <Column(Storage:="_cd40", DbType:="DateTime")> _
       Public Property cd40() As System.Nullable(Of Date)
            Get
                Return Me._cd40
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd40.Equals(value) = False Then
                    Me._cd40 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Adding a TimeSpan keeps the Kind, so cd41.Value + TimeSpan.FromHours(2) is still
        ''' Unspecified.
        ''' </summary>
        Private _cd41 As System.Nullable(Of Date)
        <Column(Storage:="_cd41", DbType:="DateTime")> _
       Public Property cd41() As System.Nullable(Of Date)
            Get
                Return Me._cd41
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd41.Equals(value) = False Then
                    Me._cd41 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Comparisons in a query run in SQL on datetime values, where the .NET Kind plays no part.
        ''' </summary>
        Private _cd42 As System.Nullable(Of Date)
        <Column(Storage:="_cd42", DbType:="DateTime")> _
       Public Property cd42() As System.Nullable(Of Date)
            Get
                Return Me._cd42
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd42.Equals(value) = False Then
                    Me._cd42 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Month and Day read from the value are plain numbers independent of culture; only string
        ''' formatting varies by culture.
        ''' </summary>
        Private _cd43 As System.Nullable(Of Date)
        <Column(Storage:="_cd43", DbType:="DateTime")> _
       Public Property cd43() As System.Nullable(Of Date)
            Get
                Return Me._cd43
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd43.Equals(value) = False Then
                    Me._cd43 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' An empty date and a present date are never equal under the setter's check, so clearing a
        ''' held date with Nothing always writes.
        ''' </summary>
        Private _cd44 As System.Nullable(Of Date)
        <Column(Storage:="_cd44", DbType:="DateTime")> _
       Public Property cd44() As System.Nullable(Of Date)
            Get
                Return Me._cd44
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd44.Equals(value) = False Then
                    Me._cd44 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' GetValueOrDefault(Date.Today) substitutes today's date only when the value is empty.
        ''' </summary>
        Private _cd45 As System.Nullable(Of Date)
        <Column(Storage:="_cd45", DbType:="DateTime")> _
       Public Property cd45() As System.Nullable(Of Date)
            Get
                Return Me._cd45
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd45.Equals(value) = False Then
                    Me._cd45 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Two empty dates compare equal in the setter, so assigning Nothing to an empty cd46
        ''' writes nothing.
        ''' </summary>
        Private _cd46 As System.Nullable(Of Date)
        <Column(Storage:="_cd46", DbType:="DateTime")> _
       Public Property cd46() As System.Nullable(Of Date)
            Get
                Return Me._cd46
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd46.Equals(value) = False Then
                    Me._cd46 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A held 12:00:00.500 is exact in datetime, because .500 falls on one of its steps.
        ''' </summary>
        Private _cd47 As System.Nullable(Of Date)
        <Column(Storage:="_cd47", DbType:="DateTime")> _
       Public Property cd47() As System.Nullable(Of Date)
            Get
                Return Me._cd47
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd47.Equals(value) = False Then
                    Me._cd47 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A time written as .125 seconds is held by datetime as .127 and loads that way.
        ''' </summary>
        Private _cd48 As System.Nullable(Of Date)
        <Column(Storage:="_cd48", DbType:="DateTime")> _
       Public Property cd48() As System.Nullable(Of Date)
            Get
                Return Me._cd48
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd48.Equals(value) = False Then
                    Me._cd48 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A time written as .129 seconds rounds up to .130.
        ''' </summary>
        Private _cd49 As System.Nullable(Of Date)
        <Column(Storage:="_cd49", DbType:="DateTime")> _
       Public Property cd49() As System.Nullable(Of Date)
            Get
                Return Me._cd49
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd49.Equals(value) = False Then
                    Me._cd49 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A time written as .011 seconds rounds down to .010.
        ''' </summary>
        Private _cd50 As System.Nullable(Of Date)
        <Column(Storage:="_cd50", DbType:="DateTime")> _
       Public Property cd50() As System.Nullable(Of Date)
            Get
                Return Me._cd50
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd50.Equals(value) = False Then
                    Me._cd50 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A time written as .015 seconds is held as .017.
        ''' </summary>
        Private _cd51 As System.Nullable(Of Date)
        <Column(Storage:="_cd51", DbType:="DateTime")> _
       Public Property cd51() As System.Nullable(Of Date)
            Get
                Return Me._cd51
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd51.Equals(value) = False Then
                    Me._cd51 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cd52.Value - cd53.Value throws InvalidOperationException when either side is empty,
        ''' because reading Value does.
        ''' </summary>
        Private _cd52 As System.Nullable(Of Date)
        <Column(Storage:="_cd52", DbType:="DateTime")> _
       Public Property cd52() As System.Nullable(Of Date)
            Get
                Return Me._cd52
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd52.Equals(value) = False Then
                    Me._cd52 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Whole calendar days between two held values come from the date parts: (cd53.Value.Date -
        ''' cd52.Value.Date).Days.
        ''' </summary>
        Private _cd53 As System.Nullable(Of Date)
        <Column(Storage:="_cd53", DbType:="DateTime")> _
       Public Property cd53() As System.Nullable(Of Date)
            Get
                Return Me._cd53
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd53.Equals(value) = False Then
                    Me._cd53 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Where q.cd54 Is Nothing in a query matches NULL rows through IS NULL.
        ''' </summary>
        Private _cd54 As System.Nullable(Of Date)
        <Column(Storage:="_cd54", DbType:="DateTime")> _
       Public Property cd54() As System.Nullable(Of Date)
            Get
                Return Me._cd54
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd54.Equals(value) = False Then
                    Me._cd54 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Enumerable.Min over these values skips empty ones and returns Nothing when no value is
        ''' present.
        ''' </summary>
        Private _cd55 As System.Nullable(Of Date)
        <Column(Storage:="_cd55", DbType:="DateTime")> _
       Public Property cd55() As System.Nullable(Of Date)
            Get
                Return Me._cd55
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd55.Equals(value) = False Then
                    Me._cd55 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Year, Month and Day on a Date are read in the Gregorian calendar whatever the current
        ''' culture.
        ''' </summary>
        Private _cd56 As System.Nullable(Of Date)
        <Column(Storage:="_cd56", DbType:="DateTime")> _
       Public Property cd56() As System.Nullable(Of Date)
            Get
                Return Me._cd56
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd56.Equals(value) = False Then
                    Me._cd56 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' AddYears, like AddMonths, returns a new Date, so the result must be assigned back to
        ''' change cd57.
        ''' </summary>
        Private _cd57 As System.Nullable(Of Date)
        <Column(Storage:="_cd57", DbType:="DateTime")> _
       Public Property cd57() As System.Nullable(Of Date)
            Get
                Return Me._cd57
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd57.Equals(value) = False Then
                    Me._cd57 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Where q.cd58 &gt; q.cd59 in a query compares the two columns on the server and drops
        ''' rows where either one is NULL.
        ''' </summary>
        Private _cd58 As System.Nullable(Of Date)
        <Column(Storage:="_cd58", DbType:="DateTime")> _
       Public Property cd58() As System.Nullable(Of Date)
            Get
                Return Me._cd58
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd58.Equals(value) = False Then
                    Me._cd58 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Subtracting Year parts alone overcounts whole years when the later date falls before the
        ''' anniversary within its year.
        ''' </summary>
        Private _cd59 As System.Nullable(Of Date)
        <Column(Storage:="_cd59", DbType:="DateTime")> _
       Public Property cd59() As System.Nullable(Of Date)
            Get
                Return Me._cd59
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd59.Equals(value) = False Then
                    Me._cd59 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Hour, Minute and Second are read straight from the held clock time, with no zone shift
        ''' applied.
        ''' </summary>
        Private _cd60 As System.Nullable(Of Date)
        <Column(Storage:="_cd60", DbType:="DateTime")> _
       Public Property cd60() As System.Nullable(Of Date)
            Get
                Return Me._cd60
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd60.Equals(value) = False Then
                    Me._cd60 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A value assigned from Date.UtcNow keeps Kind Utc, while a loaded one is Unspecified. The
        ''' two compare equal only when their clock times match.
        ''' </summary>
        Private _cd61 As System.Nullable(Of Date)
        <Column(Storage:="_cd61", DbType:="DateTime")> _
       Public Property cd61() As System.Nullable(Of Date)
            Get
                Return Me._cd61
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd61.Equals(value) = False Then
                    Me._cd61 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' The TimeSpan from Date.Now to a held value in the future is positive, and to one in the
        ''' past it is negative.
        ''' </summary>
        Private _cd62 As System.Nullable(Of Date)
        <Column(Storage:="_cd62", DbType:="DateTime")> _
       Public Property cd62() As System.Nullable(Of Date)
            Get
                Return Me._cd62
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd62.Equals(value) = False Then
                    Me._cd62 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' In a query, Where q.cd63.Value.Date = d truncates on the server, so the time part does
        ''' not affect the match.
        ''' </summary>
        Private _cd63 As System.Nullable(Of Date)
        <Column(Storage:="_cd63", DbType:="DateTime")> _
       Public Property cd63() As System.Nullable(Of Date)
            Get
                Return Me._cd63
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd63.Equals(value) = False Then
                    Me._cd63 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A loaded value never reaches DateTime.MaxValue, because datetime's last time in a day is
        ''' 23:59:59.997.
        ''' </summary>
        Private _cd64 As System.Nullable(Of Date)
        <Column(Storage:="_cd64", DbType:="DateTime")> _
       Public Property cd64() As System.Nullable(Of Date)
            Get
                Return Me._cd64
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd64.Equals(value) = False Then
                    Me._cd64 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A held value equals one parsed with DateTime.Parse only when the text carries no finer
        ''' milliseconds than datetime kept.
        ''' </summary>
        Private _cd65 As System.Nullable(Of Date)
        <Column(Storage:="_cd65", DbType:="DateTime")> _
       Public Property cd65() As System.Nullable(Of Date)
            Get
                Return Me._cd65
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd65.Equals(value) = False Then
                    Me._cd65 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' v.ToString("HH:mm:ss") cuts off milliseconds rather than rounding them, so .997 still
        ''' shows the earlier second.
        ''' </summary>
        Private _cd66 As System.Nullable(Of Date)
        <Column(Storage:="_cd66", DbType:="DateTime")> _
       Public Property cd66() As System.Nullable(Of Date)
            Get
                Return Me._cd66
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd66.Equals(value) = False Then
                    Me._cd66 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Neither datetime nor Date has a 60th second, so a clock time of :60 never appears here.
        ''' </summary>
        Private _cd67 As System.Nullable(Of Date)
        <Column(Storage:="_cd67", DbType:="DateTime")> _
       Public Property cd67() As System.Nullable(Of Date)
            Get
                Return Me._cd67
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd67.Equals(value) = False Then
                    Me._cd67 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Subtracting two Unspecified values works on plain clock times, so daylight-saving shifts
        ''' count only if both are converted to UTC first.
        ''' </summary>
        Private _cd68 As System.Nullable(Of Date)
        <Column(Storage:="_cd68", DbType:="DateTime")> _
       Public Property cd68() As System.Nullable(Of Date)
            Get
                Return Me._cd68
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd68.Equals(value) = False Then
                    Me._cd68 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cd69.HasValue AndAlso cd69.Value &gt; x reads Value only when a date is present, since
        ''' AndAlso short-circuits.
        ''' </summary>
        Private _cd69 As System.Nullable(Of Date)
        <Column(Storage:="_cd69", DbType:="DateTime")> _
       Public Property cd69() As System.Nullable(Of Date)
            Get
                Return Me._cd69
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd69.Equals(value) = False Then
                    Me._cd69 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Nothing links the cd columns to one another; each one loads and changes on its own.
        ''' </summary>
        Private _cd70 As System.Nullable(Of Date)
        <Column(Storage:="_cd70", DbType:="DateTime")> _
       Public Property cd70() As System.Nullable(Of Date)
            Get
                Return Me._cd70
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd70.Equals(value) = False Then
                    Me._cd70 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' DateTime.ToBinary keeps the Unspecified kind in its bits, and FromBinary restores it.
        ''' </summary>
        Private _cd71 As System.Nullable(Of Date)
        <Column(Storage:="_cd71", DbType:="DateTime")> _
       Public Property cd71() As System.Nullable(Of Date)
            Get
                Return Me._cd71
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd71.Equals(value) = False Then
                    Me._cd71 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A time written as .502 seconds is held as .503 and loads that way.
        ''' </summary>
        Private _cd72 As System.Nullable(Of Date)
        <Column(Storage:="_cd72", DbType:="DateTime")> _
       Public Property cd72() As System.Nullable(Of Date)
            Get
                Return Me._cd72
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd72.Equals(value) = False Then
                    Me._cd72 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Times written as .990 and as .991 both load as .990.
        ''' </summary>
        Private _cd73 As System.Nullable(Of Date)
        <Column(Storage:="_cd73", DbType:="DateTime")> _
       Public Property cd73() As System.Nullable(Of Date)
            Get
                Return Me._cd73
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd73.Equals(value) = False Then
                    Me._cd73 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Times written as .992, .993 or .994 all load as .993.
        ''' </summary>
        Private _cd74 As System.Nullable(Of Date)
        <Column(Storage:="_cd74", DbType:="DateTime")> _
       Public Property cd74() As System.Nullable(Of Date)
            Get
                Return Me._cd74
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd74.Equals(value) = False Then
                    Me._cd74 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Times written as .995 through .998 all load as .997.
        ''' </summary>
        Private _cd75 As System.Nullable(Of Date)
        <Column(Storage:="_cd75", DbType:="DateTime")> _
       Public Property cd75() As System.Nullable(Of Date)
            Get
                Return Me._cd75
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd75.Equals(value) = False Then
                    Me._cd75 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Two held values that look equal to the second can still differ by milliseconds, so a
        ''' change of only .003 seconds is stored.
        ''' </summary>
        Private _cd76 As System.Nullable(Of Date)
        <Column(Storage:="_cd76", DbType:="DateTime")> _
       Public Property cd76() As System.Nullable(Of Date)
            Get
                Return Me._cd76
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd76.Equals(value) = False Then
                    Me._cd76 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' String.Format("{0:d}", cd77) gives an empty string when the value is empty.
        ''' </summary>
        Private _cd77 As System.Nullable(Of Date)
        <Column(Storage:="_cd77", DbType:="DateTime")> _
       Public Property cd77() As System.Nullable(Of Date)
            Get
                Return Me._cd77
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd77.Equals(value) = False Then
                    Me._cd77 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Grouping by cd78.Value.Date in memory gathers all the times of a day together, but empty
        ''' values must be filtered out first or Value throws.
        ''' </summary>
        Private _cd78 As System.Nullable(Of Date)
        <Column(Storage:="_cd78", DbType:="DateTime")> _
       Public Property cd78() As System.Nullable(Of Date)
            Get
                Return Me._cd78
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd78.Equals(value) = False Then
                    Me._cd78 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Where q.cd79 &lt; q.QuoteDate in a query compares against the NOT NULL QuoteDate column
        ''' and excludes rows whose cd79 is NULL.
        ''' </summary>
        Private _cd79 As System.Nullable(Of Date)
        <Column(Storage:="_cd79", DbType:="DateTime")> _
       Public Property cd79() As System.Nullable(Of Date)
            Get
                Return Me._cd79
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd79.Equals(value) = False Then
                    Me._cd79 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' datetime keeps nothing finer than 1/300 second, so durations measured between loaded
        ''' values resolve to about 3 milliseconds.
        ''' </summary>
        Private _cd80 As System.Nullable(Of Date)
        <Column(Storage:="_cd80", DbType:="DateTime")> _
       Public Property cd80() As System.Nullable(Of Date)
            Get
                Return Me._cd80
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd80.Equals(value) = False Then
                    Me._cd80 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' ToFileTime on a held Unspecified value treats it as local time before converting.
        ''' </summary>
        Private _cd81 As System.Nullable(Of Date)
        <Column(Storage:="_cd81", DbType:="DateTime")> _
       Public Property cd81() As System.Nullable(Of Date)
            Get
                Return Me._cd81
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd81.Equals(value) = False Then
                    Me._cd81 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Every loaded value is smaller than Date.MaxValue, so Date.MaxValue works as an upper
        ''' bound that no loaded value reaches.
        ''' </summary>
        Private _cd82 As System.Nullable(Of Date)
        <Column(Storage:="_cd82", DbType:="DateTime")> _
       Public Property cd82() As System.Nullable(Of Date)
            Get
                Return Me._cd82
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd82.Equals(value) = False Then
                    Me._cd82 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' DayOfYear on cd83.Value runs from 1 to 366.
        ''' </summary>
        Private _cd83 As System.Nullable(Of Date)
        <Column(Storage:="_cd83", DbType:="DateTime")> _
       Public Property cd83() As System.Nullable(Of Date)
            Get
                Return Me._cd83
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd83.Equals(value) = False Then
                    Me._cd83 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A held date used as a query parameter against this column is sent as datetime and
        ''' rounded there to its 1/300-second steps.
        ''' </summary>
        Private _cd84 As System.Nullable(Of Date)
        <Column(Storage:="_cd84", DbType:="DateTime")> _
       Public Property cd84() As System.Nullable(Of Date)
            Get
                Return Me._cd84
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd84.Equals(value) = False Then
                    Me._cd84 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning the held value back to itself writes nothing, since the two values are equal.
        ''' </summary>
        Private _cd85 As System.Nullable(Of Date)
        <Column(Storage:="_cd85", DbType:="DateTime")> _
       Public Property cd85() As System.Nullable(Of Date)
            Get
                Return Me._cd85
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd85.Equals(value) = False Then
                    Me._cd85 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Midnight and an empty value are different states: midnight has HasValue True.
        ''' </summary>
        Private _cd86 As System.Nullable(Of Date)
        <Column(Storage:="_cd86", DbType:="DateTime")> _
       Public Property cd86() As System.Nullable(Of Date)
            Get
                Return Me._cd86
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd86.Equals(value) = False Then
                    Me._cd86 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Date.Today has Kind Local and a loaded midnight is Unspecified; equal ticks make them
        ''' equal for this setter.
        ''' </summary>
        Private _cd87 As System.Nullable(Of Date)
        <Column(Storage:="_cd87", DbType:="DateTime")> _
       Public Property cd87() As System.Nullable(Of Date)
            Get
                Return Me._cd87
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd87.Equals(value) = False Then
                    Me._cd87 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Selecting q.cd88 in a query keeps NULL rows as empty Nullable values in the result.
        ''' </summary>
        Private _cd88 As System.Nullable(Of Date)
        <Column(Storage:="_cd88", DbType:="DateTime")> _
       Public Property cd88() As System.Nullable(Of Date)
            Get
                Return Me._cd88
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd88.Equals(value) = False Then
                    Me._cd88 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Over a list of held values, Any(Function(d) d.HasValue) tells whether any date is
        ''' present before Value, which throws on empty items, is read.
        ''' </summary>
        Private _cd89 As System.Nullable(Of Date)
        <Column(Storage:="_cd89", DbType:="DateTime")> _
       Public Property cd89() As System.Nullable(Of Date)
            Get
                Return Me._cd89
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd89.Equals(value) = False Then
                    Me._cd89 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A time written as .021 loads as .020, and one written as .024 loads as .023.
        ''' </summary>
        Private _cd90 As System.Nullable(Of Date)
        <Column(Storage:="_cd90", DbType:="DateTime")> _
       Public Property cd90() As System.Nullable(Of Date)
            Get
                Return Me._cd90
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd90.Equals(value) = False Then
                    Me._cd90 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Within one second, the smallest gap between distinct loaded values is about 3
        ''' milliseconds, as between .000 and .003.
        ''' </summary>
        Private _cd91 As System.Nullable(Of Date)
        <Column(Storage:="_cd91", DbType:="DateTime")> _
       Public Property cd91() As System.Nullable(Of Date)
            Get
                Return Me._cd91
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd91.Equals(value) = False Then
                    Me._cd91 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Date.Equals(cd92.Value, other) matches the setter's rule, comparing ticks and ignoring
        ''' Kind.
        ''' </summary>
        Private _cd92 As System.Nullable(Of Date)
        <Column(Storage:="_cd92", DbType:="DateTime")> _
       Public Property cd92() As System.Nullable(Of Date)
            Get
                Return Me._cd92
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd92.Equals(value) = False Then
                    Me._cd92 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Subtracting a loaded value from Date.UtcNow mixes kinds without any conversion, because
        ''' DateTime subtraction uses ticks only.
        ''' </summary>
        Private _cd93 As System.Nullable(Of Date)
        <Column(Storage:="_cd93", DbType:="DateTime")> _
       Public Property cd93() As System.Nullable(Of Date)
            Get
                Return Me._cd93
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd93.Equals(value) = False Then
                    Me._cd93 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Format "d" prints only the date, in the current culture's short pattern.
        ''' </summary>
        Private _cd94 As System.Nullable(Of Date)
        <Column(Storage:="_cd94", DbType:="DateTime")> _
       Public Property cd94() As System.Nullable(Of Date)
            Get
                Return Me._cd94
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd94.Equals(value) = False Then
                    Me._cd94 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A time written as .105 seconds loads as .107.
        ''' </summary>
        Private _cd95 As System.Nullable(Of Date)
        <Column(Storage:="_cd95", DbType:="DateTime")> _
       Public Property cd95() As System.Nullable(Of Date)
            Get
                Return Me._cd95
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd95.Equals(value) = False Then
                    Me._cd95 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A time written as .009 seconds rounds up to .010.
        ''' </summary>
        Private _cd96 As System.Nullable(Of Date)
        <Column(Storage:="_cd96", DbType:="DateTime")> _
       Public Property cd96() As System.Nullable(Of Date)
            Get
                Return Me._cd96
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd96.Equals(value) = False Then
                    Me._cd96 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Rows whose cd97 is NULL load with HasValue False, and nothing here turns them into a
        ''' default date.
        ''' </summary>
        Private _cd97 As System.Nullable(Of Date)
        <Column(Storage:="_cd97", DbType:="DateTime")> _
       Public Property cd97() As System.Nullable(Of Date)
            Get
                Return Me._cd97
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd97.Equals(value) = False Then
                    Me._cd97 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A time written as .608 seconds loads as .607.
        ''' </summary>
        Private _cd98 As System.Nullable(Of Date)
        <Column(Storage:="_cd98", DbType:="DateTime")> _
       Public Property cd98() As System.Nullable(Of Date)
            Get
                Return Me._cd98
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd98.Equals(value) = False Then
                    Me._cd98 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cd99 ends the run of one hundred nullable datetime properties, cd00 to cd99, and each
        ''' uses the same getter and setter pattern.
        ''' </summary>
        Private _cd99 As System.Nullable(Of Date)
        <Column(Storage:="_cd99", DbType:="DateTime")> _
       Public Property cd99() As System.Nullable(Of Date)
            Get
                Return Me._cd99
            End Get
            Set(ByVal value As System.Nullable(Of Date))
                If Me._cd99.Equals(value) = False Then
                    Me._cd99 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' NVarChar(MAX) here and NVarChar(max) in ct00 to ct49 name the same SQL type, because SQL
        ''' type names are not case-sensitive.
        ''' </summary>
        Private _ct50 As String
        <Column(Storage:="_ct50", DbType:="NVarChar(MAX)")> _
       Public Property ct50() As String
            Get
                ' Loading fills the field directly, so reading it through the getter never
                ' triggers a further query.
                Return Me._ct50
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct50, value) = False Then
                    Me._ct50 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' When the view returns NULL the field is Nothing, and when it returns an empty string the
        ''' field is "". The two stay distinct after loading.
        ''' </summary>
        Private _ct51 As String
        <Column(Storage:="_ct51", DbType:="NVarChar(MAX)")> _
       Public Property ct51() As String
            Get
                Return Me._ct51
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct51, value) = False Then
                    Me._ct51 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' VB's If(ct52, "") returns "" for Nothing and the text otherwise, which gives a value
        ''' that is never Nothing.
        ''' </summary>
        Private _ct52 As String
        <Column(Storage:="_ct52", DbType:="NVarChar(MAX)")> _
       Public Property ct52() As String
            Get
                Return Me._ct52
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct52, value) = False Then
                    Me._ct52 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' String.CompareOrdinal places "Item10" before "Item9" and "B" before "a", while
        ''' culture-aware sorting places "a" before "B".
        ''' </summary>
        Private _ct53 As String
        <Column(Storage:="_ct53", DbType:="NVarChar(MAX)")> _
       Public Property ct53() As String
            Get
                Return Me._ct53
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct53, value) = False Then
                    Me._ct53 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' An accented capital "É" and its lower-case "é" differ here, since ordinal comparison
        ''' does not fold case.
        ''' </summary>
        Private _ct54 As String
        <Column(Storage:="_ct54", DbType:="NVarChar(MAX)")> _
       Public Property ct54() As String
            Get
                Return Me._ct54
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct54, value) = False Then
                    Me._ct54 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Nothing in this class trims input, so a value pasted with a trailing newline keeps it
        ''' and compares unequal to the same text without one.
        ''' </summary>
        Private _ct55 As String
        <Column(Storage:="_ct55", DbType:="NVarChar(MAX)")> _
       Public Property ct55() As String
            Get
                Return Me._ct55
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct55, value) = False Then
                    Me._ct55 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' String.Equals(value, ct56) gives the same answer as the setter's own check, because
        ''' ordinal equality is symmetric.
        ''' </summary>
        Private _ct56 As String
        <Column(Storage:="_ct56", DbType:="NVarChar(MAX)")> _
       Public Property ct56() As String
            Get
                Return Me._ct56
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct56, value) = False Then
                    Me._ct56 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A text of 4,000 characters takes 8,000 bytes as nvarchar, two bytes for each UTF-16
        ''' unit.
        ''' </summary>
        Private _ct57 As String
        <Column(Storage:="_ct57", DbType:="NVarChar(MAX)")> _
       Public Property ct57() As String
            Get
                Return Me._ct57
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct57, value) = False Then
                    Me._ct57 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Where q.ct58.EndsWith(".pdf") in a query becomes LIKE '%.pdf', so its case rule follows
        ''' the collation.
        ''' </summary>
        Private _ct58 As String
        <Column(Storage:="_ct58", DbType:="NVarChar(MAX)")> _
       Public Property ct58() As String
            Get
                Return Me._ct58
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct58, value) = False Then
                    Me._ct58 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Every character counts, including quotes, commas and brackets, so "a,b" and "a, b"
        ''' differ.
        ''' </summary>
        Private _ct59 As String
        <Column(Storage:="_ct59", DbType:="NVarChar(MAX)")> _
       Public Property ct59() As String
            Get
                Return Me._ct59
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct59, value) = False Then
                    Me._ct59 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' The getter returns whatever the load or the last accepted assignment stored; there is no
        ''' fallback or default text for a blank column.
        ''' </summary>
        Private _ct60 As String
        <Column(Storage:="_ct60", DbType:="NVarChar(MAX)")> _
       Public Property ct60() As String
            Get
                Return Me._ct60
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct60, value) = False Then
                    Me._ct60 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A carriage return alone, vbCr, differs from both vbLf and vbCrLf, so three line-ending
        ''' styles give three different held values.
        ''' </summary>
        Private _ct61 As String
        <Column(Storage:="_ct61", DbType:="NVarChar(MAX)")> _
       Public Property ct61() As String
            Get
                Return Me._ct61
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct61, value) = False Then
                    Me._ct61 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Numbers held as text sort as text in a query too, so ORDER BY on ct62 puts "100" before
        ''' "20".
        ''' </summary>
        Private _ct62 As String
        <Column(Storage:="_ct62", DbType:="NVarChar(MAX)")> _
       Public Property ct62() As String
            Get
                Return Me._ct62
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct62, value) = False Then
                    Me._ct62 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Latin "A" and Cyrillic "А" look alike but have different code points, so one replacing
        ''' the other counts as a change.
        ''' </summary>
        Private _ct63 As String
        <Column(Storage:="_ct63", DbType:="NVarChar(MAX)")> _
       Public Property ct63() As String
            Get
                Return Me._ct63
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct63, value) = False Then
                    Me._ct63 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' String.Join treats Nothing elements as empty, so String.Join("|", ct64, ct65) gives "|"
        ''' when both are Nothing or "".
        ''' </summary>
        Private _ct64 As String
        <Column(Storage:="_ct64", DbType:="NVarChar(MAX)")> _
       Public Property ct64() As String
            Get
                Return Me._ct64
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct64, value) = False Then
                    Me._ct64 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Where q.ct65 &lt;&gt; "x" in a query leaves out rows whose ct65 is NULL, because a SQL
        ''' comparison with NULL is not true. In memory, "x" &lt;&gt; Nothing is True.
        ''' </summary>
        Private _ct65 As String
        <Column(Storage:="_ct65", DbType:="NVarChar(MAX)")> _
       Public Property ct65() As String
            Get
                Return Me._ct65
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct65, value) = False Then
                    Me._ct65 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning "Yes" and then "YES" causes two writes, and the field ends as "YES": the case
        ''' of the last assignment wins.
        ''' </summary>
        Private _ct66 As String
        <Column(Storage:="_ct66", DbType:="NVarChar(MAX)")> _
       Public Property ct66() As String
            Get
                Return Me._ct66
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct66, value) = False Then
                    Me._ct66 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning "" over text clears it to "", not to Nothing; only assigning Nothing gives
        ''' Nothing.
        ''' </summary>
        Private _ct67 As String
        <Column(Storage:="_ct67", DbType:="NVarChar(MAX)")> _
       Public Property ct67() As String
            Get
                Return Me._ct67
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct67, value) = False Then
                    Me._ct67 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' "1e3" and "1000" name the same number but differ as text.
        ''' </summary>
        Private _ct68 As String
        <Column(Storage:="_ct68", DbType:="NVarChar(MAX)")> _
       Public Property ct68() As String
            Get
                Return Me._ct68
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct68, value) = False Then
                    Me._ct68 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' When the text is unchanged the setter returns without writing, so an equal assignment
        ''' leaves the previous instance in place.
        ''' </summary>
        Private _ct69 As String
        <Column(Storage:="_ct69", DbType:="NVarChar(MAX)")> _
       Public Property ct69() As String
            Get
                Return Me._ct69
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct69, value) = False Then
                    Me._ct69 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A soft hyphen is usually invisible on display but is still a code unit, so text with one
        ''' differs from text without.
        ''' </summary>
        Private _ct70 As String
        <Column(Storage:="_ct70", DbType:="NVarChar(MAX)")> _
       Public Property ct70() As String
            Get
                Return Me._ct70
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct70, value) = False Then
                    Me._ct70 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Where q.ct71.Trim() = "x" in a query is translated to trimming on the server.
        ''' </summary>
        Private _ct71 As String
        <Column(Storage:="_ct71", DbType:="NVarChar(MAX)")> _
       Public Property ct71() As String
            Get
                Return Me._ct71
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct71, value) = False Then
                    Me._ct71 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' ToUpper in a query runs as SQL UPPER, so Where q.ct72.ToUpper() = "OK" matches "ok"
        ''' whatever the collation's case rule.
        ''' </summary>
        Private _ct72 As String
        <Column(Storage:="_ct72", DbType:="NVarChar(MAX)")> _
       Public Property ct72() As String
            Get
                Return Me._ct72
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct72, value) = False Then
                    Me._ct72 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' In a query, Substring becomes a server SUBSTRING. LINQ to SQL shifts the zero-based .NET
        ''' index, so ct73.Substring(0, 3) still means the first three characters.
        ''' </summary>
        Private _ct73 As String
        <Column(Storage:="_ct73", DbType:="NVarChar(MAX)")> _
       Public Property ct73() As String
            Get
                Return Me._ct73
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct73, value) = False Then
                    Me._ct73 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' After Nothing is assigned, reading ct74 gives Nothing, and String.IsNullOrEmpty returns
        ''' True for it.
        ''' </summary>
        Private _ct74 As String
        <Column(Storage:="_ct74", DbType:="NVarChar(MAX)")> _
       Public Property ct74() As String
            Get
                Return Me._ct74
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct74, value) = False Then
                    Me._ct74 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A value built with StringBuilder.ToString() compares by content, not by object, so it
        ''' matches equal text already held.
        ''' </summary>
        Private _ct75 As String
        <Column(Storage:="_ct75", DbType:="NVarChar(MAX)")> _
       Public Property ct75() As String
            Get
                Return Me._ct75
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct75, value) = False Then
                    Me._ct75 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Comparing two rows' ct76 values with String.Equals gives False when one is a NULL-loaded
        ''' Nothing and the other is "".
        ''' </summary>
        Private _ct76 As String
        <Column(Storage:="_ct76", DbType:="NVarChar(MAX)")> _
       Public Property ct76() As String
            Get
                Return Me._ct76
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct76, value) = False Then
                    Me._ct76 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Ligatures such as "ﬁ" differ from the two letters "fi" under ordinal comparison.
        ''' </summary>
        Private _ct77 As String
        <Column(Storage:="_ct77", DbType:="NVarChar(MAX)")> _
       Public Property ct77() As String
            Get
                Return Me._ct77
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct77, value) = False Then
                    Me._ct77 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Text with zero-padding, "007", and without it, "7", are distinct values here.
        ''' </summary>
        Private _ct78 As String
        <Column(Storage:="_ct78", DbType:="NVarChar(MAX)")> _
       Public Property ct78() As String
            Get
                Return Me._ct78
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct78, value) = False Then
                    Me._ct78 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Calling Replace(vbCrLf, vbLf) on the result and assigning it back stores a new value
        ''' only if the text held any vbCrLf.
        ''' </summary>
        Private _ct79 As String
        <Column(Storage:="_ct79", DbType:="NVarChar(MAX)")> _
       Public Property ct79() As String
            Get
                Return Me._ct79
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct79, value) = False Then
                    Me._ct79 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' SQL comparisons may fold case under the collation, but once loaded, "abc" and "ABC" are
        ''' two distinct values for this class.
        ''' </summary>
        Private _ct80 As String
        <Column(Storage:="_ct80", DbType:="NVarChar(MAX)")> _
       Public Property ct80() As String
            Get
                Return Me._ct80
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct80, value) = False Then
                    Me._ct80 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A query that groups by ct81 uses the collation to decide which texts share a group. "A"
        ''' and "a" may fall together there while this setter keeps them apart.
        ''' </summary>
        Private _ct81 As String
        <Column(Storage:="_ct81", DbType:="NVarChar(MAX)")> _
       Public Property ct81() As String
            Get
                Return Me._ct81
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct81, value) = False Then
                    Me._ct81 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' CInt(ct82) throws InvalidCastException for text that is not numeric, such as "n/a",
        ''' while Integer.TryParse returns False instead.
        ''' </summary>
        Private _ct82 As String
        <Column(Storage:="_ct82", DbType:="NVarChar(MAX)")> _
       Public Property ct82() As String
            Get
                Return Me._ct82
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct82, value) = False Then
                    Me._ct82 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A value of "0" is real text, distinct from both "" and Nothing.
        ''' </summary>
        Private _ct83 As String
        <Column(Storage:="_ct83", DbType:="NVarChar(MAX)")> _
       Public Property ct83() As String
            Get
                Return Me._ct83
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct83, value) = False Then
                    Me._ct83 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' An ASCII comma and an ideographic comma are different characters here.
        ''' </summary>
        Private _ct84 As String
        <Column(Storage:="_ct84", DbType:="NVarChar(MAX)")> _
       Public Property ct84() As String
            Get
                Return Me._ct84
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct84, value) = False Then
                    Me._ct84 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Where q.ct85 Is Nothing OrElse q.ct85 = "" in a query finds both blank forms on the
        ''' server.
        ''' </summary>
        Private _ct85 As String
        <Column(Storage:="_ct85", DbType:="NVarChar(MAX)")> _
       Public Property ct85() As String
            Get
                Return Me._ct85
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct85, value) = False Then
                    Me._ct85 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A value containing a single quote, such as "it's", needs no escaping here, and LINQ to
        ''' SQL sends it to queries as a parameter.
        ''' </summary>
        Private _ct86 As String
        <Column(Storage:="_ct86", DbType:="NVarChar(MAX)")> _
       Public Property ct86() As String
            Get
                Return Me._ct86
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct86, value) = False Then
                    Me._ct86 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Thread.CurrentCulture has no effect on this comparison, since ordinal rules use only
        ''' code units.
        ''' </summary>
        Private _ct87 As String
        <Column(Storage:="_ct87", DbType:="NVarChar(MAX)")> _
       Public Property ct87() As String
            Get
                Return Me._ct87
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct87, value) = False Then
                    Me._ct87 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A string built from characters, such as New String("x"c, 3), equals "xxx" here.
        ''' </summary>
        Private _ct88 As String
        <Column(Storage:="_ct88", DbType:="NVarChar(MAX)")> _
       Public Property ct88() As String
            Get
                Return Me._ct88
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct88, value) = False Then
                    Me._ct88 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' "1,5" and "1.5" are different texts here whatever the current culture.
        ''' </summary>
        Private _ct89 As String
        <Column(Storage:="_ct89", DbType:="NVarChar(MAX)")> _
       Public Property ct89() As String
            Get
                Return Me._ct89
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct89, value) = False Then
                    Me._ct89 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Alternating assignments of "A" and "B" write every time, because the setter compares
        ''' only against the value it currently holds.
        ''' </summary>
        Private _ct90 As String
        <Column(Storage:="_ct90", DbType:="NVarChar(MAX)")> _
       Public Property ct90() As String
            Get
                Return Me._ct90
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct90, value) = False Then
                    Me._ct90 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' String.Compare(ct91, other, StringComparison.Ordinal) returns 0 exactly when this setter
        ''' would skip the write.
        ''' </summary>
        Private _ct91 As String
        <Column(Storage:="_ct91", DbType:="NVarChar(MAX)")> _
       Public Property ct91() As String
            Get
                Return Me._ct91
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct91, value) = False Then
                    Me._ct91 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Under String.Compare, Nothing sorts before any string, "" included, so Nothing values
        ''' come first in an ordinal sort in memory.
        ''' </summary>
        Private _ct92 As String
        <Column(Storage:="_ct92", DbType:="NVarChar(MAX)")> _
       Public Property ct92() As String
            Get
                Return Me._ct92
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct92, value) = False Then
                    Me._ct92 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Equal strings have equal hash codes, so ct93 values can key a Dictionary with the same
        ''' equality the setter uses; Nothing cannot be a key.
        ''' </summary>
        Private _ct93 As String
        <Column(Storage:="_ct93", DbType:="NVarChar(MAX)")> _
       Public Property ct93() As String
            Get
                Return Me._ct93
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct93, value) = False Then
                    Me._ct93 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' HashSet(Of String) with the default comparer groups values the same way this setter
        ''' compares them, ordinally and with case.
        ''' </summary>
        Private _ct94 As String
        <Column(Storage:="_ct94", DbType:="NVarChar(MAX)")> _
       Public Property ct94() As String
            Get
                Return Me._ct94
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct94, value) = False Then
                    Me._ct94 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Where q.ct95.Contains("%") in a query is escaped by LINQ to SQL, so the percent sign is
        ''' matched literally.
        ''' </summary>
        Private _ct95 As String
        <Column(Storage:="_ct95", DbType:="NVarChar(MAX)")> _
       Public Property ct95() As String
            Get
                Return Me._ct95
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct95, value) = False Then
                    Me._ct95 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Digits from other scripts, such as Arabic-Indic digits, differ from ASCII digits under
        ''' ordinal comparison even when they stand for the same number.
        ''' </summary>
        Private _ct96 As String
        <Column(Storage:="_ct96", DbType:="NVarChar(MAX)")> _
       Public Property ct96() As String
            Get
                Return Me._ct96
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct96, value) = False Then
                    Me._ct96 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' ct97.Equals("x") on the instance throws when ct97 is Nothing, while String.Equals(ct97,
        ''' "x") returns False.
        ''' </summary>
        Private _ct97 As String
        <Column(Storage:="_ct97", DbType:="NVarChar(MAX)")> _
       Public Property ct97() As String
            Get
                Return Me._ct97
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct97, value) = False Then
                    Me._ct97 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Text and number forms never match here: CStr(5) gives "5", which is distinct from "5.0".
        ''' </summary>
        Private _ct98 As String
        <Column(Storage:="_ct98", DbType:="NVarChar(MAX)")> _
       Public Property ct98() As String
            Get
                Return Me._ct98
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct98, value) = False Then
                    Me._ct98 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' The class declares no member that loops over ct00 to ct99, so code that reaches them by
        ''' number must name each one or use reflection.
        ''' </summary>
        Private _ct99 As String
        <Column(Storage:="_ct99", DbType:="NVarChar(MAX)")> _
       Public Property ct99() As String
            Get
                Return Me._ct99
            End Get
            Set(ByVal value As String)
                If String.Equals(Me._ct99, value) = False Then
                    Me._ct99 = value
                End If
            End Set
        End Property


        ''' <summary>
        ''' These continue the cn run from cn19. Mapping matches by column name, so the declaration
        ''' order need not follow the view's column order.
        ''' </summary>
        Private _cn20 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn20", DbType:="money")> _
       Public Property cn20() As System.Nullable(Of Decimal)
            Get
                ' Enumerable.Max over these nullable values ignores empty ones and returns Nothing
                ' if all are empty.
                Return Me._cn20
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                ' Scale is ignored in this comparison: 12.5 and 12.5000 count as equal, so the old
                ' representation is kept.
                If Me._cn20.Equals(value) = False Then
                    Me._cn20 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' ToString("N2") uses the current culture's group and decimal separators, so 1234.5 prints
        ''' as "1,234.50" or "1.234,50".
        ''' </summary>
        Private _cn21 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn21", DbType:="money")> _
       Public Property cn21() As System.Nullable(Of Decimal)
            Get
                Return Me._cn21
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn21.Equals(value) = False Then
                    Me._cn21 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' ToString("C2") adds the current culture's currency symbol, but the money column itself
        ''' stores no currency.
        ''' </summary>
        Private _cn22 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn22", DbType:="money")> _
       Public Property cn22() As System.Nullable(Of Decimal)
            Get
                Return Me._cn22
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn22.Equals(value) = False Then
                    Me._cn22 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Decimal.Truncate(cn23.Value) drops the fraction toward zero: 19.9999 gives 19 and
        ''' -19.9999 gives -19.
        ''' </summary>
        Private _cn23 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn23", DbType:="money")> _
       Public Property cn23() As System.Nullable(Of Decimal)
            Get
                Return Me._cn23
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn23.Equals(value) = False Then
                    Me._cn23 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Decimal.Floor rounds toward negative infinity, so -19.9999 gives -20, unlike Truncate.
        ''' </summary>
        Private _cn24 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn24", DbType:="money")> _
       Public Property cn24() As System.Nullable(Of Decimal)
            Get
                Return Me._cn24
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn24.Equals(value) = False Then
                    Me._cn24 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A difference in the fourth decimal is a real change, so 100.0001 replaces 100.0000 here.
        ''' </summary>
        Private _cn25 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn25", DbType:="money")> _
       Public Property cn25() As System.Nullable(Of Decimal)
            Get
                Return Me._cn25
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn25.Equals(value) = False Then
                    Me._cn25 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A literal written as 0.1D is an exact Decimal tenth, while a plain 0.1 is a Double that
        ''' is not exact.
        ''' </summary>
        Private _cn26 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn26", DbType:="money")> _
       Public Property cn26() As System.Nullable(Of Decimal)
            Get
                Return Me._cn26
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn26.Equals(value) = False Then
                    Me._cn26 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Money keeps four decimals, so 12.5% held as 0.125 fits exactly, but one third held by
        ''' the view appears as 0.3333.
        ''' </summary>
        Private _cn27 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn27", DbType:="money")> _
       Public Property cn27() As System.Nullable(Of Decimal)
            Get
                Return Me._cn27
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn27.Equals(value) = False Then
                    Me._cn27 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Where q.cn28.HasValue in a query becomes IS NOT NULL on the server.
        ''' </summary>
        Private _cn28 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn28", DbType:="money")> _
       Public Property cn28() As System.Nullable(Of Decimal)
            Get
                Return Me._cn28
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn28.Equals(value) = False Then
                    Me._cn28 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Where q.cn29 &gt; 0 in a query leaves out NULL rows, because a SQL comparison with NULL
        ''' is not true.
        ''' </summary>
        Private _cn29 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn29", DbType:="money")> _
       Public Property cn29() As System.Nullable(Of Decimal)
            Get
                Return Me._cn29
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn29.Equals(value) = False Then
                    Me._cn29 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Adding an empty value to a running total with lifted + turns the total into Nothing,
        ''' while total += cn30.GetValueOrDefault() keeps it a number.
        ''' </summary>
        Private _cn30 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn30", DbType:="money")> _
       Public Property cn30() As System.Nullable(Of Decimal)
            Get
                Return Me._cn30
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn30.Equals(value) = False Then
                    Me._cn30 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Decimal.Compare of two held values ignores scale too, so 3.5 and 3.5000 compare as 0.
        ''' </summary>
        Private _cn31 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn31", DbType:="money")> _
       Public Property cn31() As System.Nullable(Of Decimal)
            Get
                Return Me._cn31
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn31.Equals(value) = False Then
                    Me._cn31 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' GetValueOrDefault(99D) returns 99 for an empty value and the held amount otherwise; the
        ''' argument is used only when the value is empty.
        ''' </summary>
        Private _cn32 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn32", DbType:="money")> _
       Public Property cn32() As System.Nullable(Of Decimal)
            Get
                Return Me._cn32
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn32.Equals(value) = False Then
                    Me._cn32 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' 7.50 and 7.5000 have equal hash codes, because Decimal's hash agrees with its value
        ''' equality.
        ''' </summary>
        Private _cn33 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn33", DbType:="money")> _
       Public Property cn33() As System.Nullable(Of Decimal)
            Get
                Return Me._cn33
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn33.Equals(value) = False Then
                    Me._cn33 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Subtraction keeps the larger scale, so 10.0000 - 2.5 gives 7.5000.
        ''' </summary>
        Private _cn34 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn34", DbType:="money")> _
       Public Property cn34() As System.Nullable(Of Decimal)
            Get
                Return Me._cn34
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn34.Equals(value) = False Then
                    Me._cn34 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Adding 0.1000 ten times gives exactly 1.0000 in Decimal, where Double would not be
        ''' exact.
        ''' </summary>
        Private _cn35 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn35", DbType:="money")> _
       Public Property cn35() As System.Nullable(Of Decimal)
            Get
                Return Me._cn35
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn35.Equals(value) = False Then
                    Me._cn35 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Multiplying two money values near the top of the range, about 9.2E14 each, gives about
        ''' 8.5E29. That is past Decimal's limit and throws OverflowException.
        ''' </summary>
        Private _cn36 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn36", DbType:="money")> _
       Public Property cn36() As System.Nullable(Of Decimal)
            Get
                Return Me._cn36
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn36.Equals(value) = False Then
                    Me._cn36 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Passed as Object, an empty cn37 boxes to Nothing and a held one boxes to a Decimal.
        ''' </summary>
        Private _cn37 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn37", DbType:="money")> _
       Public Property cn37() As System.Nullable(Of Decimal)
            Get
                Return Me._cn37
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn37.Equals(value) = False Then
                    Me._cn37 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' String.Format("{0}", cn38) prints an empty string for an empty value, and the amount
        ''' with its scale otherwise.
        ''' </summary>
        Private _cn38 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn38", DbType:="money")> _
       Public Property cn38() As System.Nullable(Of Decimal)
            Get
                Return Me._cn38
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn38.Equals(value) = False Then
                    Me._cn38 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cn39.Equals(cn40) compares the two nullable fields the same way the setter does,
        ''' treating two empty values as equal.
        ''' </summary>
        Private _cn39 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn39", DbType:="money")> _
       Public Property cn39() As System.Nullable(Of Decimal)
            Get
                Return Me._cn39
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn39.Equals(value) = False Then
                    Me._cn39 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' An empty value's ToString gives "", while a held 0 from money prints "0.0000".
        ''' </summary>
        Private _cn40 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn40", DbType:="money")> _
       Public Property cn40() As System.Nullable(Of Decimal)
            Get
                Return Me._cn40
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn40.Equals(value) = False Then
                    Me._cn40 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Nothing here checks the sign, so a negative value can be assigned and is stored if it
        ''' differs.
        ''' </summary>
        Private _cn41 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn41", DbType:="money")> _
       Public Property cn41() As System.Nullable(Of Decimal)
            Get
                Return Me._cn41
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn41.Equals(value) = False Then
                    Me._cn41 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' VB's If(cn42, 0D) gives the held amount or 0, returning its first argument whenever that
        ''' has a value.
        ''' </summary>
        Private _cn42 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn42", DbType:="money")> _
       Public Property cn42() As System.Nullable(Of Decimal)
            Get
                Return Me._cn42
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn42.Equals(value) = False Then
                    Me._cn42 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Money values are exact decimals, so a loaded 0.1000 plus 0.2000 is exactly 0.3000 in
        ''' Decimal.
        ''' </summary>
        Private _cn43 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn43", DbType:="money")> _
       Public Property cn43() As System.Nullable(Of Decimal)
            Get
                Return Me._cn43
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn43.Equals(value) = False Then
                    Me._cn43 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cn44 &lt; cn45 gives Nothing when either side is empty.
        ''' </summary>
        Private _cn44 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn44", DbType:="money")> _
       Public Property cn44() As System.Nullable(Of Decimal)
            Get
                Return Me._cn44
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn44.Equals(value) = False Then
                    Me._cn44 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Where q.cn45 Is Nothing in a query matches NULL rows through IS NULL.
        ''' </summary>
        Private _cn45 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn45", DbType:="money")> _
       Public Property cn45() As System.Nullable(Of Decimal)
            Get
                Return Me._cn45
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn45.Equals(value) = False Then
                    Me._cn45 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Decimal.Round(cn46.Value, 4) leaves a loaded value unchanged, since money already holds
        ''' four decimals.
        ''' </summary>
        Private _cn46 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn46", DbType:="money")> _
       Public Property cn46() As System.Nullable(Of Decimal)
            Get
                Return Me._cn46
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn46.Equals(value) = False Then
                    Me._cn46 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Percentages keep extra places: 19.9900 * 0.0825 gives 1.64917500, eight decimal places.
        ''' </summary>
        Private _cn47 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn47", DbType:="money")> _
       Public Property cn47() As System.Nullable(Of Decimal)
            Get
                Return Me._cn47
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn47.Equals(value) = False Then
                    Me._cn47 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Math.Round(1.649175D, 2) gives 1.65. The to-even rule applies only to exact midpoints,
        ''' so 1.645 gives 1.64.
        ''' </summary>
        Private _cn48 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn48", DbType:="money")> _
       Public Property cn48() As System.Nullable(Of Decimal)
            Get
                Return Me._cn48
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn48.Equals(value) = False Then
                    Me._cn48 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Decimal.Negate(cn49.Value) flips the sign and keeps the scale, so 12.3400 becomes
        ''' -12.3400.
        ''' </summary>
        Private _cn49 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn49", DbType:="money")> _
       Public Property cn49() As System.Nullable(Of Decimal)
            Get
                Return Me._cn49
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn49.Equals(value) = False Then
                    Me._cn49 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Decimal.Parse("12.50", CultureInfo.InvariantCulture) gives 12.50, which this setter
        ''' treats as equal to a loaded 12.5000.
        ''' </summary>
        Private _cn50 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn50", DbType:="money")> _
       Public Property cn50() As System.Nullable(Of Decimal)
            Get
                Return Me._cn50
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn50.Equals(value) = False Then
                    Me._cn50 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' 0.0001 is the smallest nonzero amount money can load. 0.00005 can be assigned here but
        ''' cannot come from the view.
        ''' </summary>
        Private _cn51 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn51", DbType:="money")> _
       Public Property cn51() As System.Nullable(Of Decimal)
            Get
                Return Me._cn51
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn51.Equals(value) = False Then
                    Me._cn51 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Where q.cn52 &gt;= 10 And q.cn52 &lt; 20 in a query selects a half-open range on the
        ''' server and skips NULL rows.
        ''' </summary>
        Private _cn52 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn52", DbType:="money")> _
       Public Property cn52() As System.Nullable(Of Decimal)
            Get
                Return Me._cn52
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn52.Equals(value) = False Then
                    Me._cn52 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Nullable(Of Decimal) is a structure, so the getter returns a copy, and only the setter
        ''' can change the held amount.
        ''' </summary>
        Private _cn53 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn53", DbType:="money")> _
       Public Property cn53() As System.Nullable(Of Decimal)
            Get
                Return Me._cn53
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn53.Equals(value) = False Then
                    Me._cn53 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Boxing a held 5.0000 and unboxing it keeps its scale, so it still prints "5.0000"
        ''' afterwards.
        ''' </summary>
        Private _cn54 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn54", DbType:="money")> _
       Public Property cn54() As System.Nullable(Of Decimal)
            Get
                Return Me._cn54
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn54.Equals(value) = False Then
                    Me._cn54 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Decimal.Remainder(10.0000D, 3D) gives 1.0000.
        ''' </summary>
        Private _cn55 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn55", DbType:="money")> _
       Public Property cn55() As System.Nullable(Of Decimal)
            Get
                Return Me._cn55
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn55.Equals(value) = False Then
                    Me._cn55 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Math.Abs(cn56.Value) keeps the scale, so -7.2500 becomes 7.2500.
        ''' </summary>
        Private _cn56 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn56", DbType:="money")> _
       Public Property cn56() As System.Nullable(Of Decimal)
            Get
                Return Me._cn56
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn56.Equals(value) = False Then
                    Me._cn56 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cn57 = Nothing in VB yields Nothing rather than True, even for an empty value; HasValue
        ''' or Is Nothing gives a real answer.
        ''' </summary>
        Private _cn57 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn57", DbType:="money")> _
       Public Property cn57() As System.Nullable(Of Decimal)
            Get
                Return Me._cn57
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn57.Equals(value) = False Then
                    Me._cn57 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Two empty values compare equal in the setter, so assigning Nothing to an empty cn58
        ''' writes nothing.
        ''' </summary>
        Private _cn58 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn58", DbType:="money")> _
       Public Property cn58() As System.Nullable(Of Decimal)
            Get
                Return Me._cn58
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn58.Equals(value) = False Then
                    Me._cn58 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Addition keeps the larger scale, so 2.50 + 2.5000 gives 5.0000.
        ''' </summary>
        Private _cn59 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn59", DbType:="money")> _
       Public Property cn59() As System.Nullable(Of Decimal)
            Get
                Return Me._cn59
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn59.Equals(value) = False Then
                    Me._cn59 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Where q.cn60 &lt;&gt; 0 in a query leaves out NULL rows along with the zero rows.
        ''' </summary>
        Private _cn60 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn60", DbType:="money")> _
       Public Property cn60() As System.Nullable(Of Decimal)
            Get
                Return Me._cn60
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn60.Equals(value) = False Then
                    Me._cn60 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A projection such as New With {q.cn61} keeps the member nullable, so it needs the same
        ''' HasValue checks.
        ''' </summary>
        Private _cn61 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn61", DbType:="money")> _
       Public Property cn61() As System.Nullable(Of Decimal)
            Get
                Return Me._cn61
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn61.Equals(value) = False Then
                    Me._cn61 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Math.Max(cn62.Value, 0D) turns negatives into 0, but it must follow a HasValue check
        ''' because Value throws on an empty value.
        ''' </summary>
        Private _cn62 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn62", DbType:="money")> _
       Public Property cn62() As System.Nullable(Of Decimal)
            Get
                Return Me._cn62
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn62.Equals(value) = False Then
                    Me._cn62 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Math.Round(-0.5D) gives 0 under to-even rounding and -1 with
        ''' MidpointRounding.AwayFromZero.
        ''' </summary>
        Private _cn63 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn63", DbType:="money")> _
       Public Property cn63() As System.Nullable(Of Decimal)
            Get
                Return Me._cn63
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn63.Equals(value) = False Then
                    Me._cn63 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Math.Ceiling(cn64.Value) rounds up: 3.0001 gives 4 and -3.9999 gives -3.
        ''' </summary>
        Private _cn64 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn64", DbType:="money")> _
       Public Property cn64() As System.Nullable(Of Decimal)
            Get
                Return Me._cn64
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn64.Equals(value) = False Then
                    Me._cn64 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Decimal.ToInt32 truncates, so 9.9999 gives 9, and a value outside Int32's range throws
        ''' OverflowException.
        ''' </summary>
        Private _cn65 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn65", DbType:="money")> _
       Public Property cn65() As System.Nullable(Of Decimal)
            Get
                Return Me._cn65
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn65.Equals(value) = False Then
                    Me._cn65 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' CInt rounds to even, unlike Decimal.ToInt32: CInt(2.5D) is 2 and CInt(3.5D) is 4.
        ''' </summary>
        Private _cn66 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn66", DbType:="money")> _
       Public Property cn66() As System.Nullable(Of Decimal)
            Get
                Return Me._cn66
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn66.Equals(value) = False Then
                    Me._cn66 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Decimal.Compare(cn67.Value, cn68.Value) returns -1, 0 or 1 by amount alone, ignoring
        ''' scale.
        ''' </summary>
        Private _cn67 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn67", DbType:="money")> _
       Public Property cn67() As System.Nullable(Of Decimal)
            Get
                Return Me._cn67
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn67.Equals(value) = False Then
                    Me._cn67 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' (cn68 + cn69) / 2 is Nothing when either value is empty, while Enumerable.Average over
        ''' the two uses whichever one is present.
        ''' </summary>
        Private _cn68 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn68", DbType:="money")> _
       Public Property cn68() As System.Nullable(Of Decimal)
            Get
                Return Me._cn68
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn68.Equals(value) = False Then
                    Me._cn68 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' 9.99D equals a loaded 9.9900, because equality compares values, not scale.
        ''' </summary>
        Private _cn69 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn69", DbType:="money")> _
       Public Property cn69() As System.Nullable(Of Decimal)
            Get
                Return Me._cn69
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn69.Equals(value) = False Then
                    Me._cn69 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A held 0 and an empty value are different states: a zero amount from the view keeps
        ''' HasValue True.
        ''' </summary>
        Private _cn70 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn70", DbType:="money")> _
       Public Property cn70() As System.Nullable(Of Decimal)
            Get
                Return Me._cn70
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn70.Equals(value) = False Then
                    Me._cn70 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' OrderBy(Function(x) x.cn71) in memory puts empty values first, because the default
        ''' nullable comparer ranks Nothing below any value.
        ''' </summary>
        Private _cn71 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn71", DbType:="money")> _
       Public Property cn71() As System.Nullable(Of Decimal)
            Get
                Return Me._cn71
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn71.Equals(value) = False Then
                    Me._cn71 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Decimal.Round(0.125D, 2, MidpointRounding.AwayFromZero) gives 0.13, where the default
        ''' to-even rule gives 0.12.
        ''' </summary>
        Private _cn72 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn72", DbType:="money")> _
       Public Property cn72() As System.Nullable(Of Decimal)
            Get
                Return Me._cn72
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn72.Equals(value) = False Then
                    Me._cn72 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A Decimal can carry a scale of up to 28. An assigned 1.0000000000 keeps ten places and
        ''' equals 1 for the setter's check.
        ''' </summary>
        Private _cn73 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn73", DbType:="money")> _
       Public Property cn73() As System.Nullable(Of Decimal)
            Get
                Return Me._cn73
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn73.Equals(value) = False Then
                    Me._cn73 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cn74.ToString("F2") always shows two decimals, using the current culture's decimal
        ''' separator.
        ''' </summary>
        Private _cn74 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn74", DbType:="money")> _
       Public Property cn74() As System.Nullable(Of Decimal)
            Get
                Return Me._cn74
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn74.Equals(value) = False Then
                    Me._cn74 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Each cn column is independent, and nothing here totals them or keeps them consistent
        ''' with SH.
        ''' </summary>
        Private _cn75 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn75", DbType:="money")> _
       Public Property cn75() As System.Nullable(Of Decimal)
            Get
                Return Me._cn75
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn75.Equals(value) = False Then
                    Me._cn75 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' In VB, Decimal combined with Single in one expression becomes Single, so mixing cn76
        ''' with Rate loses Decimal exactness unless Rate is converted first.
        ''' </summary>
        Private _cn76 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn76", DbType:="money")> _
       Public Property cn76() As System.Nullable(Of Decimal)
            Get
                Return Me._cn76
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn76.Equals(value) = False Then
                    Me._cn76 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Decimal plus Double in VB gives Double, so cn77.Value + 0.1 is no longer exact, while
        ''' 0.1D keeps it in Decimal.
        ''' </summary>
        Private _cn77 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn77", DbType:="money")> _
       Public Property cn77() As System.Nullable(Of Decimal)
            Get
                Return Me._cn77
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn77.Equals(value) = False Then
                    Me._cn77 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' CStr on a held amount uses the current culture, so 1.5000 prints as "1.5000" or
        ''' "1,5000".
        ''' </summary>
        Private _cn78 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn78", DbType:="money")> _
       Public Property cn78() As System.Nullable(Of Decimal)
            Get
                Return Me._cn78
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn78.Equals(value) = False Then
                    Me._cn78 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Decimal.Parse gives scale 4 for "1.5000" and scale 1 for "1.5", and the two are equal
        ''' under this setter's check.
        ''' </summary>
        Private _cn79 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn79", DbType:="money")> _
       Public Property cn79() As System.Nullable(Of Decimal)
            Get
                Return Me._cn79
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn79.Equals(value) = False Then
                    Me._cn79 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Comparing two of these columns in a query compares money values exactly on the server,
        ''' and a NULL on either side makes the row fail.
        ''' </summary>
        Private _cn80 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn80", DbType:="money")> _
       Public Property cn80() As System.Nullable(Of Decimal)
            Get
                Return Me._cn80
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn80.Equals(value) = False Then
                    Me._cn80 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Decimal division by zero throws DivideByZeroException, so dividing by a held 0.0000
        ''' needs a guard.
        ''' </summary>
        Private _cn81 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn81", DbType:="money")> _
       Public Property cn81() As System.Nullable(Of Decimal)
            Get
                Return Me._cn81
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn81.Equals(value) = False Then
                    Me._cn81 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Lifted / gives Nothing when cn82 is empty, but it still throws when cn82 holds 0.
        ''' </summary>
        Private _cn82 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn82", DbType:="money")> _
       Public Property cn82() As System.Nullable(Of Decimal)
            Get
                Return Me._cn82
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn82.Equals(value) = False Then
                    Me._cn82 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' The largest loaded magnitude needs 19 significant digits, well within Decimal's 28 or
        ''' 29.
        ''' </summary>
        Private _cn83 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn83", DbType:="money")> _
       Public Property cn83() As System.Nullable(Of Decimal)
            Get
                Return Me._cn83
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn83.Equals(value) = False Then
                    Me._cn83 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Decimal.GetBits shows the scale: a loaded 5.0000 has scale 4, while an assigned 5D has
        ''' scale 0.
        ''' </summary>
        Private _cn84 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn84", DbType:="money")> _
       Public Property cn84() As System.Nullable(Of Decimal)
            Get
                Return Me._cn84
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn84.Equals(value) = False Then
                    Me._cn84 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Where q.cn85 Is Nothing Or q.cn85 = 0 in a query finds blanks and zeros together.
        ''' </summary>
        Private _cn85 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn85", DbType:="money")> _
       Public Property cn85() As System.Nullable(Of Decimal)
            Get
                Return Me._cn85
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn85.Equals(value) = False Then
                    Me._cn85 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Value on a Nullable is read-only, so cn86.Value cannot be assigned; the property must be
        ''' set instead.
        ''' </summary>
        Private _cn86 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn86", DbType:="money")> _
       Public Property cn86() As System.Nullable(Of Decimal)
            Get
                Return Me._cn86
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn86.Equals(value) = False Then
                    Me._cn86 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Decimal.Truncate on a held -0.9999 gives 0, while Decimal.Floor gives -1.
        ''' </summary>
        Private _cn87 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn87", DbType:="money")> _
       Public Property cn87() As System.Nullable(Of Decimal)
            Get
                Return Me._cn87
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn87.Equals(value) = False Then
                    Me._cn87 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Decimal.ToInt64(cn88.Value * 100) truncates, so 12.3456 becomes 1234 cents.
        ''' </summary>
        Private _cn88 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn88", DbType:="money")> _
       Public Property cn88() As System.Nullable(Of Decimal)
            Get
                Return Me._cn88
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn88.Equals(value) = False Then
                    Me._cn88 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' An amount times an Integer stays Decimal, so 3.3333 * 3 gives 9.9999, not 10.
        ''' </summary>
        Private _cn89 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn89", DbType:="money")> _
       Public Property cn89() As System.Nullable(Of Decimal)
            Get
                Return Me._cn89
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn89.Equals(value) = False Then
                    Me._cn89 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Ten held values of 0.3333 sum to exactly 3.3330 in Decimal.
        ''' </summary>
        Private _cn90 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn90", DbType:="money")> _
       Public Property cn90() As System.Nullable(Of Decimal)
            Get
                Return Me._cn90
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn90.Equals(value) = False Then
                    Me._cn90 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Where q.cn91 &gt; q.cn92 in a query compares two money columns on the server and
        ''' excludes rows where either is NULL.
        ''' </summary>
        Private _cn91 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn91", DbType:="money")> _
       Public Property cn91() As System.Nullable(Of Decimal)
            Get
                Return Me._cn91
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn91.Equals(value) = False Then
                    Me._cn91 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' An empty cn92 cannot be a Dictionary key, while a held 0 can, and the two stay distinct.
        ''' </summary>
        Private _cn92 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn92", DbType:="money")> _
       Public Property cn92() As System.Nullable(Of Decimal)
            Get
                Return Me._cn92
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn92.Equals(value) = False Then
                    Me._cn92 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Decimal.Round(19.995D, 2) gives 20.00 under to-even rounding, because 20.00 ends in an
        ''' even digit.
        ''' </summary>
        Private _cn93 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn93", DbType:="money")> _
       Public Property cn93() As System.Nullable(Of Decimal)
            Get
                Return Me._cn93
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn93.Equals(value) = False Then
                    Me._cn93 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' The format "0.####" trims trailing zeros for display, so 7.5000 prints "7.5".
        ''' </summary>
        Private _cn94 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn94", DbType:="money")> _
       Public Property cn94() As System.Nullable(Of Decimal)
            Get
                Return Me._cn94
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn94.Equals(value) = False Then
                    Me._cn94 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A loaded value has at most four decimals, so a loaded cn95 times 10,000 is a whole
        ''' number.
        ''' </summary>
        Private _cn95 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn95", DbType:="money")> _
       Public Property cn95() As System.Nullable(Of Decimal)
            Get
                Return Me._cn95
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn95.Equals(value) = False Then
                    Me._cn95 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Decimal.Ceiling on a held 0.0001 gives 1, so rounding any positive amount up to whole
        ''' units gives at least 1.
        ''' </summary>
        Private _cn96 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn96", DbType:="money")> _
       Public Property cn96() As System.Nullable(Of Decimal)
            Get
                Return Me._cn96
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn96.Equals(value) = False Then
                    Me._cn96 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' The lifted unary minus, -cn97, is Nothing when the value is empty and flips the sign
        ''' otherwise.
        ''' </summary>
        Private _cn97 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn97", DbType:="money")> _
       Public Property cn97() As System.Nullable(Of Decimal)
            Get
                Return Me._cn97
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn97.Equals(value) = False Then
                    Me._cn97 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Between two held values, the setter's Equals and Decimal.Compare(...) = 0 agree, since
        ''' both ignore scale.
        ''' </summary>
        Private _cn98 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn98", DbType:="money")> _
       Public Property cn98() As System.Nullable(Of Decimal)
            Get
                Return Me._cn98
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn98.Equals(value) = False Then
                    Me._cn98 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cn99 ends the run of one hundred nullable money properties, cn00 to cn99, and no code in
        ''' this class ties one to another.
        ''' </summary>
        Private _cn99 As System.Nullable(Of Decimal)
        <Column(Storage:="_cn99", DbType:="money")> _
       Public Property cn99() As System.Nullable(Of Decimal)
            Get
                Return Me._cn99
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If Me._cn99.Equals(value) = False Then
                    Me._cn99 = value
                End If
            End Set
        End Property

#End Region

    End Class

End Namespace

#End If
