Namespace Linq

    ''' <summary>
    ''' Read-only LINQ to SQL mapping of the dbo.OpportunitiesView view. No Column attribute sets
    ''' IsPrimaryKey, so a DataContext can query rows into this class but will not insert, update or
    ''' delete them. Calling SubmitChanges with such an entity pending throws
    ''' InvalidOperationException. Without a key there is also no identity cache, so two queries for
    ''' the same row give two separate instances.
    ''' </summary>
    <System.Data.Linq.Mapping.Table(Name:="dbo.OpportunitiesView")> _
    Public Class OpportunitiesView

#Region " Data Members "

        ''' <summary>
        ''' Every Storage:= string below names one of these fields. LINQ to SQL writes the field
        ''' directly when it reads a row, so the property setters never run during a query. Renaming
        ''' a field without also changing its Storage string compiles cleanly and fails only when
        ''' the mapping is first used.
        ''' </summary>
        Private _OpportunityId As System.Guid
        ''' <summary>
        ''' Title's column forbids NULL, yet a String field starts as Nothing. An instance built
        ''' with New therefore returns Nothing from Title until it is set, and only rows read from
        ''' the view are sure to carry a value.
        ''' </summary>
        Private _Title As String
        ''' <summary>
        ''' Plain DateTime, Decimal and Guid fields back NOT NULL columns. If the view ever returns
        ''' NULL in one of them, reading that row throws instead of falling back to a default.
        ''' </summary>
        Private _EnteredDate As System.DateTime
        ''' <summary>
        ''' _CloseDate starts at DateTime.MinValue on an instance built in code. That value lies
        ''' below the smallest value SQL datetime can hold, so it never occurs in a row read from
        ''' the view.
        ''' </summary>
        Private _CloseDate As System.DateTime
        ''' <summary>
        ''' _Amount starts at 0 on a new instance, and 0 is also a valid money value. A zero here
        ''' therefore cannot tell an unset instance from a row whose amount is zero.
        ''' </summary>
        Private _Amount As Decimal
        ''' <summary>
        ''' _ContactId is a plain Guid, so an instance built in code holds Guid.Empty here. Unlike
        ''' the Nullable Guid fields below, it has no separate state for an unknown value.
        ''' </summary>
        Private _ContactId As System.Guid
        ''' <summary>
        ''' The Nullable fields back columns without NOT NULL. A database NULL reads as Nothing, and
        ''' HasValue separates it from Guid.Empty or any other real value.
        ''' </summary>
        Private _LeadSourceId As System.Nullable(Of System.Guid)
        ''' <summary>
        ''' _AccountId sits among Nullable Guid fields but is a plain Guid, matching its NOT NULL
        ''' column. Turning it into Nullable(Of Guid) would let a NULL from the view read as Nothing
        ''' instead of failing the read.
        ''' </summary>
        Private _AccountId As System.Guid
        Private _ProductId As System.Nullable(Of System.Guid)
        Private _SalesStageId As System.Nullable(Of System.Guid)
        ''' <summary>
        ''' _Description can hold Nothing for two reasons: an instance built with New, or NULL in
        ''' the view row. The class keeps no flag to tell these apart.
        ''' </summary>
        Private _Description As String
        ''' <summary>
        ''' The Nullable DateTime fields start as Nothing, while the two plain DateTime fields above
        ''' start at DateTime.MinValue. The named date columns therefore look different on an
        ''' unfilled instance.
        ''' </summary>
        Private _LastEditDate As System.Nullable(Of System.DateTime)
        Private _CreationDate As System.Nullable(Of System.DateTime)
        Private _NextStep As String
        Private _DetailsStamp As System.Nullable(Of System.DateTime)
        ''' <summary>
        ''' Passing a Nullable(Of Guid) that holds no value to an Object parameter boxes it as
        ''' Nothing. Code that hands _OwnerID, _LeadID or _FormID on as Object receives Nothing, not
        ''' an empty structure.
        ''' </summary>
        Private _OwnerID As System.Nullable(Of System.Guid)
        Private _LeadID As System.Nullable(Of System.Guid)
        Private _FormID As System.Nullable(Of System.Guid)
        ''' <summary>
        ''' ct00 to ct49, and ct50 to ct99 further down, are String fields for nvarchar(max)
        ''' columns. Nothing here stands for a database NULL.
        ''' </summary>
        Private _ct00 As String
        ''' <summary>
        ''' Every ct field starts as Nothing, so on an instance built with New all hundred ct
        ''' properties return Nothing until they are set.
        ''' </summary>
        Private _ct01 As String
        Private _ct02 As String
        Private _ct03 As String
        Private _ct04 As String
        Private _ct05 As String
        Private _ct06 As String
        Private _ct07 As String
        Private _ct08 As String
        Private _ct09 As String
        Private _ct10 As String
        Private _ct11 As String
        Private _ct12 As String
        Private _ct13 As String
        Private _ct14 As String
        Private _ct15 As String
        Private _ct16 As String
        Private _ct17 As String
        Private _ct18 As String
        Private _ct19 As String
        Private _ct20 As String
        Private _ct21 As String
        Private _ct22 As String
        Private _ct23 As String
        Private _ct24 As String
        Private _ct25 As String
        Private _ct26 As String
        Private _ct27 As String
        Private _ct28 As String
        Private _ct29 As String
        Private _ct30 As String
        Private _ct31 As String
        Private _ct32 As String
        Private _ct33 As String
        Private _ct34 As String
        Private _ct35 As String
        Private _ct36 As String
        Private _ct37 As String
        Private _ct38 As String
        Private _ct39 As String
        Private _ct40 As String
        Private _ct41 As String
        Private _ct42 As String
        Private _ct43 As String
        Private _ct44 As String
        Private _ct45 As String
        Private _ct46 As String
        Private _ct47 As String
        Private _ct48 As String
        Private _ct49 As String
        ''' <summary>
        ''' cn00 to cn19, and cn20 to cn99 further down, are Nullable Decimal fields for SQL money
        ''' columns. Money keeps exactly four decimal places, so every value read has at most four
        ''' fractional digits, for example 1250.7500. Its range runs from -922,337,203,685,477.5808
        ''' to 922,337,203,685,477.5807.
        ''' </summary>
        Private _cn00 As System.Nullable(Of Decimal)
        ''' <summary>
        ''' Every cn field starts as Nothing, not 0, so an unfilled instance shows no amount in any
        ''' cn property. Code that adds them up has to choose how to treat Nothing.
        ''' </summary>
        Private _cn01 As System.Nullable(Of Decimal)
        Private _cn02 As System.Nullable(Of Decimal)
        Private _cn03 As System.Nullable(Of Decimal)
        Private _cn04 As System.Nullable(Of Decimal)
        Private _cn05 As System.Nullable(Of Decimal)
        Private _cn06 As System.Nullable(Of Decimal)
        Private _cn07 As System.Nullable(Of Decimal)
        Private _cn08 As System.Nullable(Of Decimal)
        Private _cn09 As System.Nullable(Of Decimal)
        Private _cn10 As System.Nullable(Of Decimal)
        Private _cn11 As System.Nullable(Of Decimal)
        Private _cn12 As System.Nullable(Of Decimal)
        Private _cn13 As System.Nullable(Of Decimal)
        Private _cn14 As System.Nullable(Of Decimal)
        Private _cn15 As System.Nullable(Of Decimal)
        Private _cn16 As System.Nullable(Of Decimal)
        Private _cn17 As System.Nullable(Of Decimal)
        Private _cn18 As System.Nullable(Of Decimal)
        Private _cn19 As System.Nullable(Of Decimal)
        ''' <summary>
        ''' cd00 to cd99 are Nullable DateTime fields for SQL datetime columns. That type stores
        ''' time in steps of about 1/300 second, so the milliseconds of a value read always end in
        ''' 0, 3 or 7. For example, 10:00:00.005 is stored and read back as 10:00:00.007.
        ''' </summary>
        Private _cd00 As System.Nullable(Of System.DateTime)
        ''' <summary>
        ''' Every cd field starts as Nothing. Calling .Value on any of them before a value is set
        ''' throws InvalidOperationException.
        ''' </summary>
        Private _cd01 As System.Nullable(Of System.DateTime)
        Private _cd02 As System.Nullable(Of System.DateTime)
        Private _cd03 As System.Nullable(Of System.DateTime)
        Private _cd04 As System.Nullable(Of System.DateTime)
        Private _cd05 As System.Nullable(Of System.DateTime)
        Private _cd06 As System.Nullable(Of System.DateTime)
        Private _cd07 As System.Nullable(Of System.DateTime)
        Private _cd08 As System.Nullable(Of System.DateTime)
        Private _cd09 As System.Nullable(Of System.DateTime)
        Private _cd10 As System.Nullable(Of System.DateTime)
        Private _cd11 As System.Nullable(Of System.DateTime)
        Private _cd12 As System.Nullable(Of System.DateTime)
        Private _cd13 As System.Nullable(Of System.DateTime)
        Private _cd14 As System.Nullable(Of System.DateTime)
        Private _cd15 As System.Nullable(Of System.DateTime)
        Private _cd16 As System.Nullable(Of System.DateTime)
        Private _cd17 As System.Nullable(Of System.DateTime)
        Private _cd18 As System.Nullable(Of System.DateTime)
        Private _cd19 As System.Nullable(Of System.DateTime)
        Private _cd20 As System.Nullable(Of System.DateTime)
        Private _cd21 As System.Nullable(Of System.DateTime)
        Private _cd22 As System.Nullable(Of System.DateTime)
        Private _cd23 As System.Nullable(Of System.DateTime)
        Private _cd24 As System.Nullable(Of System.DateTime)
        Private _cd25 As System.Nullable(Of System.DateTime)
        Private _cd26 As System.Nullable(Of System.DateTime)
        Private _cd27 As System.Nullable(Of System.DateTime)
        Private _cd28 As System.Nullable(Of System.DateTime)
        Private _cd29 As System.Nullable(Of System.DateTime)
        Private _cd30 As System.Nullable(Of System.DateTime)
        Private _cd31 As System.Nullable(Of System.DateTime)
        Private _cd32 As System.Nullable(Of System.DateTime)
        Private _cd33 As System.Nullable(Of System.DateTime)
        Private _cd34 As System.Nullable(Of System.DateTime)
        Private _cd35 As System.Nullable(Of System.DateTime)
        Private _cd36 As System.Nullable(Of System.DateTime)
        Private _cd37 As System.Nullable(Of System.DateTime)
        Private _cd38 As System.Nullable(Of System.DateTime)
        Private _cd39 As System.Nullable(Of System.DateTime)
        Private _cd40 As System.Nullable(Of System.DateTime)
        Private _cd41 As System.Nullable(Of System.DateTime)
        Private _cd42 As System.Nullable(Of System.DateTime)
        Private _cd43 As System.Nullable(Of System.DateTime)
        Private _cd44 As System.Nullable(Of System.DateTime)
        Private _cd45 As System.Nullable(Of System.DateTime)
        Private _cd46 As System.Nullable(Of System.DateTime)
        Private _cd47 As System.Nullable(Of System.DateTime)
        Private _cd48 As System.Nullable(Of System.DateTime)
        Private _cd49 As System.Nullable(Of System.DateTime)
        Private _cd50 As System.Nullable(Of System.DateTime)
        Private _cd51 As System.Nullable(Of System.DateTime)
        Private _cd52 As System.Nullable(Of System.DateTime)
        Private _cd53 As System.Nullable(Of System.DateTime)
        Private _cd54 As System.Nullable(Of System.DateTime)
        Private _cd55 As System.Nullable(Of System.DateTime)
        Private _cd56 As System.Nullable(Of System.DateTime)
        Private _cd57 As System.Nullable(Of System.DateTime)
        Private _cd58 As System.Nullable(Of System.DateTime)
        Private _cd59 As System.Nullable(Of System.DateTime)
        Private _cd60 As System.Nullable(Of System.DateTime)
        Private _cd61 As System.Nullable(Of System.DateTime)
        Private _cd62 As System.Nullable(Of System.DateTime)
        Private _cd63 As System.Nullable(Of System.DateTime)
        Private _cd64 As System.Nullable(Of System.DateTime)
        Private _cd65 As System.Nullable(Of System.DateTime)
        Private _cd66 As System.Nullable(Of System.DateTime)
        Private _cd67 As System.Nullable(Of System.DateTime)
        Private _cd68 As System.Nullable(Of System.DateTime)
        Private _cd69 As System.Nullable(Of System.DateTime)
        Private _cd70 As System.Nullable(Of System.DateTime)
        Private _cd71 As System.Nullable(Of System.DateTime)
        Private _cd72 As System.Nullable(Of System.DateTime)
        Private _cd73 As System.Nullable(Of System.DateTime)
        Private _cd74 As System.Nullable(Of System.DateTime)
        Private _cd75 As System.Nullable(Of System.DateTime)
        Private _cd76 As System.Nullable(Of System.DateTime)
        Private _cd77 As System.Nullable(Of System.DateTime)
        Private _cd78 As System.Nullable(Of System.DateTime)
        Private _cd79 As System.Nullable(Of System.DateTime)
        Private _cd80 As System.Nullable(Of System.DateTime)
        Private _cd81 As System.Nullable(Of System.DateTime)
        Private _cd82 As System.Nullable(Of System.DateTime)
        Private _cd83 As System.Nullable(Of System.DateTime)
        Private _cd84 As System.Nullable(Of System.DateTime)
        Private _cd85 As System.Nullable(Of System.DateTime)
        Private _cd86 As System.Nullable(Of System.DateTime)
        Private _cd87 As System.Nullable(Of System.DateTime)
        Private _cd88 As System.Nullable(Of System.DateTime)
        Private _cd89 As System.Nullable(Of System.DateTime)
        Private _cd90 As System.Nullable(Of System.DateTime)
        Private _cd91 As System.Nullable(Of System.DateTime)
        Private _cd92 As System.Nullable(Of System.DateTime)
        Private _cd93 As System.Nullable(Of System.DateTime)
        Private _cd94 As System.Nullable(Of System.DateTime)
        Private _cd95 As System.Nullable(Of System.DateTime)
        Private _cd96 As System.Nullable(Of System.DateTime)
        Private _cd97 As System.Nullable(Of System.DateTime)
        Private _cd98 As System.Nullable(Of System.DateTime)
        Private _cd99 As System.Nullable(Of System.DateTime)
        ''' <summary>
        ''' These fields are grouped by type, not by number: ct50 to ct99 and cn20 to cn99 come
        ''' after cd99. Mapping goes by the Storage name, so the order of declarations here has no
        ''' effect on queries.
        ''' </summary>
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
        ''' <summary>
        ''' _cn20 begins the run of eighty money fields declared after ct99. Like cn00 to cn19, they
        ''' start as Nothing.
        ''' </summary>
        Private _cn20 As System.Nullable(Of Decimal)
        Private _cn21 As System.Nullable(Of Decimal)
        Private _cn22 As System.Nullable(Of Decimal)
        Private _cn23 As System.Nullable(Of Decimal)
        Private _cn24 As System.Nullable(Of Decimal)
        Private _cn25 As System.Nullable(Of Decimal)
        Private _cn26 As System.Nullable(Of Decimal)
        Private _cn27 As System.Nullable(Of Decimal)
        Private _cn28 As System.Nullable(Of Decimal)
        Private _cn29 As System.Nullable(Of Decimal)
        Private _cn30 As System.Nullable(Of Decimal)
        Private _cn31 As System.Nullable(Of Decimal)
        Private _cn32 As System.Nullable(Of Decimal)
        Private _cn33 As System.Nullable(Of Decimal)
        Private _cn34 As System.Nullable(Of Decimal)
        Private _cn35 As System.Nullable(Of Decimal)
        Private _cn36 As System.Nullable(Of Decimal)
        Private _cn37 As System.Nullable(Of Decimal)
        Private _cn38 As System.Nullable(Of Decimal)
        Private _cn39 As System.Nullable(Of Decimal)
        Private _cn40 As System.Nullable(Of Decimal)
        Private _cn41 As System.Nullable(Of Decimal)
        Private _cn42 As System.Nullable(Of Decimal)
        Private _cn43 As System.Nullable(Of Decimal)
        Private _cn44 As System.Nullable(Of Decimal)
        Private _cn45 As System.Nullable(Of Decimal)
        Private _cn46 As System.Nullable(Of Decimal)
        Private _cn47 As System.Nullable(Of Decimal)
        Private _cn48 As System.Nullable(Of Decimal)
        Private _cn49 As System.Nullable(Of Decimal)
        Private _cn50 As System.Nullable(Of Decimal)
        Private _cn51 As System.Nullable(Of Decimal)
        Private _cn52 As System.Nullable(Of Decimal)
        Private _cn53 As System.Nullable(Of Decimal)
        Private _cn54 As System.Nullable(Of Decimal)
        Private _cn55 As System.Nullable(Of Decimal)
        Private _cn56 As System.Nullable(Of Decimal)
        Private _cn57 As System.Nullable(Of Decimal)
        Private _cn58 As System.Nullable(Of Decimal)
        Private _cn59 As System.Nullable(Of Decimal)
        Private _cn60 As System.Nullable(Of Decimal)
        Private _cn61 As System.Nullable(Of Decimal)
        Private _cn62 As System.Nullable(Of Decimal)
        Private _cn63 As System.Nullable(Of Decimal)
        Private _cn64 As System.Nullable(Of Decimal)
        Private _cn65 As System.Nullable(Of Decimal)
        Private _cn66 As System.Nullable(Of Decimal)
        Private _cn67 As System.Nullable(Of Decimal)
        Private _cn68 As System.Nullable(Of Decimal)
        Private _cn69 As System.Nullable(Of Decimal)
        Private _cn70 As System.Nullable(Of Decimal)
        Private _cn71 As System.Nullable(Of Decimal)
        Private _cn72 As System.Nullable(Of Decimal)
        Private _cn73 As System.Nullable(Of Decimal)
        Private _cn74 As System.Nullable(Of Decimal)
        Private _cn75 As System.Nullable(Of Decimal)
        Private _cn76 As System.Nullable(Of Decimal)
        Private _cn77 As System.Nullable(Of Decimal)
        Private _cn78 As System.Nullable(Of Decimal)
        Private _cn79 As System.Nullable(Of Decimal)
        Private _cn80 As System.Nullable(Of Decimal)
        Private _cn81 As System.Nullable(Of Decimal)
        Private _cn82 As System.Nullable(Of Decimal)
        Private _cn83 As System.Nullable(Of Decimal)
        Private _cn84 As System.Nullable(Of Decimal)
        Private _cn85 As System.Nullable(Of Decimal)
        Private _cn86 As System.Nullable(Of Decimal)
        Private _cn87 As System.Nullable(Of Decimal)
        Private _cn88 As System.Nullable(Of Decimal)
        Private _cn89 As System.Nullable(Of Decimal)
        Private _cn90 As System.Nullable(Of Decimal)
        Private _cn91 As System.Nullable(Of Decimal)
        Private _cn92 As System.Nullable(Of Decimal)
        Private _cn93 As System.Nullable(Of Decimal)
        Private _cn94 As System.Nullable(Of Decimal)
        Private _cn95 As System.Nullable(Of Decimal)
        Private _cn96 As System.Nullable(Of Decimal)
        Private _cn97 As System.Nullable(Of Decimal)
        Private _cn98 As System.Nullable(Of Decimal)
        Private _cn99 As System.Nullable(Of Decimal)
#End Region

        ''' <summary>
        ''' LINQ to SQL needs a public parameterless constructor to create one instance per row
        ''' before it fills the fields. An instance built in code starts with Guid.Empty,
        ''' DateTime.MinValue, 0 and Nothing until its properties are set.
        ''' </summary>
        Public Sub New()
            ' MyBase.New() runs Object's constructor, the same call VB inserts when the line is
            ' absent. The constructor sets no field, so every value keeps its type default.
            MyBase.New()
        End Sub

#Region " Public Properties "

        ''' <summary>
        ''' This column, like every other one here, has no IsPrimaryKey. That absence is what makes
        ''' the DataContext treat the class as read-only, and setting IsPrimaryKey on any column
        ''' changes that.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_OpportunityId", DbType:="UniqueIdentifier NOT NULL")> _
        Public Property OpportunityId() As System.Guid
            Get
                ' A query such as Where(Function(o) o.OpportunityId = id) is translated into SQL
                ' on this column and does not run this getter. The getter runs only on instances
                ' already in memory.
                Return _OpportunityId
            End Get
            Set(ByVal value As System.Guid)
                ' Guid equality compares all 16 bytes. The setters raise no change events, and the
                ' class does not implement INotifyPropertyChanging, so nothing outside learns of
                ' the assignment.
                If ((_OpportunityId = value) = False) Then
                    ' Equal Guids match in every byte, so for this property the guard gives the
                    ' same result as a direct assignment.
                    _OpportunityId = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' CanBeNull:=False tells LINQ to SQL that this column never holds NULL, in line with NOT
        ''' NULL in the DbType. NVarChar(128) limits Title to 128 UTF-16 code units.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_Title", DbType:="NVarChar(128) NOT NULL", CanBeNull:=False)> _
        Public Property Title() As String
            Get
                ' Strings are immutable, so handing out the stored reference lets no caller change
                ' the value held here.
                Return _Title
            End Get
            Set(ByVal value As String)
                ' The shared String.Equals compares ordinally and is case-sensitive, so "Deal"
                ' replaces "deal". It accepts Nothing on either side without throwing, and Nothing
                ' equals only Nothing.
                If Not (String.Equals(_Title, value)) Then
                    ' String.Equals differs from the VB = operator, which calls Nothing and ""
                    ' equal. Here, with the field at Nothing, assigning "" does store "".
                    _Title = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' EnteredDate and CloseDate are the only non-nullable dates in the class, so only they can
        ''' be compared or subtracted without a HasValue check. CloseDate - EnteredDate gives a
        ''' TimeSpan directly.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_EnteredDate", DbType:="DateTime NOT NULL")> _
        Public Property EnteredDate() As System.DateTime
            Get
                ' A value read from the view carries DateTimeKind.Unspecified, because SQL
                ' datetime stores no time zone.
                Return _EnteredDate
            End Get
            Set(ByVal value As System.DateTime)
                ' DateTime equality compares ticks only and ignores Kind. Assigning a Utc value
                ' over a Local value with the same ticks therefore leaves the old Kind in place.
                If ((_EnteredDate = value) = False) Then
                    ' A value assigned from DateTime.Now keeps its 100-nanosecond ticks in memory.
                    ' Only the database would cut it to datetime steps, so an assigned value can
                    ' be finer than any value read back.
                    _EnteredDate = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A query comparing o.CloseDate &lt; o.EnteredDate becomes a plain comparison of the two
        ''' columns in SQL. With both columns NOT NULL, no row drops out for lack of a value.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_CloseDate", DbType:="DateTime NOT NULL")> _
        Public Property CloseDate() As System.DateTime
            Get
                ' Inside a query, DateTime.Now compared with this property is translated to
                ' GETDATE(). The test then uses the database server's clock rather than the
                ' client's.
                Return _CloseDate
            End Get
            Set(ByVal value As System.DateTime)
                ' DateTime equality compares ticks, so 10:00:00.0070000 and 10:00:00.0071234
                ' differ here. SQL datetime would store both as 10:00:00.007.
                If ((_CloseDate = value) = False) Then
                    _CloseDate = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Amount is a non-nullable Decimal because the column is Money NOT NULL. Like the cn
        ''' columns, it reads back with at most four fractional digits.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_Amount", DbType:="Money NOT NULL")> _
        Public Property Amount() As Decimal
            Get
                ' Values read from money come back with four decimal places, so a stored 19.99
                ' prints as "19.9900" through ToString. A format such as "F2" or "C" gives two
                ' places.
                Return _Amount
            End Get
            Set(ByVal value As Decimal)
                ' Decimal equality ignores scale, so 5.0 and 5.00 count as equal. Setting 5.00
                ' over 5.0 keeps 5.0, and ToString still returns "5.0".
                If (_Amount = value) = False Then
                    ' Decimal is exact in base ten. With 0.3 stored, assigning 0.1 + 0.2 compares
                    ' equal and leaves the field as it was; the same sum in Double would not be
                    ' exactly 0.3.
                    _Amount = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' OrderBy on this Guid in a query becomes ORDER BY on a uniqueidentifier, which SQL Server
        ''' sorts by a different byte order than Guid.CompareTo. Rows sorted on the server and in
        ''' memory can therefore come out in different orders.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ContactId", DbType:="UniqueIdentifier NOT NULL")> _
        Public Property ContactId() As System.Guid
            Get
                ' Guid.ToString writes lowercase hex digits, while SQL Server renders
                ' uniqueidentifier text in uppercase. Comparing the two forms as strings needs a
                ' case-insensitive test, or parsing both into Guid values.
                Return _ContactId
            End Get
            Set(ByVal value As System.Guid)
                If (_ContactId = value) = False Then
                    _ContactId = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A lead source is optional. Nothing means the view row has NULL in this column.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_LeadSourceId", DbType:="UniqueIdentifier")> _
        Public Property LeadSourceId() As System.Nullable(Of System.Guid)
            Get
                ' Reading .Value on this property when it holds Nothing throws
                ' InvalidOperationException. GetValueOrDefault returns Guid.Empty instead, which
                ' merges a missing lead source with an empty one.
                Return _LeadSourceId
            End Get
            Set(ByVal value As System.Nullable(Of System.Guid))
                ' Nullable(Of Guid).Equals treats Nothing as equal only to Nothing, and Nothing as
                ' different from every Guid, including Guid.Empty. Two values with content compare
                ' as Guids. Neither side being Nothing causes an exception.
                If (_LeadSourceId.Equals(value) = false) Then
                    _LeadSourceId = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Of the identifier columns after ContactId, only AccountId is NOT NULL. A filter on it
        ''' therefore needs no HasValue test, unlike LeadSourceId, ProductId, SalesStageId, OwnerID,
        ''' LeadID or FormID.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_AccountId", DbType:="UniqueIdentifier NOT NULL")> _
        Public Property AccountId() As System.Guid
            Get
                ' A Join from this view to another mapped table on AccountId is translated into an
                ' SQL join and needs no primary key on this class. Keys matter to tracking and
                ' identity, not to joins.
                Return _AccountId
            End Get
            Set(ByVal value As System.Guid)
                If (_AccountId = value) = False Then
                    _AccountId = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Where(Function(o) o.ProductId.HasValue) becomes an IS NOT NULL test in SQL. That is how
        ''' a query separates rows that have a product from rows that do not.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ProductId", DbType:="UniqueIdentifier")> _
        Public Property ProductId() As System.Nullable(Of System.Guid)
            Get
                ' In VB, ProductId = someGuid gives a Nullable(Of Boolean) that is Nothing when
                ' ProductId is Nothing, and an If treats that Nothing as False.
                Return _ProductId
            End Get
            Set(ByVal value As System.Nullable(Of System.Guid))
                If (_ProductId.Equals(value) = false) Then
                    _ProductId = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Rows with NULL here drop out of an inner join on SalesStageId. A query that joins
        ''' another table by this column can therefore return fewer rows than the view holds.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_SalesStageId", DbType:="UniqueIdentifier")> _
        Public Property SalesStageId() As System.Nullable(Of System.Guid)
            Get
                ' GetValueOrDefault(fallback) returns fallback only when the property is Nothing,
                ' so a stored Guid.Empty still comes back as Guid.Empty.
                Return _SalesStageId
            End Get
            Set(ByVal value As System.Nullable(Of System.Guid))
                If (_SalesStageId.Equals(value) = false) Then
                    _SalesStageId = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Without CanBeNull, LINQ to SQL assumes the column may be NULL, which matches the DbType
        ''' lacking NOT NULL. NVarChar(2048) holds at most 2048 UTF-16 code units.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_Description", DbType:="NVarChar(2048)")> _
        Public Property Description() As String
            Get
                ' nvarchar counts UTF-16 code units. A character outside the Basic Multilingual
                ' Plane, such as most emoji, uses two of the 2048 places, and Description.Length
                ' counts it as 2.
                Return _Description
            End Get
            Set(ByVal value As String)
                ' Precomposed é (U+00E9) and e followed by a combining accent (U+0065 U+0301) look
                ' the same but differ ordinally. Assigning one over the other therefore replaces
                ' the stored value.
                If (String.Equals(_Description, value) = False) Then
                    _Description = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Nullable(Of DateTime).Equals uses DateTime equality once both sides have values. Kind is
        ''' ignored here just as it is for EnteredDate, and Nothing equals only Nothing.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_LastEditDate", DbType:="DateTime")> _
        Public Property LastEditDate() As System.Nullable(Of System.DateTime)
            Get
                ' In an ascending query sort on LastEditDate, SQL Server places rows with NULL
                ' first, since it orders NULL below every value.
                Return _LastEditDate
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                ' A value read back from the column and a DateTime.Now taken at the same moment
                ' almost never compare equal here. The read value sits on a datetime step, while
                ' Now carries 100-nanosecond ticks.
                If (_LastEditDate.Equals(value) = false) Then
                    _LastEditDate = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' ToUniversalTime treats a value of Unspecified kind as local time, and ToLocalTime treats
        ''' it as UTC. The zone these values were written in has to be known before converting them.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_CreationDate", DbType:="DateTime")> _
        Public Property CreationDate() As System.Nullable(Of System.DateTime)
            Get
                ' In VB, CreationDate < LastEditDate gives Nothing when either side is Nothing,
                ' and If treats that as False. A missing date therefore never counts as earlier or
                ' later.
                Return _CreationDate
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_CreationDate.Equals(value) = false) Then
                    _CreationDate = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' NextStep has the same 2048-unit limit and NULL handling as Description.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_NextStep", DbType:="NVarChar(2048)")> _
        Public Property NextStep() As String
            Get
                ' SQL Server ignores trailing spaces in = comparisons, so a query testing NextStep
                ' = "Call" also matches a stored "Call ". String.Equals here treats those two
                ' values as different.
                Return _NextStep
            End Get
            Set(ByVal value As String)
                ' The ordinal test here is case-sensitive. A query filter on NextStep runs under
                ' the column's collation, which decides on the server whether "call" matches
                ' "Call".
                If (String.Equals(_NextStep, value) = False) Then
                    _NextStep = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' DetailsStamp is nullable datetime and follows the same 1/300-second storage steps as the
        ''' cd columns.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_DetailsStamp", DbType:="DateTime")> _
        Public Property DetailsStamp() As System.Nullable(Of System.DateTime)
            Get
                ' For example, 23:59:59.998 reads back as 23:59:59.997, and 23:59:59.999 rolls
                ' over to midnight of the next day.
                Return _DetailsStamp
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_DetailsStamp.Equals(value) = false) Then
                    _DetailsStamp = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' OwnerID, LeadID and FormID are optional uniqueidentifier columns. Nothing means NULL in
        ''' the view, which is distinct from Guid.Empty.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_OwnerID", DbType:="UniqueIdentifier")> _
        Public Property OwnerID() As System.Nullable(Of System.Guid)
            Get
                ' An SQL equality test against NULL is never true, so a query comparing OwnerID
                ' with any Guid leaves out rows without an owner. Those rows need their own
                ' HasValue test.
                Return _OwnerID
            End Get
            Set(ByVal value As System.Nullable(Of System.Guid))
                If (_OwnerID.Equals(value) = false) Then
                    _OwnerID = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Distinct over LeadID in a query returns NULL as a single entry, since SQL DISTINCT
        ''' treats all NULLs as duplicates of each other.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_LeadID", DbType:="UniqueIdentifier")> _
        Public Property LeadID() As System.Nullable(Of System.Guid)
            Get
                ' The getter returns a copy of the Nullable structure, so the stored value changes
                ' only through the setter.
                Return _LeadID
            End Get
            Set(ByVal value As System.Nullable(Of System.Guid))
                If (_LeadID.Equals(value) = false) Then
                    _LeadID = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' GroupBy on FormID in a query puts every row with NULL into one group whose Key is
        ''' Nothing.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_FormID", DbType:="UniqueIdentifier")> _
        Public Property FormID() As System.Nullable(Of System.Guid)
            Get
                Return _FormID
            End Get
            Set(ByVal value As System.Nullable(Of System.Guid))
                If (_FormID.Equals(value) = false) Then
                    _FormID = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' nvarchar(max) holds up to 1,073,741,823 characters. A value read in full becomes one
        ''' String in memory.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct00", DbType:="NVarChar(max)")> _
        Public Property ct00() As String
            Get
                ' Materializing whole OpportunitiesView objects reads all 318 mapped columns of
                ' each row, including every nvarchar(max) value. A Select that projects only the
                ' needed properties makes LINQ to SQL fetch just those columns.
                Return _ct00
            End Get
            Set(ByVal value As String)
                ' The comparison here is ordinal and case-sensitive, just as it is for Title.
                If (String.Equals(_ct00, value) = False) Then
                    _ct00 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' No Name is given in the Column attribute, so the view column read is the one named like
        ''' the property, ct01 here. Renaming a property changes the column name in the generated
        ''' SQL.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct01", DbType:="NVarChar(max)")> _
        Public Property ct01() As String
            Get
                Return _ct01
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct01, value) = False) Then
                    _ct01 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' With "ABC" stored, assigning "abc" replaces it, because an ordinal comparison sees a
        ''' different code unit for each letter.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct02", DbType:="NVarChar(max)")> _
        Public Property ct02() As String
            Get
                Return _ct02
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct02, value) = False) Then
                    _ct02 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' With the field at Nothing, assigning "" stores "", and the reverse also replaces the
        ''' value. Code testing ct03 = "" in VB sees both as equal, while ct03 Is Nothing tells them
        ''' apart.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct03", DbType:="NVarChar(max)")> _
        Public Property ct03() As String
            Get
                Return _ct03
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct03, value) = False) Then
                    _ct03 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' ct04.Contains(text) inside a query is translated to an SQL LIKE test. Its case rule then
        ''' comes from the column's collation, not from the ordinal comparison in this setter.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct04", DbType:="NVarChar(max)")> _
        Public Property ct04() As String
            Get
                Return _ct04
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct04, value) = False) Then
                    _ct04 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' StartsWith on this property inside a query also becomes LIKE with a trailing wildcard.
        ''' It matches values that begin with the given text under the server's collation.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct05", DbType:="NVarChar(max)")> _
        Public Property ct05() As String
            Get
                Return _ct05
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct05, value) = False) Then
                    _ct05 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Testing ct06 Is Nothing inside a query becomes IS NULL in SQL, which finds exactly the
        ''' rows that read back as Nothing here.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct06", DbType:="NVarChar(max)")> _
        Public Property ct06() As String
            Get
                Return _ct06
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct06, value) = False) Then
                    _ct06 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' VB's &amp; operator treats Nothing as "", so ct07 &amp; "x" gives "x" when ct07 is
        ''' Nothing. ct07.Length on the same instance throws NullReferenceException.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct07", DbType:="NVarChar(max)")> _
        Public Property ct07() As String
            Get
                Return _ct07
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct07, value) = False) Then
                    _ct07 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' String.IsNullOrEmpty(ct08) is True for both Nothing and "", two values this setter keeps
        ''' apart.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct08", DbType:="NVarChar(max)")> _
        Public Property ct08() As String
            Get
                Return _ct08
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct08, value) = False) Then
                    _ct08 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning a different String object with the same characters leaves the old reference in
        ''' place, because String.Equals compares content, not identity.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct09", DbType:="NVarChar(max)")> _
        Public Property ct09() As String
            Get
                Return _ct09
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct09, value) = False) Then
                    _ct09 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Line endings count in the ordinal test. "a" &amp; vbCrLf and "a" &amp; vbLf differ, so
        ''' swapping one for the other replaces the stored value.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct10", DbType:="NVarChar(max)")> _
        Public Property ct10() As String
            Get
                Return _ct10
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct10, value) = False) Then
                    _ct10 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A character outside the Basic Multilingual Plane is a surrogate pair. One emoji
        ''' therefore gives Length 2 here and takes two of the column's 1,073,741,823 units.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct11", DbType:="NVarChar(max)")> _
        Public Property ct11() As String
            Get
                Return _ct11
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct11, value) = False) Then
                    _ct11 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' The comparison does no culture-aware folding: "straße" and "strasse" differ here, while
        ''' a culture-aware String.Compare may call them equal.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct12", DbType:="NVarChar(max)")> _
        Public Property ct12() As String
            Get
                Return _ct12
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct12, value) = False) Then
                    _ct12 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A value of only spaces is neither Nothing nor "". String.IsNullOrEmpty returns False for
        ''' "   ", while String.IsNullOrWhiteSpace returns True.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct13", DbType:="NVarChar(max)")> _
        Public Property ct13() As String
            Get
                Return _ct13
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct13, value) = False) Then
                    _ct13 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' ToUpper on this property inside a query runs as SQL UPPER. The upper-casing then follows
        ''' the server's rules rather than the client's current culture.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct14", DbType:="NVarChar(max)")> _
        Public Property ct14() As String
            Get
                Return _ct14
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct14, value) = False) Then
                    _ct14 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Substring inside a query becomes SQL SUBSTRING, whose positions start at 1. The
        ''' translation shifts the zero-based .NET start, so ct15.Substring(0, 3) still asks for the
        ''' first three characters.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct15", DbType:="NVarChar(max)")> _
        Public Property ct15() As String
            Get
                Return _ct15
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct15, value) = False) Then
                    _ct15 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' OrderBy on this property in a query sorts under the column collation. OrderBy over
        ''' instances already in memory uses the current culture's comparer, so the two orders can
        ''' differ for mixed-case or accented values.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct16", DbType:="NVarChar(max)")> _
        Public Property ct16() As String
            Get
                Return _ct16
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct16, value) = False) Then
                    _ct16 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' The field holds the whole column value at once. Since each UTF-16 code unit takes two
        ''' bytes, a value near the nvarchar(max) limit needs about 2 GB for this one String.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct17", DbType:="NVarChar(max)")> _
        Public Property ct17() As String
            Get
                Return _ct17
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct17, value) = False) Then
                    _ct17 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Normalizing both strings with String.Normalize before assigning makes composed and
        ''' decomposed forms of the same text compare equal here. Without it they count as different
        ''' values.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct18", DbType:="NVarChar(max)")> _
        Public Property ct18() As String
            Get
                Return _ct18
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct18, value) = False) Then
                    _ct18 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Trailing spaces count here: with "x" stored, assigning "x " replaces it. An SQL equality
        ''' test on the column treats the two as the same.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct19", DbType:="NVarChar(max)")> _
        Public Property ct19() As String
            Get
                Return _ct19
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct19, value) = False) Then
                    _ct19 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' The attributes relate ct20, cn20 and cd20 in no way. Each maps its own view column, and
        ''' one row can hold a value in one and NULL in the others.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct20", DbType:="NVarChar(max)")> _
        Public Property ct20() As String
            Get
                Return _ct20
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct20, value) = False) Then
                    _ct20 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Because the test is ordinal, its result does not depend on the thread's current culture.
        ''' The same pair of strings gives the same outcome on every machine.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct21", DbType:="NVarChar(max)")> _
        Public Property ct21() As String
            Get
                Return _ct21
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct21, value) = False) Then
                    _ct21 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_ct22", DbType:="NVarChar(max)")> _
        Public Property ct22() As String
            Get
                Return _ct22
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct22, value) = False) Then
                    _ct22 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_ct23", DbType:="NVarChar(max)")> _
        Public Property ct23() As String
            Get
                Return _ct23
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct23, value) = False) Then
                    _ct23 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' The getter returns the stored String object itself. Two reads compared with Is give True
        ''' until the setter stores a different object.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct24", DbType:="NVarChar(max)")> _
        Public Property ct24() As String
            Get
                Return _ct24
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct24, value) = False) Then
                    _ct24 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Trim removes leading and trailing white space, including tabs and line breaks. Assigning
        ''' ct25.Trim() can therefore turn a value of only white space into "", which this setter
        ''' stores as a change.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct25", DbType:="NVarChar(max)")> _
        Public Property ct25() As String
            Get
                Return _ct25
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct25, value) = False) Then
                    _ct25 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A query such as Where(Function(o) o.ct26.Length &gt; 0) runs the length test on the
        ''' server. NULL rows drop out there, whereas Length on Nothing in memory would throw.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct26", DbType:="NVarChar(max)")> _
        Public Property ct26() As String
            Get
                Return _ct26
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct26, value) = False) Then
                    _ct26 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Two instances read for the same row can hold separate String objects with equal content.
        ''' Comparing their ct27 values therefore needs String.Equals or =, not Is.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct27", DbType:="NVarChar(max)")> _
        Public Property ct27() As String
            Get
                Return _ct27
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct27, value) = False) Then
                    _ct27 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' With &amp; in memory, ct28 &amp; ct29 gives "" when both are Nothing, so the result
        ''' alone cannot show whether either column had a value.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct28", DbType:="NVarChar(max)")> _
        Public Property ct28() As String
            Get
                Return _ct28
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct28, value) = False) Then
                    _ct28 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_ct29", DbType:="NVarChar(max)")> _
        Public Property ct29() As String
            Get
                Return _ct29
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct29, value) = False) Then
                    _ct29 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' String.Compare(ct30, other, StringComparison.Ordinal) orders values by code unit, the
        ''' same basis this setter uses for equality. By that order "Z" sorts before "a".
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct30", DbType:="NVarChar(max)")> _
        Public Property ct30() As String
            Get
                Return _ct30
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct30, value) = False) Then
                    _ct30 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_ct31", DbType:="NVarChar(max)")> _
        Public Property ct31() As String
            Get
                Return _ct31
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct31, value) = False) Then
                    _ct31 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Writing to this property changes only this instance. The class has no key and no change
        ''' tracking, so no SubmitChanges picks the change up, and a fresh query returns the view's
        ''' own value.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct32", DbType:="NVarChar(max)")> _
        Public Property ct32() As String
            Get
                Return _ct32
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct32, value) = False) Then
                    _ct32 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Ordinal equality counts invisible characters such as the zero-width joiner as real code
        ''' units, so two values that print the same can still differ here.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct33", DbType:="NVarChar(max)")> _
        Public Property ct33() As String
            Get
                Return _ct33
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct33, value) = False) Then
                    _ct33 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_ct34", DbType:="NVarChar(max)")> _
        Public Property ct34() As String
            Get
                Return _ct34
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct34, value) = False) Then
                    _ct34 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_ct35", DbType:="NVarChar(max)")> _
        Public Property ct35() As String
            Get
                Return _ct35
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct35, value) = False) Then
                    _ct35 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Case pairs beyond ASCII, such as "Ä" and "ä", also count as different under ordinal
        ''' equality. Assigning one over the other replaces the stored value.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct36", DbType:="NVarChar(max)")> _
        Public Property ct36() As String
            Get
                Return _ct36
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct36, value) = False) Then
                    _ct36 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A copy padded with PadRight differs ordinally from the original, so assigning it
        ''' replaces the stored value, even though SQL equality would see no change.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct37", DbType:="NVarChar(max)")> _
        Public Property ct37() As String
            Get
                Return _ct37
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct37, value) = False) Then
                    _ct37 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' White space other than the plain space, such as a tab or a no-break space (U+00A0), is a
        ''' separate code unit. "a b" written with a no-break space differs from "a b" written with
        ''' a plain one.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct38", DbType:="NVarChar(max)")> _
        Public Property ct38() As String
            Get
                Return _ct38
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct38, value) = False) Then
                    _ct38 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_ct39", DbType:="NVarChar(max)")> _
        Public Property ct39() As String
            Get
                Return _ct39
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct39, value) = False) Then
                    _ct39 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A value read as "" stays "" through this class. Nothing here converts empty strings to
        ''' Nothing, either on read or on assignment.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct40", DbType:="NVarChar(max)")> _
        Public Property ct40() As String
            Get
                Return _ct40
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct40, value) = False) Then
                    _ct40 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_ct41", DbType:="NVarChar(max)")> _
        Public Property ct41() As String
            Get
                Return _ct41
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct41, value) = False) Then
                    _ct41 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Contains in memory on a String is ordinal, so ct42.Contains("abc") misses "ABC". The
        ''' same call inside a query uses LIKE under the collation and may match it.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct42", DbType:="NVarChar(max)")> _
        Public Property ct42() As String
            Get
                Return _ct42
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct42, value) = False) Then
                    _ct42 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_ct43", DbType:="NVarChar(max)")> _
        Public Property ct43() As String
            Get
                Return _ct43
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct43, value) = False) Then
                    _ct43 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' EndsWith in memory with a String argument is culture-sensitive, unlike Contains, so the
        ''' two can treat the same characters differently.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct44", DbType:="NVarChar(max)")> _
        Public Property ct44() As String
            Get
                Return _ct44
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct44, value) = False) Then
                    _ct44 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_ct45", DbType:="NVarChar(max)")> _
        Public Property ct45() As String
            Get
                Return _ct45
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct45, value) = False) Then
                    _ct45 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Comparing ct46 with = in VB follows the Option Compare setting of the calling file,
        ''' while this setter always compares ordinally. Under Option Compare Text the two disagree
        ''' on case.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct46", DbType:="NVarChar(max)")> _
        Public Property ct46() As String
            Get
                Return _ct46
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct46, value) = False) Then
                    _ct46 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_ct47", DbType:="NVarChar(max)")> _
        Public Property ct47() As String
            Get
                Return _ct47
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct47, value) = False) Then
                    _ct47 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' String.Format and interpolation print Nothing as an empty string, the same as "". Logged
        ''' output therefore cannot show which of the two was stored.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct48", DbType:="NVarChar(max)")> _
        Public Property ct48() As String
            Get
                Return _ct48
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct48, value) = False) Then
                    _ct48 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_ct49", DbType:="NVarChar(max)")> _
        Public Property ct49() As String
            Get
                Return _ct49
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct49, value) = False) Then
                    _ct49 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' DbType spells the type "money" here and "Money" on Amount. SQL Server type names are
        ''' case-insensitive, so both map the same type.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn00", DbType:="money")> _
        Public Property cn00() As System.Nullable(Of Decimal)
            Get
                ' Calling .Value on cn00 when it holds Nothing throws InvalidOperationException.
                ' GetValueOrDefault() returns 0 instead, which merges a NULL with a real zero.
                Return _cn00
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                ' Nullable(Of Decimal).Equals ignores scale once both sides have values, so 5.0
                ' equals 5.00 and the old scale stays. Nothing equals only Nothing, which means 0
                ' and Nothing stay distinct.
                If (_cn00.Equals(value) = False) Then
                    _cn00 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' If(cn01, 0D) in VB gives the stored amount, or 0 when the column was NULL. It turns the
        ''' Nullable into a plain Decimal for arithmetic.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn01", DbType:="money")> _
        Public Property cn01() As System.Nullable(Of Decimal)
            Get
                Return _cn01
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If (_cn01.Equals(value) = False) Then
                    _cn01 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' VB lifts arithmetic over Nullable, so cn01 + cn02 is Nothing when either side is
        ''' Nothing. With cn01 = 10.0000 and cn02 = Nothing, the sum is Nothing, not 10.0000.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn02", DbType:="money")> _
        Public Property cn02() As System.Nullable(Of Decimal)
            Get
                Return _cn02
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If (_cn02.Equals(value) = False) Then
                    _cn02 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cn03 &gt; 100 gives Nothing when cn03 is Nothing, and an If treats that as False. A NULL
        ''' amount therefore fails both cn03 &gt; 100 and cn03 &lt;= 100.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn03", DbType:="money")> _
        Public Property cn03() As System.Nullable(Of Decimal)
            Get
                Return _cn03
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If (_cn03.Equals(value) = False) Then
                    _cn03 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' In a query, rows with NULL here match neither o.cn04 &gt; 0 nor o.cn04 &lt;= 0, since
        ''' SQL comparisons with NULL are never true. Covering every row needs a third test on
        ''' HasValue.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn04", DbType:="money")> _
        Public Property cn04() As System.Nullable(Of Decimal)
            Get
                Return _cn04
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If (_cn04.Equals(value) = False) Then
                    _cn04 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Sum over cn05 in a query runs SQL SUM, which skips NULLs and returns NULL when no value
        ''' is left, so the result can be Nothing. Enumerable.Sum over the same values in memory
        ''' gives 0 instead.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn05", DbType:="money")> _
        Public Property cn05() As System.Nullable(Of Decimal)
            Get
                Return _cn05
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If (_cn05.Equals(value) = False) Then
                    _cn05 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Average in a query runs SQL AVG, and AVG over money returns money, so the values 1, 1
        ''' and 2 average to 1.3333. The same values averaged in memory as Decimal give
        ''' 1.3333333333333333333333333333.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn06", DbType:="money")> _
        Public Property cn06() As System.Nullable(Of Decimal)
            Get
                Return _cn06
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If (_cn06.Equals(value) = False) Then
                    _cn06 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Max and Min in a query ignore NULL and return Nothing when every row is NULL. When
        ''' sorting in memory, Nullable.Compare likewise places Nothing below any value.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn07", DbType:="money")> _
        Public Property cn07() As System.Nullable(Of Decimal)
            Get
                Return _cn07
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If (_cn07.Equals(value) = False) Then
                    _cn07 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Math.Round(value, 2) on Decimal rounds halves to even by default, so 2.345 becomes 2.34
        ''' and 2.355 becomes 2.36. MidpointRounding.AwayFromZero gives 2.35 and 2.36.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn08", DbType:="money")> _
        Public Property cn08() As System.Nullable(Of Decimal)
            Get
                Return _cn08
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If (_cn08.Equals(value) = False) Then
                    _cn08 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Any value the view casts to money is rounded to four places, so 2.34567 becomes 2.3457
        ''' before it reaches this field.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn09", DbType:="money")> _
        Public Property cn09() As System.Nullable(Of Decimal)
            Get
                Return _cn09
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If (_cn09.Equals(value) = False) Then
                    _cn09 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Nullable(Of Decimal).ToString returns "" when there is no value. Formatting cn10 for
        ''' display therefore shows a blank for NULL without throwing.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn10", DbType:="money")> _
        Public Property cn10() As System.Nullable(Of Decimal)
            Get
                Return _cn10
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If (_cn10.Equals(value) = False) Then
                    _cn10 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Decimal multiplication adds the scales of its operands, so 1.2500 * 2.0000 gives
        ''' 2.50000000 and ToString shows eight decimals. Decimal.Round trims the result back.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn11", DbType:="money")> _
        Public Property cn11() As System.Nullable(Of Decimal)
            Get
                Return _cn11
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If (_cn11.Equals(value) = False) Then
                    _cn11 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Converting cn12 to Double with CDbl loses exactness, because 0.1 has no exact binary
        ''' form. Sums done in Double can differ from Decimal sums in the last places.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn12", DbType:="money")> _
        Public Property cn12() As System.Nullable(Of Decimal)
            Get
                Return _cn12
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If (_cn12.Equals(value) = False) Then
                    _cn12 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Equality ignores scale, so 1250.7500 = 1250.75 is True in VB. Comparing a read value
        ''' with a literal needs no padding to four decimals.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn13", DbType:="money")> _
        Public Property cn13() As System.Nullable(Of Decimal)
            Get
                Return _cn13
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If (_cn13.Equals(value) = False) Then
                    _cn13 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Count(Function(o) o.cn14.HasValue) in a query counts only the rows whose column is not
        ''' NULL, as SQL COUNT over the column also does.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn14", DbType:="money")> _
        Public Property cn14() As System.Nullable(Of Decimal)
            Get
                Return _cn14
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If (_cn14.Equals(value) = False) Then
                    _cn14 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' SUM over money returns money in SQL. A query summing values near the top of the range
        ''' fails with an arithmetic overflow on the server rather than returning a larger Decimal.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn15", DbType:="money")> _
        Public Property cn15() As System.Nullable(Of Decimal)
            Get
                Return _cn15
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If (_cn15.Equals(value) = False) Then
                    _cn15 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Decimal.Floor and Decimal.Truncate differ for negatives: -1.5 floors to -2 and truncates
        ''' to -1. This matters for money columns holding negative values.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn16", DbType:="money")> _
        Public Property cn16() As System.Nullable(Of Decimal)
            Get
                Return _cn16
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If (_cn16.Equals(value) = False) Then
                    _cn16 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Dividing a read value such as 10.0000 by 3 in memory gives
        ''' 3.3333333333333333333333333333, with far more decimals than money keeps.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn17", DbType:="money")> _
        Public Property cn17() As System.Nullable(Of Decimal)
            Get
                Return _cn17
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If (_cn17.Equals(value) = False) Then
                    _cn17 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Passing cn18 to String.Format prints nothing for Nothing, because the Nullable boxes to
        ''' Nothing and String.Format writes null arguments as empty text.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn18", DbType:="money")> _
        Public Property cn18() As System.Nullable(Of Decimal)
            Get
                Return _cn18
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If (_cn18.Equals(value) = False) Then
                    _cn18 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' In a query, o.cn19 = 0 matches only rows whose value is zero. Rows with NULL need o.cn19
        ''' Is Nothing, as SQL never treats NULL as equal to 0.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn19", DbType:="money")> _
        Public Property cn19() As System.Nullable(Of Decimal)
            Get
                Return _cn19
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If (_cn19.Equals(value) = False) Then
                    _cn19 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Values in the cd columns come back in the 1/300-second steps of SQL datetime. A DateTime
        ''' assigned here with finer precision will not match the same column read again.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd00", DbType:="DateTime")> _
        Public Property cd00() As System.Nullable(Of System.DateTime)
            Get
                ' The getter returns whatever the setter or a query last stored and applies no
                ' rounding itself. A value assigned in code keeps its full precision.
                Return _cd00
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                ' DateTime equality inside Nullable.Equals ignores Kind, so only the ticks decide
                ' whether the value is stored.
                If (_cd00.Equals(value) = False) Then
                    _cd00 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Rounding examples: 12:30:45.001 reads back as 12:30:45.000, and 12:30:45.002 reads back
        ''' as 12:30:45.003.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd01", DbType:="DateTime")> _
        Public Property cd01() As System.Nullable(Of System.DateTime)
            Get
                Return _cd01
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd01.Equals(value) = False) Then
                    _cd01 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A value from DateTime.Now carries 100-nanosecond ticks, and one datetime step of 1/300
        ''' second spans about 33,333 of them. Times that look equal therefore seldom share ticks.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd02", DbType:="DateTime")> _
        Public Property cd02() As System.Nullable(Of System.DateTime)
            Get
                Return _cd02
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd02.Equals(value) = False) Then
                    _cd02 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' More rounding examples: 08:00:00.004 becomes 08:00:00.003, 08:00:00.006 becomes
        ''' 08:00:00.007, and 08:00:00.009 becomes 08:00:00.010.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd03", DbType:="DateTime")> _
        Public Property cd03() As System.Nullable(Of System.DateTime)
            Get
                Return _cd03
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd03.Equals(value) = False) Then
                    _cd03 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' 23:59:59.999 converted to datetime rounds up to midnight of the next day, so an upper
        ''' bound written that way and compared as datetime also takes in that midnight. A strict
        ''' &lt; on the next day's midnight does not depend on the rounding.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd04", DbType:="DateTime")> _
        Public Property cd04() As System.Nullable(Of System.DateTime)
            Get
                Return _cd04
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd04.Equals(value) = False) Then
                    _cd04 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' In a query, .Year on this property becomes DATEPART on the server. Rows with NULL give
        ''' no year, so they fail any test on it.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd05", DbType:="DateTime")> _
        Public Property cd05() As System.Nullable(Of System.DateTime)
            Get
                Return _cd05
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd05.Equals(value) = False) Then
                    _cd05 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Read values have Unspecified kind, and DateTime comparison ignores kind. Comparing cd06
        ''' with DateTime.UtcNow therefore compares raw ticks with no zone correction.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd06", DbType:="DateTime")> _
        Public Property cd06() As System.Nullable(Of System.DateTime)
            Get
                Return _cd06
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd06.Equals(value) = False) Then
                    _cd06 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' GetValueOrDefault on cd07 returns DateTime.MinValue for Nothing. No row of this column
        ''' can hold that value, so it marks a NULL or unset field without ambiguity.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd07", DbType:="DateTime")> _
        Public Property cd07() As System.Nullable(Of System.DateTime)
            Get
                Return _cd07
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd07.Equals(value) = False) Then
                    _cd07 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' OrderBy on cd08 in memory uses the default Nullable comparer, which puts Nothing first.
        ''' An ascending sort in memory therefore agrees with SQL Server on where NULL goes.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd08", DbType:="DateTime")> _
        Public Property cd08() As System.Nullable(Of System.DateTime)
            Get
                Return _cd08
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd08.Equals(value) = False) Then
                    _cd08 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' DateTime.Parse on text without an offset yields Unspecified kind, the same as values
        ''' read here. Parsed and read values then compare without any zone shift.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd09", DbType:="DateTime")> _
        Public Property cd09() As System.Nullable(Of System.DateTime)
            Get
                Return _cd09
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd09.Equals(value) = False) Then
                    _cd09 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' In a query, cd10.Value.AddDays(1) becomes DATEADD on the server, and the result stays in
        ''' datetime steps.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd10", DbType:="DateTime")> _
        Public Property cd10() As System.Nullable(Of System.DateTime)
            Get
                Return _cd10
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd10.Equals(value) = False) Then
                    _cd10 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Max over cd11 in a query returns Nothing when every row is NULL. Max in memory over the
        ''' same Nullable values also returns Nothing.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd11", DbType:="DateTime")> _
        Public Property cd11() As System.Nullable(Of System.DateTime)
            Get
                Return _cd11
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd11.Equals(value) = False) Then
                    _cd11 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Rounding near a second boundary: .990 and .991 keep .990, .992 to .994 become .993, and
        ''' .995 to .998 become .997.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd12", DbType:="DateTime")> _
        Public Property cd12() As System.Nullable(Of System.DateTime)
            Get
                Return _cd12
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd12.Equals(value) = False) Then
                    _cd12 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd13", DbType:="DateTime")> _
        Public Property cd13() As System.Nullable(Of System.DateTime)
            Get
                Return _cd13
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd13.Equals(value) = False) Then
                    _cd13 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd14", DbType:="DateTime")> _
        Public Property cd14() As System.Nullable(Of System.DateTime)
            Get
                Return _cd14
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd14.Equals(value) = False) Then
                    _cd14 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd15", DbType:="DateTime")> _
        Public Property cd15() As System.Nullable(Of System.DateTime)
            Get
                Return _cd15
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd15.Equals(value) = False) Then
                    _cd15 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' .Date on the value in memory drops the time and keeps the kind. For 14:20:00.007,
        ''' cd16.Value.Date gives midnight of the same day with DateTimeKind.Unspecified.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd16", DbType:="DateTime")> _
        Public Property cd16() As System.Nullable(Of System.DateTime)
            Get
                Return _cd16
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd16.Equals(value) = False) Then
                    _cd16 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Day and month parts in memory follow the stored value as it is. With Unspecified kind no
        ''' zone shift happens, so a late-evening time stays on its own day.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd17", DbType:="DateTime")> _
        Public Property cd17() As System.Nullable(Of System.DateTime)
            Get
                Return _cd17
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd17.Equals(value) = False) Then
                    _cd17 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd18", DbType:="DateTime")> _
        Public Property cd18() As System.Nullable(Of System.DateTime)
            Get
                Return _cd18
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd18.Equals(value) = False) Then
                    _cd18 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' GroupBy on cd19 in a query groups by the full datetime value, so rows at 10:00:00.003
        ''' and 10:00:00.007 land in different groups. Grouping by .Date instead gathers a whole
        ''' day.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd19", DbType:="DateTime")> _
        Public Property cd19() As System.Nullable(Of System.DateTime)
            Get
                Return _cd19
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd19.Equals(value) = False) Then
                    _cd19 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Rows whose cd20 is NULL match neither o.cd20 &lt; limit nor o.cd20 &gt;= limit in a
        ''' query. Listing every row needs a third test for Is Nothing.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd20", DbType:="DateTime")> _
        Public Property cd20() As System.Nullable(Of System.DateTime)
            Get
                Return _cd20
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd20.Equals(value) = False) Then
                    _cd20 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' The getter hands out a copy of the Nullable(Of DateTime). Calling AddHours on the
        ''' returned value yields a new value and leaves the field as it was.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd21", DbType:="DateTime")> _
        Public Property cd21() As System.Nullable(Of System.DateTime)
            Get
                Return _cd21
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd21.Equals(value) = False) Then
                    _cd21 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' For example, with 09:15:00.0030000 assigned, assigning 09:15:00.0030001 replaces the
        ''' value, because the ticks differ by one.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd22", DbType:="DateTime")> _
        Public Property cd22() As System.Nullable(Of System.DateTime)
            Get
                Return _cd22
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd22.Equals(value) = False) Then
                    _cd22 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd23", DbType:="DateTime")> _
        Public Property cd23() As System.Nullable(Of System.DateTime)
            Get
                Return _cd23
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd23.Equals(value) = False) Then
                    _cd23 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd24", DbType:="DateTime")> _
        Public Property cd24() As System.Nullable(Of System.DateTime)
            Get
                Return _cd24
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd24.Equals(value) = False) Then
                    _cd24 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' The top rounding case changes the hour on read: 14:59:59.999 becomes 15:00:00.000.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd25", DbType:="DateTime")> _
        Public Property cd25() As System.Nullable(Of System.DateTime)
            Get
                Return _cd25
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd25.Equals(value) = False) Then
                    _cd25 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' The setter's test and the VB = operator disagree for two Nothing values: Nullable.Equals
        ''' gives True, while = gives Nothing.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd26", DbType:="DateTime")> _
        Public Property cd26() As System.Nullable(Of System.DateTime)
            Get
                Return _cd26
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd26.Equals(value) = False) Then
                    _cd26 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd27", DbType:="DateTime")> _
        Public Property cd27() As System.Nullable(Of System.DateTime)
            Get
                Return _cd27
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd27.Equals(value) = False) Then
                    _cd27 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd28", DbType:="DateTime")> _
        Public Property cd28() As System.Nullable(Of System.DateTime)
            Get
                Return _cd28
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd28.Equals(value) = False) Then
                    _cd28 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd29", DbType:="DateTime")> _
        Public Property cd29() As System.Nullable(Of System.DateTime)
            Get
                Return _cd29
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd29.Equals(value) = False) Then
                    _cd29 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Comparison operators ignore Kind just as equality does. A Local and a Utc value with
        ''' equal ticks count as the same moment here, even when they are not.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd30", DbType:="DateTime")> _
        Public Property cd30() As System.Nullable(Of System.DateTime)
            Get
                Return _cd30
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd30.Equals(value) = False) Then
                    _cd30 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd31", DbType:="DateTime")> _
        Public Property cd31() As System.Nullable(Of System.DateTime)
            Get
                Return _cd31
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd31.Equals(value) = False) Then
                    _cd31 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd32", DbType:="DateTime")> _
        Public Property cd32() As System.Nullable(Of System.DateTime)
            Get
                Return _cd32
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd32.Equals(value) = False) Then
                    _cd32 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd33", DbType:="DateTime")> _
        Public Property cd33() As System.Nullable(Of System.DateTime)
            Get
                Return _cd33
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd33.Equals(value) = False) Then
                    _cd33 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd34", DbType:="DateTime")> _
        Public Property cd34() As System.Nullable(Of System.DateTime)
            Get
                Return _cd34
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd34.Equals(value) = False) Then
                    _cd34 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd35", DbType:="DateTime")> _
        Public Property cd35() As System.Nullable(Of System.DateTime)
            Get
                Return _cd35
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd35.Equals(value) = False) Then
                    _cd35 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' AddTicks(1) on a read value yields a time between two datetime steps. It compares
        ''' unequal here, though the database would round it back.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd36", DbType:="DateTime")> _
        Public Property cd36() As System.Nullable(Of System.DateTime)
            Get
                Return _cd36
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd36.Equals(value) = False) Then
                    _cd36 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd37", DbType:="DateTime")> _
        Public Property cd37() As System.Nullable(Of System.DateTime)
            Get
                Return _cd37
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd37.Equals(value) = False) Then
                    _cd37 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' ToString("HH:mm:ss.fff") on a read value shows the three-digit step, for example
        ''' 10:00:00.003. The default ToString of many cultures leaves out milliseconds entirely.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd38", DbType:="DateTime")> _
        Public Property cd38() As System.Nullable(Of System.DateTime)
            Get
                Return _cd38
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd38.Equals(value) = False) Then
                    _cd38 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd39", DbType:="DateTime")> _
        Public Property cd39() As System.Nullable(Of System.DateTime)
            Get
                Return _cd39
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd39.Equals(value) = False) Then
                    _cd39 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd40", DbType:="DateTime")> _
        Public Property cd40() As System.Nullable(Of System.DateTime)
            Get
                Return _cd40
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd40.Equals(value) = False) Then
                    _cd40 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd41", DbType:="DateTime")> _
        Public Property cd41() As System.Nullable(Of System.DateTime)
            Get
                Return _cd41
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd41.Equals(value) = False) Then
                    _cd41 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Two events recorded within the same 1/300 second read back equal, so this column alone
        ''' cannot order them.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd42", DbType:="DateTime")> _
        Public Property cd42() As System.Nullable(Of System.DateTime)
            Get
                Return _cd42
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd42.Equals(value) = False) Then
                    _cd42 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd43", DbType:="DateTime")> _
        Public Property cd43() As System.Nullable(Of System.DateTime)
            Get
                Return _cd43
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd43.Equals(value) = False) Then
                    _cd43 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd44", DbType:="DateTime")> _
        Public Property cd44() As System.Nullable(Of System.DateTime)
            Get
                Return _cd44
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd44.Equals(value) = False) Then
                    _cd44 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Writing cd45 with the "o" round-trip format keeps Unspecified kind and writes no offset.
        ''' Parsing that text back yields Unspecified again.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd45", DbType:="DateTime")> _
        Public Property cd45() As System.Nullable(Of System.DateTime)
            Get
                Return _cd45
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd45.Equals(value) = False) Then
                    _cd45 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd46", DbType:="DateTime")> _
        Public Property cd46() As System.Nullable(Of System.DateTime)
            Get
                Return _cd46
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd46.Equals(value) = False) Then
                    _cd46 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' If(cd47, fallback) gives fallback only when the column was NULL, and the stored date
        ''' otherwise.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd47", DbType:="DateTime")> _
        Public Property cd47() As System.Nullable(Of System.DateTime)
            Get
                Return _cd47
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd47.Equals(value) = False) Then
                    _cd47 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd48", DbType:="DateTime")> _
        Public Property cd48() As System.Nullable(Of System.DateTime)
            Get
                Return _cd48
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd48.Equals(value) = False) Then
                    _cd48 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd49", DbType:="DateTime")> _
        Public Property cd49() As System.Nullable(Of System.DateTime)
            Get
                Return _cd49
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd49.Equals(value) = False) Then
                    _cd49 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' All hundred cd columns share one DbType and the same NULL and rounding rules, so code
        ''' written for one of them applies to each.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd50", DbType:="DateTime")> _
        Public Property cd50() As System.Nullable(Of System.DateTime)
            Get
                Return _cd50
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd50.Equals(value) = False) Then
                    _cd50 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd51", DbType:="DateTime")> _
        Public Property cd51() As System.Nullable(Of System.DateTime)
            Get
                Return _cd51
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd51.Equals(value) = False) Then
                    _cd51 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' In a query, cd52.Value.Hour becomes an hour DATEPART on the server, so testing the hour
        ''' does not load the rows first.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd52", DbType:="DateTime")> _
        Public Property cd52() As System.Nullable(Of System.DateTime)
            Get
                Return _cd52
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd52.Equals(value) = False) Then
                    _cd52 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd53", DbType:="DateTime")> _
        Public Property cd53() As System.Nullable(Of System.DateTime)
            Get
                Return _cd53
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd53.Equals(value) = False) Then
                    _cd53 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd54", DbType:="DateTime")> _
        Public Property cd54() As System.Nullable(Of System.DateTime)
            Get
                Return _cd54
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd54.Equals(value) = False) Then
                    _cd54 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Min over cd55 in a query ignores NULL rows. It returns the earliest value among rows
        ''' that have one, or Nothing when none does.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd55", DbType:="DateTime")> _
        Public Property cd55() As System.Nullable(Of System.DateTime)
            Get
                Return _cd55
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd55.Equals(value) = False) Then
                    _cd55 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd56", DbType:="DateTime")> _
        Public Property cd56() As System.Nullable(Of System.DateTime)
            Get
                Return _cd56
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd56.Equals(value) = False) Then
                    _cd56 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd57", DbType:="DateTime")> _
        Public Property cd57() As System.Nullable(Of System.DateTime)
            Get
                Return _cd57
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd57.Equals(value) = False) Then
                    _cd57 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd58", DbType:="DateTime")> _
        Public Property cd58() As System.Nullable(Of System.DateTime)
            Get
                Return _cd58
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd58.Equals(value) = False) Then
                    _cd58 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd59", DbType:="DateTime")> _
        Public Property cd59() As System.Nullable(Of System.DateTime)
            Get
                Return _cd59
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd59.Equals(value) = False) Then
                    _cd59 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A VB Date literal such as #10:00:00 AM# has only whole seconds. It never carries the
        ''' millisecond steps that read values can have.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd60", DbType:="DateTime")> _
        Public Property cd60() As System.Nullable(Of System.DateTime)
            Get
                Return _cd60
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd60.Equals(value) = False) Then
                    _cd60 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd61", DbType:="DateTime")> _
        Public Property cd61() As System.Nullable(Of System.DateTime)
            Get
                Return _cd61
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd61.Equals(value) = False) Then
                    _cd61 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Subtracting two read values gives a TimeSpan in whole milliseconds built from the 0, 3
        ''' and 7 endings. One step between values therefore reads as 3 or 4 ms.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd62", DbType:="DateTime")> _
        Public Property cd62() As System.Nullable(Of System.DateTime)
            Get
                Return _cd62
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd62.Equals(value) = False) Then
                    _cd62 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd63", DbType:="DateTime")> _
        Public Property cd63() As System.Nullable(Of System.DateTime)
            Get
                Return _cd63
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd63.Equals(value) = False) Then
                    _cd63 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd64", DbType:="DateTime")> _
        Public Property cd64() As System.Nullable(Of System.DateTime)
            Get
                Return _cd64
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd64.Equals(value) = False) Then
                    _cd64 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Adding one millisecond in memory to a read 10:00:00.007 gives 10:00:00.008, a time this
        ''' column cannot hold; stored again, it would become 10:00:00.007.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd65", DbType:="DateTime")> _
        Public Property cd65() As System.Nullable(Of System.DateTime)
            Get
                Return _cd65
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd65.Equals(value) = False) Then
                    _cd65 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd66", DbType:="DateTime")> _
        Public Property cd66() As System.Nullable(Of System.DateTime)
            Get
                Return _cd66
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd66.Equals(value) = False) Then
                    _cd66 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' In VB, comparing two cd values with &lt; gives Nothing when either is Nothing. The
        ''' result becomes a plain Boolean only through If or GetValueOrDefault.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd67", DbType:="DateTime")> _
        Public Property cd67() As System.Nullable(Of System.DateTime)
            Get
                Return _cd67
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd67.Equals(value) = False) Then
                    _cd67 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd68", DbType:="DateTime")> _
        Public Property cd68() As System.Nullable(Of System.DateTime)
            Get
                Return _cd68
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd68.Equals(value) = False) Then
                    _cd68 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd69", DbType:="DateTime")> _
        Public Property cd69() As System.Nullable(Of System.DateTime)
            Get
                Return _cd69
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd69.Equals(value) = False) Then
                    _cd69 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' DateTime.Now.AddDays(-7) computed into a variable before the query is sent as a fixed
        ''' value. The same expression written inside the lambda is evaluated on the server against
        ''' its own clock.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd70", DbType:="DateTime")> _
        Public Property cd70() As System.Nullable(Of System.DateTime)
            Get
                Return _cd70
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd70.Equals(value) = False) Then
                    _cd70 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd71", DbType:="DateTime")> _
        Public Property cd71() As System.Nullable(Of System.DateTime)
            Get
                Return _cd71
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd71.Equals(value) = False) Then
                    _cd71 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A value assigned from DateTime.UtcNow and one read from the view may refer to different
        ''' zones, yet comparisons between them use raw ticks only.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd72", DbType:="DateTime")> _
        Public Property cd72() As System.Nullable(Of System.DateTime)
            Get
                Return _cd72
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd72.Equals(value) = False) Then
                    _cd72 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd73", DbType:="DateTime")> _
        Public Property cd73() As System.Nullable(Of System.DateTime)
            Get
                Return _cd73
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd73.Equals(value) = False) Then
                    _cd73 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd74", DbType:="DateTime")> _
        Public Property cd74() As System.Nullable(Of System.DateTime)
            Get
                Return _cd74
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd74.Equals(value) = False) Then
                    _cd74 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Whole seconds fall exactly on datetime steps, so a value such as 10:00:00 is stored and
        ''' read back unchanged.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd75", DbType:="DateTime")> _
        Public Property cd75() As System.Nullable(Of System.DateTime)
            Get
                Return _cd75
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd75.Equals(value) = False) Then
                    _cd75 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd76", DbType:="DateTime")> _
        Public Property cd76() As System.Nullable(Of System.DateTime)
            Get
                Return _cd76
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd76.Equals(value) = False) Then
                    _cd76 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Sorting by ToString text in memory is not chronological for culture formats that put the
        ''' day or month first. Sorting on cd77 itself keeps time order.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd77", DbType:="DateTime")> _
        Public Property cd77() As System.Nullable(Of System.DateTime)
            Get
                Return _cd77
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd77.Equals(value) = False) Then
                    _cd77 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd78", DbType:="DateTime")> _
        Public Property cd78() As System.Nullable(Of System.DateTime)
            Get
                Return _cd78
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd78.Equals(value) = False) Then
                    _cd78 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd79", DbType:="DateTime")> _
        Public Property cd79() As System.Nullable(Of System.DateTime)
            Get
                Return _cd79
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd79.Equals(value) = False) Then
                    _cd79 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' .Value on cd80 is safe only after a HasValue check. Inside a query, .Value is translated
        ''' rather than run, so NULL rows raise nothing there.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd80", DbType:="DateTime")> _
        Public Property cd80() As System.Nullable(Of System.DateTime)
            Get
                Return _cd80
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd80.Equals(value) = False) Then
                    _cd80 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd81", DbType:="DateTime")> _
        Public Property cd81() As System.Nullable(Of System.DateTime)
            Get
                Return _cd81
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd81.Equals(value) = False) Then
                    _cd81 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' HasValue is False both for NULL read from the view and for an instance built with New.
        ''' Only where the instance came from tells the two apart.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd82", DbType:="DateTime")> _
        Public Property cd82() As System.Nullable(Of System.DateTime)
            Get
                Return _cd82
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd82.Equals(value) = False) Then
                    _cd82 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd83", DbType:="DateTime")> _
        Public Property cd83() As System.Nullable(Of System.DateTime)
            Get
                Return _cd83
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd83.Equals(value) = False) Then
                    _cd83 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd84", DbType:="DateTime")> _
        Public Property cd84() As System.Nullable(Of System.DateTime)
            Get
                Return _cd84
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd84.Equals(value) = False) Then
                    _cd84 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Nullable(Of DateTime) boxes to Nothing when empty, so passing cd85 to an Object
        ''' parameter passes Nothing.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd85", DbType:="DateTime")> _
        Public Property cd85() As System.Nullable(Of System.DateTime)
            Get
                Return _cd85
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd85.Equals(value) = False) Then
                    _cd85 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd86", DbType:="DateTime")> _
        Public Property cd86() As System.Nullable(Of System.DateTime)
            Get
                Return _cd86
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd86.Equals(value) = False) Then
                    _cd86 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' DateTime has no separate time-only type. A cd value holding only a time of day still
        ''' carries a date part, so comparing two times needs TimeOfDay on each value.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd87", DbType:="DateTime")> _
        Public Property cd87() As System.Nullable(Of System.DateTime)
            Get
                Return _cd87
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd87.Equals(value) = False) Then
                    _cd87 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd88", DbType:="DateTime")> _
        Public Property cd88() As System.Nullable(Of System.DateTime)
            Get
                Return _cd88
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd88.Equals(value) = False) Then
                    _cd88 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd89", DbType:="DateTime")> _
        Public Property cd89() As System.Nullable(Of System.DateTime)
            Get
                Return _cd89
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd89.Equals(value) = False) Then
                    _cd89 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Equality in the setter compares ticks, so two read values for different rows are equal
        ''' exactly when the view returned the same datetime step for both.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd90", DbType:="DateTime")> _
        Public Property cd90() As System.Nullable(Of System.DateTime)
            Get
                Return _cd90
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd90.Equals(value) = False) Then
                    _cd90 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd91", DbType:="DateTime")> _
        Public Property cd91() As System.Nullable(Of System.DateTime)
            Get
                Return _cd91
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd91.Equals(value) = False) Then
                    _cd91 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' In VB, cd92 Is Nothing and Not cd92.HasValue give the same answer for every value the
        ''' field can hold.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd92", DbType:="DateTime")> _
        Public Property cd92() As System.Nullable(Of System.DateTime)
            Get
                Return _cd92
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd92.Equals(value) = False) Then
                    _cd92 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd93", DbType:="DateTime")> _
        Public Property cd93() As System.Nullable(Of System.DateTime)
            Get
                Return _cd93
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd93.Equals(value) = False) Then
                    _cd93 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd94", DbType:="DateTime")> _
        Public Property cd94() As System.Nullable(Of System.DateTime)
            Get
                Return _cd94
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd94.Equals(value) = False) Then
                    _cd94 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' In a query, cd95.Value.Date = target compares day parts on the server. It keeps rows at
        ''' any time of that day and drops NULL rows.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd95", DbType:="DateTime")> _
        Public Property cd95() As System.Nullable(Of System.DateTime)
            Get
                Return _cd95
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd95.Equals(value) = False) Then
                    _cd95 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Grouping in memory on .Value.Date needs the NULL rows filtered first, since .Value
        ''' throws for them outside a query.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd96", DbType:="DateTime")> _
        Public Property cd96() As System.Nullable(Of System.DateTime)
            Get
                Return _cd96
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd96.Equals(value) = False) Then
                    _cd96 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd97", DbType:="DateTime")> _
        Public Property cd97() As System.Nullable(Of System.DateTime)
            Get
                Return _cd97
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd97.Equals(value) = False) Then
                    _cd97 = value
                End If
            End Set
        End Property

        <System.Data.Linq.Mapping.Column(Storage:="_cd98", DbType:="DateTime")> _
        Public Property cd98() As System.Nullable(Of System.DateTime)
            Get
                Return _cd98
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd98.Equals(value) = False) Then
                    _cd98 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Like every cd property, cd99 returns DateTimeKind.Unspecified for values read from the
        ''' view, so any zone has to be applied by the caller.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cd99", DbType:="DateTime")> _
        Public Property cd99() As System.Nullable(Of System.DateTime)
            Get
                Return _cd99
            End Get
            Set(ByVal value As System.Nullable(Of System.DateTime))
                If (_cd99.Equals(value) = False) Then
                    _cd99 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' "NVarChar(MAX)" here and "NVarChar(max)" on ct00 to ct49 name the same SQL type, because
        ''' SQL Server reads type names without regard to case.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct50", DbType:="NVarChar(MAX)")> _
        Public Property ct50() As String
            Get
                ' Strings read from nvarchar(MAX) arrive as complete values. The field never holds
                ' part of a column, so Length gives the full size.
                Return _ct50
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct50, value) = False) Then
                    _ct50 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_ct51", DbType:="NVarChar(MAX)")> _
        Public Property ct51() As String
            Get
                Return _ct51
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct51, value) = False) Then
                    _ct51 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' IndexOf(text) in memory is culture-sensitive for a String argument, while this setter's
        ''' test is ordinal. IndexOf(text, StringComparison.Ordinal) uses the same basis as the
        ''' setter.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct52", DbType:="NVarChar(MAX)")> _
        Public Property ct52() As String
            Get
                Return _ct52
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct52, value) = False) Then
                    _ct52 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_ct53", DbType:="NVarChar(MAX)")> _
        Public Property ct53() As String
            Get
                Return _ct53
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct53, value) = False) Then
                    _ct53 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' ToLower and ToUpper in memory use the current culture. ToUpperInvariant gives the same
        ''' result on every machine, like the culture-free test in this setter.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct54", DbType:="NVarChar(MAX)")> _
        Public Property ct54() As String
            Get
                Return _ct54
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct54, value) = False) Then
                    _ct54 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_ct55", DbType:="NVarChar(MAX)")> _
        Public Property ct55() As String
            Get
                Return _ct55
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct55, value) = False) Then
                    _ct55 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_ct56", DbType:="NVarChar(MAX)")> _
        Public Property ct56() As String
            Get
                Return _ct56
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct56, value) = False) Then
                    _ct56 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_ct57", DbType:="NVarChar(MAX)")> _
        Public Property ct57() As String
            Get
                Return _ct57
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct57, value) = False) Then
                    _ct57 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' Setting ct58 to the value returned by its own getter leaves the field unchanged, since
        ''' String.Equals finds the reference equal to itself.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct58", DbType:="NVarChar(MAX)")> _
        Public Property ct58() As String
            Get
                Return _ct58
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct58, value) = False) Then
                    _ct58 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_ct59", DbType:="NVarChar(MAX)")> _
        Public Property ct59() As String
            Get
                Return _ct59
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct59, value) = False) Then
                    _ct59 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' A value with a leading byte-order mark, U+FEFF, differs ordinally from the same text
        ''' without it, though both print alike.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct60", DbType:="NVarChar(MAX)")> _
        Public Property ct60() As String
            Get
                Return _ct60
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct60, value) = False) Then
                    _ct60 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_ct61", DbType:="NVarChar(MAX)")> _
        Public Property ct61() As String
            Get
                Return _ct61
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct61, value) = False) Then
                    _ct61 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' Comparing ct62 with a String inside a query applies SQL rules for trailing spaces and
        ''' case. Comparing after loading applies this ordinal rule, so the two can disagree on "a "
        ''' versus "A".
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct62", DbType:="NVarChar(MAX)")> _
        Public Property ct62() As String
            Get
                Return _ct62
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct62, value) = False) Then
                    _ct62 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_ct63", DbType:="NVarChar(MAX)")> _
        Public Property ct63() As String
            Get
                Return _ct63
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct63, value) = False) Then
                    _ct63 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' Assigning a new value copies none of the old text. The field simply points to the new
        ''' String, and the old one can be collected once nothing else refers to it.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct64", DbType:="NVarChar(MAX)")> _
        Public Property ct64() As String
            Get
                Return _ct64
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct64, value) = False) Then
                    _ct64 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_ct65", DbType:="NVarChar(MAX)")> _
        Public Property ct65() As String
            Get
                Return _ct65
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct65, value) = False) Then
                    _ct65 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' String.StartsWith(text) in memory is culture-sensitive, unlike this setter. Passing
        ''' StringComparison.Ordinal gives the same code-unit rule as the equality here.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct66", DbType:="NVarChar(MAX)")> _
        Public Property ct66() As String
            Get
                Return _ct66
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct66, value) = False) Then
                    _ct66 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_ct67", DbType:="NVarChar(MAX)")> _
        Public Property ct67() As String
            Get
                Return _ct67
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct67, value) = False) Then
                    _ct67 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' Length counts UTF-16 code units, not bytes. A 10-character value takes 20 bytes in
        ''' nvarchar, as each unit there is two bytes.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct68", DbType:="NVarChar(MAX)")> _
        Public Property ct68() As String
            Get
                Return _ct68
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct68, value) = False) Then
                    _ct68 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_ct69", DbType:="NVarChar(MAX)")> _
        Public Property ct69() As String
            Get
                Return _ct69
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct69, value) = False) Then
                    _ct69 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' Equal strings give equal hash codes, so values from different rows with the same text
        ''' share one Dictionary entry keyed by ct70. A Dictionary key cannot be Nothing, however.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct70", DbType:="NVarChar(MAX)")> _
        Public Property ct70() As String
            Get
                Return _ct70
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct70, value) = False) Then
                    _ct70 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_ct71", DbType:="NVarChar(MAX)")> _
        Public Property ct71() As String
            Get
                Return _ct71
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct71, value) = False) Then
                    _ct71 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' GroupBy in memory on ct72 uses the default string comparer, which is ordinal, so "A" and
        ''' "a" form two groups. A GroupBy in the query groups under the column collation instead.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct72", DbType:="NVarChar(MAX)")> _
        Public Property ct72() As String
            Get
                Return _ct72
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct72, value) = False) Then
                    _ct72 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_ct73", DbType:="NVarChar(MAX)")> _
        Public Property ct73() As String
            Get
                Return _ct73
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct73, value) = False) Then
                    _ct73 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' Distinct in memory over ct74 values is ordinal, so "x" and "x " stay separate. Distinct
        ''' in a query follows SQL equality, which ignores the trailing space, and may merge them.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct74", DbType:="NVarChar(MAX)")> _
        Public Property ct74() As String
            Get
                Return _ct74
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct74, value) = False) Then
                    _ct74 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_ct75", DbType:="NVarChar(MAX)")> _
        Public Property ct75() As String
            Get
                Return _ct75
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct75, value) = False) Then
                    _ct75 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_ct76", DbType:="NVarChar(MAX)")> _
        Public Property ct76() As String
            Get
                Return _ct76
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct76, value) = False) Then
                    _ct76 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_ct77", DbType:="NVarChar(MAX)")> _
        Public Property ct77() As String
            Get
                Return _ct77
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct77, value) = False) Then
                    _ct77 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_ct78", DbType:="NVarChar(MAX)")> _
        Public Property ct78() As String
            Get
                Return _ct78
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct78, value) = False) Then
                    _ct78 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_ct79", DbType:="NVarChar(MAX)")> _
        Public Property ct79() As String
            Get
                Return _ct79
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct79, value) = False) Then
                    _ct79 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' Joining many ct values with &amp; in a loop copies the growing text at each step.
        ''' StringBuilder avoids those repeated copies for large nvarchar(MAX) values.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct80", DbType:="NVarChar(MAX)")> _
        Public Property ct80() As String
            Get
                Return _ct80
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct80, value) = False) Then
                    _ct80 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_ct81", DbType:="NVarChar(MAX)")> _
        Public Property ct81() As String
            Get
                Return _ct81
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct81, value) = False) Then
                    _ct81 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_ct82", DbType:="NVarChar(MAX)")> _
        Public Property ct82() As String
            Get
                Return _ct82
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct82, value) = False) Then
                    _ct82 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_ct83", DbType:="NVarChar(MAX)")> _
        Public Property ct83() As String
            Get
                Return _ct83
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct83, value) = False) Then
                    _ct83 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' Text read from the view is neither trimmed nor normalized on the way in. Any spaces or
        ''' line breaks stored in the column appear in the String as they are.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct84", DbType:="NVarChar(MAX)")> _
        Public Property ct84() As String
            Get
                Return _ct84
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct84, value) = False) Then
                    _ct84 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_ct85", DbType:="NVarChar(MAX)")> _
        Public Property ct85() As String
            Get
                Return _ct85
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct85, value) = False) Then
                    _ct85 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_ct86", DbType:="NVarChar(MAX)")> _
        Public Property ct86() As String
            Get
                Return _ct86
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct86, value) = False) Then
                    _ct86 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_ct87", DbType:="NVarChar(MAX)")> _
        Public Property ct87() As String
            Get
                Return _ct87
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct87, value) = False) Then
                    _ct87 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_ct88", DbType:="NVarChar(MAX)")> _
        Public Property ct88() As String
            Get
                Return _ct88
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct88, value) = False) Then
                    _ct88 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_ct89", DbType:="NVarChar(MAX)")> _
        Public Property ct89() As String
            Get
                Return _ct89
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct89, value) = False) Then
                    _ct89 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_ct90", DbType:="NVarChar(MAX)")> _
        Public Property ct90() As String
            Get
                Return _ct90
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct90, value) = False) Then
                    _ct90 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_ct91", DbType:="NVarChar(MAX)")> _
        Public Property ct91() As String
            Get
                Return _ct91
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct91, value) = False) Then
                    _ct91 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' Encoding.UTF8.GetByteCount(ct92) can differ from 2 * Length: ASCII text takes one byte
        ''' per character in UTF-8 but two in nvarchar.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct92", DbType:="NVarChar(MAX)")> _
        Public Property ct92() As String
            Get
                Return _ct92
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct92, value) = False) Then
                    _ct92 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_ct93", DbType:="NVarChar(MAX)")> _
        Public Property ct93() As String
            Get
                Return _ct93
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct93, value) = False) Then
                    _ct93 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' A value longer than 4000 characters is fine here. nvarchar(MAX) has no 4000 limit,
        ''' unlike nvarchar(n) columns such as Description.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct94", DbType:="NVarChar(MAX)")> _
        Public Property ct94() As String
            Get
                Return _ct94
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct94, value) = False) Then
                    _ct94 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_ct95", DbType:="NVarChar(MAX)")> _
        Public Property ct95() As String
            Get
                Return _ct95
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct95, value) = False) Then
                    _ct95 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' This setter and Dictionary or HashSet lookups with default comparers use the same
        ''' ordinal rule. A value that replaces another here also counts as a new key there.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct96", DbType:="NVarChar(MAX)")> _
        Public Property ct96() As String
            Get
                Return _ct96
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct96, value) = False) Then
                    _ct96 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_ct97", DbType:="NVarChar(MAX)")> _
        Public Property ct97() As String
            Get
                Return _ct97
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct97, value) = False) Then
                    _ct97 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_ct98", DbType:="NVarChar(MAX)")> _
        Public Property ct98() As String
            Get
                Return _ct98
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct98, value) = False) Then
                    _ct98 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' ct99 is the last String property. From ct00 to ct99, every ct setter uses the same
        ''' shared String.Equals test before assigning.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_ct99", DbType:="NVarChar(MAX)")> _
        Public Property ct99() As String
            Get
                Return _ct99
            End Get
            Set(ByVal value As String)
                If (String.Equals(_ct99, value) = False) Then
                    _ct99 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cn20 to cn99 map and compare just like cn00 to cn19. The setter test without parentheses
        ''' gives the same result.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn20", DbType:="money")> _
          Public Property cn20() As System.Nullable(Of Decimal)
            Get
                Return _cn20
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn20.Equals(value) = False Then
                    _cn20 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' Amount + cn21 in VB gives a Nullable(Of Decimal), because one operand is Nullable. The
        ''' sum is Nothing when cn21 is Nothing.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn21", DbType:="money")> _
        Public Property cn21() As System.Nullable(Of Decimal)
            Get
                Return _cn21
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn21.Equals(value) = False Then
                    _cn21 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn22", DbType:="money")> _
        Public Property cn22() As System.Nullable(Of Decimal)
            Get
                Return _cn22
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn22.Equals(value) = False Then
                    _cn22 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' Decimal.Round(value, 2, MidpointRounding.AwayFromZero) turns 10.1250 into 10.13, while
        ''' the default to-even rule gives 10.12.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn23", DbType:="money")> _
        Public Property cn23() As System.Nullable(Of Decimal)
            Get
                Return _cn23
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn23.Equals(value) = False Then
                    _cn23 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn24", DbType:="money")> _
        Public Property cn24() As System.Nullable(Of Decimal)
            Get
                Return _cn24
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn24.Equals(value) = False Then
                    _cn24 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' Negative values come back with a minus sign and four decimals, such as -0.0100. Math.Abs
        ''' on the Value gives 0.0100 with the scale kept.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn25", DbType:="money")> _
        Public Property cn25() As System.Nullable(Of Decimal)
            Get
                Return _cn25
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn25.Equals(value) = False Then
                    _cn25 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn26", DbType:="money")> _
        Public Property cn26() As System.Nullable(Of Decimal)
            Get
                Return _cn26
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn26.Equals(value) = False Then
                    _cn26 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' Formatting with "C" uses the current culture's currency symbol and separators, so the
        ''' same cn27 value prints differently under different regional settings.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn27", DbType:="money")> _
        Public Property cn27() As System.Nullable(Of Decimal)
            Get
                Return _cn27
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn27.Equals(value) = False Then
                    _cn27 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn28", DbType:="money")> _
        Public Property cn28() As System.Nullable(Of Decimal)
            Get
                Return _cn28
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn28.Equals(value) = False Then
                    _cn28 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' Sum in memory over Nullable values skips Nothing. Rows with NULL add nothing, and a set
        ''' of only NULL rows sums to 0.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn29", DbType:="money")> _
        Public Property cn29() As System.Nullable(Of Decimal)
            Get
                Return _cn29
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn29.Equals(value) = False Then
                    _cn29 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn30", DbType:="money")> _
        Public Property cn30() As System.Nullable(Of Decimal)
            Get
                Return _cn30
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn30.Equals(value) = False Then
                    _cn30 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' Decimal carries 28 to 29 significant digits, more than any money value needs, so reading
        ''' from the view never loses digits.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn31", DbType:="money")> _
        Public Property cn31() As System.Nullable(Of Decimal)
            Get
                Return _cn31
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn31.Equals(value) = False Then
                    _cn31 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn32", DbType:="money")> _
        Public Property cn32() As System.Nullable(Of Decimal)
            Get
                Return _cn32
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn32.Equals(value) = False Then
                    _cn32 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' In a query, o.cn33 * 2 is computed on the server in money and keeps four decimals. In
        ''' memory, 1.2500 * 2 gives 2.5000, keeping the operands' combined scale.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn33", DbType:="money")> _
        Public Property cn33() As System.Nullable(Of Decimal)
            Get
                Return _cn33
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn33.Equals(value) = False Then
                    _cn33 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn34", DbType:="money")> _
        Public Property cn34() As System.Nullable(Of Decimal)
            Get
                Return _cn34
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn34.Equals(value) = False Then
                    _cn34 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' Ordering by cn35 in memory puts Nothing first under the default comparer, the same place
        ''' SQL Server gives NULL in an ascending sort.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn35", DbType:="money")> _
        Public Property cn35() As System.Nullable(Of Decimal)
            Get
                Return _cn35
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn35.Equals(value) = False Then
                    _cn35 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn36", DbType:="money")> _
        Public Property cn36() As System.Nullable(Of Decimal)
            Get
                Return _cn36
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn36.Equals(value) = False Then
                    _cn36 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' 0.0000 and 0 compare equal, so assigning 0D over a read 0.0000 keeps the four-decimal
        ''' form that ToString later shows.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn37", DbType:="money")> _
        Public Property cn37() As System.Nullable(Of Decimal)
            Get
                Return _cn37
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn37.Equals(value) = False Then
                    _cn37 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn38", DbType:="money")> _
        Public Property cn38() As System.Nullable(Of Decimal)
            Get
                Return _cn38
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn38.Equals(value) = False Then
                    _cn38 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' GroupBy on cn39 in memory uses Decimal equality, which ignores scale, so 5.0000 and 5
        ''' land in one group.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn39", DbType:="money")> _
        Public Property cn39() As System.Nullable(Of Decimal)
            Get
                Return _cn39
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn39.Equals(value) = False Then
                    _cn39 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn40", DbType:="money")> _
        Public Property cn40() As System.Nullable(Of Decimal)
            Get
                Return _cn40
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn40.Equals(value) = False Then
                    _cn40 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' GetValueOrDefault(-1D) returns -1 only for Nothing. Money allows -1 as a real value, so
        ''' such a marker can collide with data.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn41", DbType:="money")> _
        Public Property cn41() As System.Nullable(Of Decimal)
            Get
                Return _cn41
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn41.Equals(value) = False Then
                    _cn41 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn42", DbType:="money")> _
        Public Property cn42() As System.Nullable(Of Decimal)
            Get
                Return _cn42
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn42.Equals(value) = False Then
                    _cn42 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' CInt on a read value rounds halves to even, so 2.5000 gives 2 and 3.5000 gives 4. Fix
        ''' truncates instead.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn43", DbType:="money")> _
        Public Property cn43() As System.Nullable(Of Decimal)
            Get
                Return _cn43
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn43.Equals(value) = False Then
                    _cn43 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn44", DbType:="money")> _
        Public Property cn44() As System.Nullable(Of Decimal)
            Get
                Return _cn44
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn44.Equals(value) = False Then
                    _cn44 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' CStr on a read value uses the current culture's decimal separator, so 1250.7500 can come
        ''' out as "1250,7500". ToString(CultureInfo.InvariantCulture) always writes a dot.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn45", DbType:="money")> _
        Public Property cn45() As System.Nullable(Of Decimal)
            Get
                Return _cn45
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn45.Equals(value) = False Then
                    _cn45 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn46", DbType:="money")> _
        Public Property cn46() As System.Nullable(Of Decimal)
            Get
                Return _cn46
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn46.Equals(value) = False Then
                    _cn46 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' Decimal.Parse also follows the current culture, so "1,5" can mean one and a half or
        ''' fifteen depending on regional settings.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn47", DbType:="money")> _
        Public Property cn47() As System.Nullable(Of Decimal)
            Get
                Return _cn47
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn47.Equals(value) = False Then
                    _cn47 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn48", DbType:="money")> _
        Public Property cn48() As System.Nullable(Of Decimal)
            Get
                Return _cn48
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn48.Equals(value) = False Then
                    _cn48 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' Summing o.cn49.Value in a query is translated, not run, so NULL rows raise nothing on
        ''' the server. If SUM returns NULL, however, materializing it as a plain Decimal throws
        ''' InvalidOperationException; summing the Nullable avoids this.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn49", DbType:="money")> _
        Public Property cn49() As System.Nullable(Of Decimal)
            Get
                Return _cn49
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn49.Equals(value) = False Then
                    _cn49 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn50", DbType:="money")> _
        Public Property cn50() As System.Nullable(Of Decimal)
            Get
                Return _cn50
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn50.Equals(value) = False Then
                    _cn50 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' After a read the stored Decimal has scale 4, which Decimal.GetBits shows in its scale
        ''' byte. The scale is the only way to tell a read 5.0000 from an assigned 5.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn51", DbType:="money")> _
        Public Property cn51() As System.Nullable(Of Decimal)
            Get
                Return _cn51
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn51.Equals(value) = False Then
                    _cn51 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn52", DbType:="money")> _
        Public Property cn52() As System.Nullable(Of Decimal)
            Get
                Return _cn52
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn52.Equals(value) = False Then
                    _cn52 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn53", DbType:="money")> _
        Public Property cn53() As System.Nullable(Of Decimal)
            Get
                Return _cn53
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn53.Equals(value) = False Then
                    _cn53 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn54", DbType:="money")> _
        Public Property cn54() As System.Nullable(Of Decimal)
            Get
                Return _cn54
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn54.Equals(value) = False Then
                    _cn54 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' A Decimal assigned here can go far beyond money's range, up to about 7.9 × 10^28, since
        ''' the field is a plain Decimal. Such a value never comes from the view.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn55", DbType:="money")> _
        Public Property cn55() As System.Nullable(Of Decimal)
            Get
                Return _cn55
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn55.Equals(value) = False Then
                    _cn55 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn56", DbType:="money")> _
        Public Property cn56() As System.Nullable(Of Decimal)
            Get
                Return _cn56
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn56.Equals(value) = False Then
                    _cn56 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn57", DbType:="money")> _
        Public Property cn57() As System.Nullable(Of Decimal)
            Get
                Return _cn57
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn57.Equals(value) = False Then
                    _cn57 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn58", DbType:="money")> _
        Public Property cn58() As System.Nullable(Of Decimal)
            Get
                Return _cn58
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn58.Equals(value) = False Then
                    _cn58 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' In VB, Not (cn59 &gt; 0) is Nothing when cn59 is Nothing. Negating a lifted comparison
        ''' does not turn a NULL into True.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn59", DbType:="money")> _
        Public Property cn59() As System.Nullable(Of Decimal)
            Get
                Return _cn59
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn59.Equals(value) = False Then
                    _cn59 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn60", DbType:="money")> _
        Public Property cn60() As System.Nullable(Of Decimal)
            Get
                Return _cn60
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn60.Equals(value) = False Then
                    _cn60 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' cn61 = 100D gives True for a stored 100.0000 and Nothing when cn61 is Nothing.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn61", DbType:="money")> _
        Public Property cn61() As System.Nullable(Of Decimal)
            Get
                Return _cn61
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn61.Equals(value) = False Then
                    _cn61 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn62", DbType:="money")> _
        Public Property cn62() As System.Nullable(Of Decimal)
            Get
                Return _cn62
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn62.Equals(value) = False Then
                    _cn62 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn63", DbType:="money")> _
        Public Property cn63() As System.Nullable(Of Decimal)
            Get
                Return _cn63
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn63.Equals(value) = False Then
                    _cn63 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn64", DbType:="money")> _
        Public Property cn64() As System.Nullable(Of Decimal)
            Get
                Return _cn64
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn64.Equals(value) = False Then
                    _cn64 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' cn65 / Amount is Nothing when cn65 is Nothing. It throws DivideByZeroException when cn65
        ''' has a value and Amount is 0.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn65", DbType:="money")> _
        Public Property cn65() As System.Nullable(Of Decimal)
            Get
                Return _cn65
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn65.Equals(value) = False Then
                    _cn65 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn66", DbType:="money")> _
        Public Property cn66() As System.Nullable(Of Decimal)
            Get
                Return _cn66
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn66.Equals(value) = False Then
                    _cn66 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' Mod on Decimal keeps the sign of the dividend, so -7.5 Mod 2 gives -1.5.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn67", DbType:="money")> _
        Public Property cn67() As System.Nullable(Of Decimal)
            Get
                Return _cn67
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn67.Equals(value) = False Then
                    _cn67 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn68", DbType:="money")> _
        Public Property cn68() As System.Nullable(Of Decimal)
            Get
                Return _cn68
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn68.Equals(value) = False Then
                    _cn68 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn69", DbType:="money")> _
        Public Property cn69() As System.Nullable(Of Decimal)
            Get
                Return _cn69
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn69.Equals(value) = False Then
                    _cn69 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn70", DbType:="money")> _
        Public Property cn70() As System.Nullable(Of Decimal)
            Get
                Return _cn70
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn70.Equals(value) = False Then
                    _cn70 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn71", DbType:="money")> _
        Public Property cn71() As System.Nullable(Of Decimal)
            Get
                Return _cn71
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn71.Equals(value) = False Then
                    _cn71 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn72", DbType:="money")> _
        Public Property cn72() As System.Nullable(Of Decimal)
            Get
                Return _cn72
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn72.Equals(value) = False Then
                    _cn72 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' In a query, o.cn73 + o.cn74 is NULL on the server when either column is NULL, which
        ''' matches VB's lifted + in memory.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn73", DbType:="money")> _
        Public Property cn73() As System.Nullable(Of Decimal)
            Get
                Return _cn73
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn73.Equals(value) = False Then
                    _cn73 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn74", DbType:="money")> _
        Public Property cn74() As System.Nullable(Of Decimal)
            Get
                Return _cn74
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn74.Equals(value) = False Then
                    _cn74 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' Average in memory over Nullable values skips Nothing, so three rows of 10, Nothing and
        ''' 20 average to 15, not 10.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn75", DbType:="money")> _
        Public Property cn75() As System.Nullable(Of Decimal)
            Get
                Return _cn75
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn75.Equals(value) = False Then
                    _cn75 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn76", DbType:="money")> _
        Public Property cn76() As System.Nullable(Of Decimal)
            Get
                Return _cn76
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn76.Equals(value) = False Then
                    _cn76 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' Average in a query over the same three rows also gives 15, because SQL AVG skips NULL.
        ''' The server's result keeps money's four decimals, 15.0000.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn77", DbType:="money")> _
        Public Property cn77() As System.Nullable(Of Decimal)
            Get
                Return _cn77
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn77.Equals(value) = False Then
                    _cn77 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn78", DbType:="money")> _
        Public Property cn78() As System.Nullable(Of Decimal)
            Get
                Return _cn78
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn78.Equals(value) = False Then
                    _cn78 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' A query filter such as o.cn79 &gt;= 0 drops NULL rows. Counts with that filter and with
        ''' o.cn79 &lt; 0 therefore do not add up to all rows when NULLs exist.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn79", DbType:="money")> _
        Public Property cn79() As System.Nullable(Of Decimal)
            Get
                Return _cn79
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn79.Equals(value) = False Then
                    _cn79 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn80", DbType:="money")> _
        Public Property cn80() As System.Nullable(Of Decimal)
            Get
                Return _cn80
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn80.Equals(value) = False Then
                    _cn80 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' Decimal.ToString("0.00") rounds halves away from zero for display, so a read 2.3450
        ''' shows as "2.35". Math.Round(2.345, 2) gives 2.34.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn81", DbType:="money")> _
        Public Property cn81() As System.Nullable(Of Decimal)
            Get
                Return _cn81
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn81.Equals(value) = False Then
                    _cn81 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn82", DbType:="money")> _
        Public Property cn82() As System.Nullable(Of Decimal)
            Get
                Return _cn82
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn82.Equals(value) = False Then
                    _cn82 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn83", DbType:="money")> _
        Public Property cn83() As System.Nullable(Of Decimal)
            Get
                Return _cn83
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn83.Equals(value) = False Then
                    _cn83 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn84", DbType:="money")> _
        Public Property cn84() As System.Nullable(Of Decimal)
            Get
                Return _cn84
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn84.Equals(value) = False Then
                    _cn84 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn85", DbType:="money")> _
        Public Property cn85() As System.Nullable(Of Decimal)
            Get
                Return _cn85
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn85.Equals(value) = False Then
                    _cn85 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn86", DbType:="money")> _
        Public Property cn86() As System.Nullable(Of Decimal)
            Get
                Return _cn86
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn86.Equals(value) = False Then
                    _cn86 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' The setter never rounds. Assigning 1.23456 keeps all five decimals in memory, a value no
        ''' money column can return.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn87", DbType:="money")> _
        Public Property cn87() As System.Nullable(Of Decimal)
            Get
                Return _cn87
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn87.Equals(value) = False Then
                    _cn87 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn88", DbType:="money")> _
        Public Property cn88() As System.Nullable(Of Decimal)
            Get
                Return _cn88
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn88.Equals(value) = False Then
                    _cn88 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' Decimal addition is exact, so adding a thousand values of 0.0100 in memory gives exactly
        ''' 10.0000.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn89", DbType:="money")> _
        Public Property cn89() As System.Nullable(Of Decimal)
            Get
                Return _cn89
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn89.Equals(value) = False Then
                    _cn89 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn90", DbType:="money")> _
        Public Property cn90() As System.Nullable(Of Decimal)
            Get
                Return _cn90
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn90.Equals(value) = False Then
                    _cn90 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn91", DbType:="money")> _
        Public Property cn91() As System.Nullable(Of Decimal)
            Get
                Return _cn91
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn91.Equals(value) = False Then
                    _cn91 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn92", DbType:="money")> _
        Public Property cn92() As System.Nullable(Of Decimal)
            Get
                Return _cn92
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn92.Equals(value) = False Then
                    _cn92 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' Decimal.Ceiling gives 4 for 3.0001 and -3 for -3.0001, the step used when rounding money
        ''' up to whole units.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn93", DbType:="money")> _
        Public Property cn93() As System.Nullable(Of Decimal)
            Get
                Return _cn93
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn93.Equals(value) = False Then
                    _cn93 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn94", DbType:="money")> _
        Public Property cn94() As System.Nullable(Of Decimal)
            Get
                Return _cn94
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn94.Equals(value) = False Then
                    _cn94 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn95", DbType:="money")> _
        Public Property cn95() As System.Nullable(Of Decimal)
            Get
                Return _cn95
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn95.Equals(value) = False Then
                    _cn95 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn96", DbType:="money")> _
        Public Property cn96() As System.Nullable(Of Decimal)
            Get
                Return _cn96
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn96.Equals(value) = False Then
                    _cn96 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' The "N4" format gives group separators and four decimals, such as "1,250.7500" in an
        ''' English culture.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn97", DbType:="money")> _
        Public Property cn97() As System.Nullable(Of Decimal)
            Get
                Return _cn97
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn97.Equals(value) = False Then
                    _cn97 = value
                End If
            End Set
        End Property
        <System.Data.Linq.Mapping.Column(Storage:="_cn98", DbType:="money")> _
        Public Property cn98() As System.Nullable(Of Decimal)
            Get
                Return _cn98
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn98.Equals(value) = False Then
                    _cn98 = value
                End If
            End Set
        End Property
        ''' <summary>
        ''' cn99 is the last mapped property. In all 318 of them the setter compares before
        ''' assigning and raises no event, so after a read an instance only holds values.
        ''' </summary>
        <System.Data.Linq.Mapping.Column(Storage:="_cn99", DbType:="money")> _
        Public Property cn99() As System.Nullable(Of Decimal)
            Get
                Return _cn99
            End Get
            Set(ByVal value As System.Nullable(Of Decimal))
                If _cn99.Equals(value) = False Then
                    _cn99 = value
                End If
            End Set
        End Property
#End Region

    End Class

End Namespace
