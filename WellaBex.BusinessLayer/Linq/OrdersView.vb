Namespace Linq
<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.OrdersView")> _
Partial Public Class OrdersView
	
	''' <summary>
	''' One instance holds one row of the dbo.OrdersView view. No ColumnAttribute here gives a Name,
	''' so each property binds to the view column with its own name. Renaming a property rebinds it
	''' to a different column, and a name the view lacks makes queries fail. No property is marked
	''' IsPrimaryKey, so LINQ to SQL treats this type as read-only. It keeps no identity cache for
	''' it, so two queries over the same row return two separate objects. Insert and delete requests
	''' throw, and edits to loaded objects are never written back. Each Storage setting makes LINQ
	''' to SQL fill these private fields straight from the row, so code put in a setter never runs
	''' while rows load.
	''' </summary>
	Private _OrderId As System.Guid
	
	''' <summary>
	''' Every field name must match the Storage string of its ColumnAttribute exactly. If a Storage
	''' string names no field, the mapping fails as soon as the DataContext builds its model, before
	''' any row is read.
	''' </summary>
	Private _Description As String
	
	''' <summary>
	''' The order number is held as text, not as a number. Ordering therefore follows characters:
	''' "10" sorts before "9" because the first characters, 1 and 9, decide. This holds for
	''' String.Compare and for a SQL ORDER BY on the column.
	''' </summary>
	Private _OrderNumber As String
	
	''' <summary>
	''' This holds DateTime.MinValue until a row is loaded or a value is set. That value lies
	''' centuries below the earliest value the SQL DateTime type accepts. Sending it to the server
	''' as a DateTime raises an overflow instead of storing a date.
	''' </summary>
	Private _OrderDate As System.DateTime
	
	''' <summary>
	''' A plain Guid, not Nullable, so it cannot express a missing value. Every row the view returns
	''' must supply one for the load to succeed.
	''' </summary>
	Private _SaleRepID As System.Guid
	
	''' <summary>
	''' The setter compares with ordinal String.Equals, so "Open" and "open" are two values here. A
	''' query filter on this column follows the database collation instead and may treat them as
	''' one.
	''' </summary>
	Private _Status As String
	
	''' <summary>
	''' Money amounts use Decimal, not Double, so their decimal digits stay exact. Money itself
	''' keeps only four decimal places and a range of about plus or minus 922 trillion, both far
	''' narrower than Decimal.
	''' </summary>
	Private _TotalAmount As Decimal
	
	''' <summary>
	''' Single matches the SQL Real column: four bytes and about seven significant digits. A rate
	''' like 0.1 is not exact here: 0.1F widened to Double reads 0.100000001490116. Arithmetic that
	''' mixes this with Decimal amounts should convert deliberately and round once.
	''' </summary>
	Private _DiscountRate As Single
	
	''' <summary>
	''' A rate of 0.075 held as Single widens to Double as 0.0750000029802322. CDec on the same
	''' Single keeps at most seven significant digits and gives exactly 0.075. Going through Decimal
	''' first therefore keeps that binary error out of any Money sum.
	''' </summary>
	Private _TaxRate As Single
	
	''' <summary>
	''' Values read from this Money column carry at most four decimal places. A tax computed in
	''' memory as 12.345678 does not equal a stored 12.3457 until Math.Round(x, 4) brings it to
	''' 12.3457.
	''' </summary>
	Private _TotalTaxes As Decimal
	
	''' <summary>
	''' Nullable because the column allows NULL. Nothing stands for a NULL in the row.
	''' </summary>
	Private _TermId As System.Nullable(Of System.Guid)
	
	''' <summary>
	''' Reading .Value on this field while it holds Nothing throws InvalidOperationException.
	''' Callers test HasValue first, as with every Nullable(Of Guid) field in the class.
	''' </summary>
	Private _StatusId As System.Nullable(Of System.Guid)
	
	''' <summary>
	''' Non-nullable like _SaleRepID. Matching this row to account data in memory with = succeeds
	''' only on an identical sixteen-byte value.
	''' </summary>
	Private _AccountId As System.Guid
	
	''' <summary>
	''' A Guid is a value type. Copying ContactId into a variable copies the value, and a later
	''' change to either copy leaves the other as it was.
	''' </summary>
	Private _ContactId As System.Guid
	
	''' <summary>
	''' The address parts are independent strings, and nothing here joins or formats them. A NULL
	''' column loads as Nothing, not as a zero-length string, so any code that builds a full address
	''' meets Nothing as well as text.
	''' </summary>
	Private _Address1 As String
	
	''' <summary>
	''' VB's &amp; operator treats Nothing as empty, so "A" &amp; _Address2 gives "A" when the
	''' column was NULL. Calling _Address2.Length in that case throws NullReferenceException
	''' instead.
	''' </summary>
	Private _Address2 As String
	
	''' <summary>
	''' SQL equality ignores trailing spaces, so "Abc " = "Abc" is true in a query. The setter's
	''' String.Equals sees those same two values as different and stores the new one.
	''' </summary>
	Private _City As String
	
	''' <summary>
	''' The column takes 32 characters. A 33-character value does not fit there, and nothing on this
	''' class shortens it.
	''' </summary>
	Private _State As String
	
	''' <summary>
	''' Held as text, so leading zeros survive: "01234" stays five characters. CInt would turn it
	''' into 1234 and drop the first digit.
	''' </summary>
	Private _Zip As String
	
	''' <summary>
	''' The whole NVarChar(MAX) value is read into this string when a row loads. NVarChar and .NET
	''' strings both use two bytes per character, so a note of one million characters costs about
	''' two megabytes each way.
	''' </summary>
	Private _Note As String
	
	''' <summary>
	''' LastEditDate, CreationDate and DetailsStamp are Nullable(Of Date) because their columns
	''' allow NULL. Unlike OrderDate, they load a NULL without error.
	''' </summary>
	Private _LastEditDate As System.Nullable(Of Date)
	
	''' <summary>
	''' A SQL DateTime loads with Kind Unspecified. ToUniversalTime treats an Unspecified value as
	''' local time and shifts it by the machine's offset, even if the stored value was already UTC.
	''' </summary>
	Private _CreationDate As System.Nullable(Of Date)
	
	''' <summary>
	''' In VB, = on two Nullable(Of Guid) values gives Nothing when either side is Nothing, and an
	''' If treats that as False. Two NULL source IDs therefore do not match with =, while Equals, as
	''' the setters use it, returns True for them.
	''' </summary>
	Private _SourceObjectID As System.Nullable(Of System.Guid)
	
	''' <summary>
	''' Loads independently of _SourceObjectID. A row can carry either one, both or neither, and
	''' each is Nothing for its own NULL column.
	''' </summary>
	Private _SourceObjectTypeID As System.Nullable(Of System.Guid)
	
	''' <summary>
	''' Decimal keeps the scale it was built with: 5D prints as 5 and 5.00D as 5.00. A format such
	''' as ToString("N2") shows 5.00 for both, so displayed amounts line up.
	''' </summary>
	Private _ShipmentAndHandling As Decimal
	
	''' <summary>
	''' Adding Money-sized Decimals cannot overflow Decimal, which reaches about 7.9E28, while Money
	''' stops near 9.2E14. A sum of large amounts can still exceed what a Money column accepts.
	''' </summary>
	Private _SubTotal As Decimal
	
	''' <summary>
	''' The column holds two characters. A three-character value such as "ABC" is one too many, and
	''' nothing here trims it.
	''' </summary>
	Private _Country As String
	
	''' <summary>
	''' Up to 64 characters in the column. Its text is not derived from _Country and can differ from
	''' it in any row.
	''' </summary>
	Private _CountryName As String
	
	''' <summary>
	''' In VB, &lt; on two Nullable(Of Date) values gives Nothing when either is Nothing, and If
	''' treats that as False. So "If a &lt; b" and "If a &gt;= b" can both be skipped when one stamp
	''' is NULL.
	''' </summary>
	Private _DetailsStamp As System.Nullable(Of Date)
	
	''' <summary>
	''' Nothing when the view column is NULL. As a Guid it carries no ordering that means anything,
	''' so sorting rows by it groups equal values but orders them arbitrarily.
	''' </summary>
	Private _LeadID As System.Nullable(Of System.Guid)
	
	''' <summary>
	''' Nullable like _LeadID. A NULL column leaves this as Nothing, and GetValueOrDefault would
	''' return a Guid that no row refers to in a meaningful way, so HasValue is the test to use.
	''' </summary>
	Private _FormID As System.Nullable(Of System.Guid)
	
	''' <summary>
	''' Loaded from its own column with no link to _LeadID or _FormID inside this class. A row can
	''' fill any mix of the three.
	''' </summary>
	Private _LeadSourceID As System.Nullable(Of System.Guid)
	
	''' <summary>
	''' First half of the hundred custom text fields. ct50 to ct99 are declared further down, after
	''' the date fields, so declaration order does not follow the numbering. Mapping goes by name,
	''' so the order has no effect.
	''' </summary>
	Private _ct00 As String
	
	''' <summary>
	''' Each _ctNN field starts as Nothing and, when a row loads, receives the column's text or
	''' Nothing for NULL.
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
	
	''' <summary>
	''' The field names use two digits, so a Storage string must name _ct05, not _ct5, or the
	''' mapping fails when the model is built.
	''' </summary>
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
	
	''' <summary>
	''' These fields are plain Strings with no length check. The NVarChar(max) columns behind them
	''' accept any practical length, so a value set here is never cut short by the class.
	''' </summary>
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
	
	''' <summary>
	''' Text fields add up per row. With every ct column holding 1,000 characters, the hundred text
	''' fields alone come to about 200,000 bytes per row.
	''' </summary>
	Private _ct30 As String
	
	Private _ct31 As String
	
	Private _ct32 As String
	
	Private _ct33 As String
	
	Private _ct34 As String
	
	Private _ct35 As String
	
	Private _ct36 As String
	
	Private _ct37 As String
	
	Private _ct38 As String
	
	''' <summary>
	''' A NULL column and a zero-length string load differently: Nothing in the first case and "" in
	''' the second. String.IsNullOrEmpty is true for both.
	''' </summary>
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
	
	''' <summary>
	''' The last field of the first text block. Its property, ct49, is declared before the cn
	''' properties begin.
	''' </summary>
	Private _ct49 As String
	
	''' <summary>
	''' Only cn00 to cn19 are here; cn20 to cn99 follow the second text block. All are Nullable(Of
	''' Decimal), so a NULL column loads as Nothing instead of zero, and zero and NULL stay
	''' distinct.
	''' </summary>
	Private _cn00 As System.Nullable(Of Decimal)
	
	''' <summary>
	''' Unlike _TotalAmount, which starts at zero, each custom number field starts as Nothing. A new
	''' instance reads as all NULL until set.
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
	
	''' <summary>
	''' VB lifts arithmetic over Nullable(Of Decimal): with cn09 = 5 and cn10 = Nothing, cn09 + cn10
	''' gives Nothing, not 5. GetValueOrDefault() on each side turns Nothing into 0 and gives 5.
	''' </summary>
	Private _cn10 As System.Nullable(Of Decimal)
	
	Private _cn11 As System.Nullable(Of Decimal)
	
	Private _cn12 As System.Nullable(Of Decimal)
	
	Private _cn13 As System.Nullable(Of Decimal)
	
	Private _cn14 As System.Nullable(Of Decimal)
	
	Private _cn15 As System.Nullable(Of Decimal)
	
	Private _cn16 As System.Nullable(Of Decimal)
	
	Private _cn17 As System.Nullable(Of Decimal)
	
	Private _cn18 As System.Nullable(Of Decimal)
	
	''' <summary>
	''' Enumerable.Sum over Nullable(Of Decimal) values skips Nothing, so {5, Nothing, 3} sums to 8.
	''' With every value Nothing it returns 0, while SQL SUM over all-NULL rows returns NULL.
	''' </summary>
	Private _cn19 As System.Nullable(Of Decimal)
	
	''' <summary>
	''' All hundred custom date fields, cd00 to cd99, sit in this one block. Nothing stands for
	''' NULL. Any value sent back must fit the SQL DateTime range, and it comes back rounded to that
	''' type's steps of about three milliseconds.
	''' </summary>
	Private _cd00 As System.Nullable(Of Date)
	
	''' <summary>
	''' Each _cdNN field starts as Nothing and gets a Date with Kind Unspecified when the column
	''' holds a value.
	''' </summary>
	Private _cd01 As System.Nullable(Of Date)
	
	Private _cd02 As System.Nullable(Of Date)
	
	Private _cd03 As System.Nullable(Of Date)
	
	Private _cd04 As System.Nullable(Of Date)
	
	Private _cd05 As System.Nullable(Of Date)
	
	Private _cd06 As System.Nullable(Of Date)
	
	Private _cd07 As System.Nullable(Of Date)
	
	Private _cd08 As System.Nullable(Of Date)
	
	Private _cd09 As System.Nullable(Of Date)
	
	Private _cd10 As System.Nullable(Of Date)
	
	Private _cd11 As System.Nullable(Of Date)
	
	Private _cd12 As System.Nullable(Of Date)
	
	Private _cd13 As System.Nullable(Of Date)
	
	Private _cd14 As System.Nullable(Of Date)
	
	Private _cd15 As System.Nullable(Of Date)
	
	Private _cd16 As System.Nullable(Of Date)
	
	Private _cd17 As System.Nullable(Of Date)
	
	Private _cd18 As System.Nullable(Of Date)
	
	''' <summary>
	''' Reading .Value on a date field that holds Nothing throws InvalidOperationException, so date
	''' arithmetic needs HasValue checks on each operand.
	''' </summary>
	Private _cd19 As System.Nullable(Of Date)
	
	Private _cd20 As System.Nullable(Of Date)
	
	Private _cd21 As System.Nullable(Of Date)
	
	Private _cd22 As System.Nullable(Of Date)
	
	Private _cd23 As System.Nullable(Of Date)
	
	Private _cd24 As System.Nullable(Of Date)
	
	Private _cd25 As System.Nullable(Of Date)
	
	Private _cd26 As System.Nullable(Of Date)
	
	Private _cd27 As System.Nullable(Of Date)
	
	Private _cd28 As System.Nullable(Of Date)
	
	Private _cd29 As System.Nullable(Of Date)
	
	Private _cd30 As System.Nullable(Of Date)
	
	Private _cd31 As System.Nullable(Of Date)
	
	Private _cd32 As System.Nullable(Of Date)
	
	Private _cd33 As System.Nullable(Of Date)
	
	Private _cd34 As System.Nullable(Of Date)
	
	Private _cd35 As System.Nullable(Of Date)
	
	Private _cd36 As System.Nullable(Of Date)
	
	Private _cd37 As System.Nullable(Of Date)
	
	Private _cd38 As System.Nullable(Of Date)
	
	''' <summary>
	''' Subtracting two loaded dates gives a TimeSpan. A value of 10:00 minus 08:30 on the same day
	''' gives 1:30:00, and adding the time zone offset to one side only would change the result.
	''' </summary>
	Private _cd39 As System.Nullable(Of Date)
	
	Private _cd40 As System.Nullable(Of Date)
	
	Private _cd41 As System.Nullable(Of Date)
	
	Private _cd42 As System.Nullable(Of Date)
	
	Private _cd43 As System.Nullable(Of Date)
	
	Private _cd44 As System.Nullable(Of Date)
	
	Private _cd45 As System.Nullable(Of Date)
	
	Private _cd46 As System.Nullable(Of Date)
	
	Private _cd47 As System.Nullable(Of Date)
	
	Private _cd48 As System.Nullable(Of Date)
	
	Private _cd49 As System.Nullable(Of Date)
	
	Private _cd50 As System.Nullable(Of Date)
	
	Private _cd51 As System.Nullable(Of Date)
	
	Private _cd52 As System.Nullable(Of Date)
	
	Private _cd53 As System.Nullable(Of Date)
	
	Private _cd54 As System.Nullable(Of Date)
	
	Private _cd55 As System.Nullable(Of Date)
	
	Private _cd56 As System.Nullable(Of Date)
	
	Private _cd57 As System.Nullable(Of Date)
	
	Private _cd58 As System.Nullable(Of Date)
	
	''' <summary>
	''' SQL DateTime keeps time in steps of .000, .003 and .007 seconds. A time ending .005 is
	''' stored as .007, and one ending .002 as .003.
	''' </summary>
	Private _cd59 As System.Nullable(Of Date)
	
	Private _cd60 As System.Nullable(Of Date)
	
	Private _cd61 As System.Nullable(Of Date)
	
	Private _cd62 As System.Nullable(Of Date)
	
	Private _cd63 As System.Nullable(Of Date)
	
	Private _cd64 As System.Nullable(Of Date)
	
	Private _cd65 As System.Nullable(Of Date)
	
	Private _cd66 As System.Nullable(Of Date)
	
	Private _cd67 As System.Nullable(Of Date)
	
	Private _cd68 As System.Nullable(Of Date)
	
	Private _cd69 As System.Nullable(Of Date)
	
	Private _cd70 As System.Nullable(Of Date)
	
	Private _cd71 As System.Nullable(Of Date)
	
	Private _cd72 As System.Nullable(Of Date)
	
	Private _cd73 As System.Nullable(Of Date)
	
	Private _cd74 As System.Nullable(Of Date)
	
	Private _cd75 As System.Nullable(Of Date)
	
	Private _cd76 As System.Nullable(Of Date)
	
	Private _cd77 As System.Nullable(Of Date)
	
	Private _cd78 As System.Nullable(Of Date)
	
	''' <summary>
	''' Comparing two loaded dates ignores Kind and looks only at ticks, so values from these
	''' columns compare by the stored clock reading alone.
	''' </summary>
	Private _cd79 As System.Nullable(Of Date)
	
	Private _cd80 As System.Nullable(Of Date)
	
	Private _cd81 As System.Nullable(Of Date)
	
	Private _cd82 As System.Nullable(Of Date)
	
	Private _cd83 As System.Nullable(Of Date)
	
	Private _cd84 As System.Nullable(Of Date)
	
	Private _cd85 As System.Nullable(Of Date)
	
	Private _cd86 As System.Nullable(Of Date)
	
	Private _cd87 As System.Nullable(Of Date)
	
	Private _cd88 As System.Nullable(Of Date)
	
	Private _cd89 As System.Nullable(Of Date)
	
	Private _cd90 As System.Nullable(Of Date)
	
	Private _cd91 As System.Nullable(Of Date)
	
	Private _cd92 As System.Nullable(Of Date)
	
	Private _cd93 As System.Nullable(Of Date)
	
	Private _cd94 As System.Nullable(Of Date)
	
	Private _cd95 As System.Nullable(Of Date)
	
	Private _cd96 As System.Nullable(Of Date)
	
	Private _cd97 As System.Nullable(Of Date)
	
	Private _cd98 As System.Nullable(Of Date)
	
	''' <summary>
	''' The last custom date field. The second half of the text fields follows it.
	''' </summary>
	Private _cd99 As System.Nullable(Of Date)
	
	''' <summary>
	''' Second half of the custom text fields, ct50 to ct99. They sit after the date block and
	''' complete the hundred text fields begun with ct00.
	''' </summary>
	Private _ct50 As String
	
	''' <summary>
	''' The field rules are the same as for _ct00 to _ct49. Only the place in the file differs.
	''' </summary>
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
	
	''' <summary>
	''' Each field is independent. Setting ct75 does not touch any other ct, cn or cd field.
	''' </summary>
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
	
	''' <summary>
	''' The last custom text field. The remaining number fields, _cn20 onward, follow it.
	''' </summary>
	Private _ct99 As String
	
	''' <summary>
	''' Remaining custom number fields, cn20 to cn99, declared after ct99. Together with cn00 to
	''' cn19 they make the hundred number fields.
	''' </summary>
	Private _cn20 As System.Nullable(Of Decimal)
	
	''' <summary>
	''' Nullable(Of Decimal) like _cn00 to _cn19. Enumerable.Average skips Nothing, so {5, Nothing,
	''' 3} averages to 4, not 2.67.
	''' </summary>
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
	
	''' <summary>
	''' Money accepts negative values down to about minus 922 trillion, so -5.25 loads here as -5.25
	''' with its sign kept.
	''' </summary>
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
	
	''' <summary>
	''' Dividing Decimals gives up to 28 significant digits: 10D / 3D is
	''' 3.3333333333333333333333333333. A Money column keeps only 3.3333 of that.
	''' </summary>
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
	
	''' <summary>
	''' The last field of the class. Every field in the class is backed by a ColumnAttribute Storage
	''' string.
	''' </summary>
	Private _cn99 As System.Nullable(Of Decimal)
	
	''' <summary>
	''' LINQ to SQL builds each row object through this parameterless constructor and then fills the
	''' fields. If a constructor with parameters is ever added, a parameterless one must stay, or
	''' loading fails. Until then every field holds its type's default: Nothing for strings and
	''' Nullable members, zero for amounts and rates.
	''' </summary>
	Public Sub New()
		' Only the Object constructor runs here. No field gets a value until LINQ to SQL or a
		' caller assigns one, so building an instance costs little more than allocating its more
		' than 300 fields, which add up to several kilobytes.
		MyBase.New
	End Sub
	
	''' <summary>
	''' Every setter in this class follows one pattern: compare, then assign only when the value
	''' differs. No event is raised and nothing else changes, so the compare only decides whether
	''' the stored value is replaced. That matters where values that compare equal still differ, as
	''' the notes on the DateTime, Decimal and String setters show. OrderId carries no IsPrimaryKey,
	''' so LINQ to SQL does not use it as the row identity.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_OrderId", DbType:="UniqueIdentifier NOT NULL")>  _
	Public Property OrderId() As System.Guid
		Get
			' Guid is a value type, so the getter hands back a copy of the stored value.
			Return Me._OrderId
		End Get
		Set
			' Guid = compares all sixteen bytes, so any difference at all replaces the stored
			' value.
			If ((Me._OrderId = value)  _
						= false) Then
				' Runs only when the new Guid differs in at least one byte from the stored one.
				Me._OrderId = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' CanBeNull:=false records that the column is never NULL. The setter does not enforce this and
	''' accepts Nothing, and a new instance holds Nothing here until set. The 256-character limit is
	''' not checked here either.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="NVarChar(256) NOT NULL", CanBeNull:=false)>  _
	Public Property Description() As String
		Get
			' May return Nothing on a new instance. Code that calls a method on the result without
			' a check throws NullReferenceException in that case.
			Return Me._Description
		End Get
		Set
			' This is the shared two-argument String.Equals. It accepts Nothing on either side and
			' compares ordinally and case-sensitively. Changing only the case, as from abc to ABC,
			' replaces the value, and Nothing and a zero-length string count as different values.
			If (String.Equals(Me._Description, value) = false) Then
				' Keeps the caller's string reference. Strings are immutable, so the caller cannot
				' change the stored text afterwards through that reference.
				Me._Description = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' Same rules as Description: the column is declared never NULL and limited to 64 characters,
	''' and the setter enforces neither.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_OrderNumber", DbType:="NVarChar(64) NOT NULL", CanBeNull:=false)>  _
	Public Property OrderNumber() As String
		Get
			' The value read from the row, or Nothing before any load or set.
			Return Me._OrderNumber
		End Get
		Set
			' A change of case alone, such as "a1" to "A1", counts as different here and is
			' stored.
			If (String.Equals(Me._OrderNumber, value) = false) Then
				' No trimming happens on the way in, so leading or trailing spaces are stored as
				' given.
				Me._OrderNumber = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' A non-nullable DateTime over a NOT NULL column. LINQ to SQL cannot put a NULL into a
	''' non-nullable member, so a NULL here fails the load instead of becoming a default date.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_OrderDate", DbType:="DateTime NOT NULL")>  _
	Public Property OrderDate() As System.DateTime
		Get
			' DateTime is a value type, so a caller that changes the returned value with AddDays
			' gets a new DateTime and leaves the stored one as it was.
			Return Me._OrderDate
		End Get
		Set
			' DateTime = compares ticks only and ignores Kind. Setting a value with the same ticks
			' but a different Kind, such as local instead of UTC, keeps the old value and its old
			' Kind.
			If ((Me._OrderDate = value)  _
						= false) Then
				' A new instance keeps DateTime.MinValue here until this runs or a row loads.
				Me._OrderDate = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' SaleRepID, AccountId and ContactId are all NOT NULL Guids. A NULL in any of these columns
	''' fails the load of that row.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SaleRepID", DbType:="UniqueIdentifier NOT NULL")>  _
	Public Property SaleRepID() As System.Guid
		Get
			' Returns a copy of the Guid. Guid has no members that change it in place, so the
			' stored value cannot change through this result.
			Return Me._SaleRepID
		End Get
		Set
			' Guid = compares the full value, so a Guid that differs only in its last byte still
			' counts as a change.
			If ((Me._SaleRepID = value)  _
						= false) Then
				' Stores the new Guid. Nothing here checks that it refers to an existing record.
				Me._SaleRepID = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' Status is a free string and StatusId a separate nullable Guid. This class sets neither from
	''' the other, so as far as this type goes the two can disagree.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Status", DbType:="NVarChar(64)")>  _
	Public Property Status() As String
		Get
			' Nothing for a NULL column. A Select Case on Status falls to Case Else for Nothing
			' unless a Case lists Nothing.
			Return Me._Status
		End Get
		Set
			' Ordinal compare: "Open" followed by "Open " with a trailing space counts as a change
			' and stores the spaced text.
			If (String.Equals(Me._Status, value) = false) Then
				' No check against the 64-character limit of the column happens before this
				' assignment.
				Me._Status = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' Money holds four decimal places. A Decimal with more, such as 10.12345, cannot pass through
	''' the column unchanged, and amounts above about 922 trillion do not fit at all.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TotalAmount", DbType:="Money NOT NULL")>  _
	Public Property TotalAmount() As Decimal
		Get
			' Returns the stored Decimal, which keeps its scale. An amount loaded as 100.5 prints
			' as 100.5 unless a format asks for two places.
			Return Me._TotalAmount
		End Get
		Set
			' Decimal = compares numeric value, not scale. 1.5 and 1.50 are equal, so setting 1.50
			' over 1.5 keeps 1.5 with its one-digit scale. The difference shows when the value is
			' formatted, not in arithmetic.
			If ((Me._TotalAmount = value)  _
						= false) Then
				' Replaces the amount only when it differs in value, so writing the same value
				' again leaves the stored Decimal untouched.
				Me._TotalAmount = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' The class applies neither DiscountRate nor TaxRate to any amount. Setting a rate leaves
	''' SubTotal, TotalTaxes and TotalAmount exactly as they were.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DiscountRate", DbType:="Real NOT NULL")>  _
	Public Property DiscountRate() As Single
		Get
			' Returns the Single as stored. Widening it to Double shows its binary error, while
			' keeping it as Single prints the short form.
			Return Me._DiscountRate
		End Get
		Set
			' Single = follows IEEE rules. NaN never equals itself, so assigning NaN always
			' stores. Positive and negative zero compare equal, so assigning -0 over 0 keeps 0.
			If ((Me._DiscountRate = value)  _
						= false) Then
				' The replacement is skipped when the value is equal by IEEE rules, so writing
				' 0.1F over a loaded 0.1F has no effect.
				Me._DiscountRate = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' Same Single and Real rules as DiscountRate. No range is checked, so negative or very large
	''' rates are stored as given.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TaxRate", DbType:="Real NOT NULL")>  _
	Public Property TaxRate() As Single
		Get
			' Returns the Single as stored. 16777217F reads back as 16777216, because Single holds
			' whole numbers exactly only up to 2^24.
			Return Me._TaxRate
		End Get
		Set
			' The same IEEE compare as DiscountRate: NaN always counts as a change, and negative
			' zero does not count as a change from zero.
			If ((Me._TaxRate = value)  _
						= false) Then
				' Any Single is accepted, including a NaN or infinity, which a Real column cannot
				' hold.
				Me._TaxRate = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' Stored, not derived. Setting TaxRate or SubTotal leaves this value unchanged.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TotalTaxes", DbType:="Money NOT NULL")>  _
	Public Property TotalTaxes() As Decimal
		Get
			' The Money amount as loaded. It is not recomputed from TaxRate or SubTotal on read.
			Return Me._TotalTaxes
		End Get
		Set
			' Decimal = compares values, so 16 and 16.00 count as equal and the stored scale stays
			' as it was.
			If ((Me._TotalTaxes = value)  _
						= false) Then
				' Stores the new tax amount alone. The other amounts keep their values.
				Me._TotalTaxes = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' Nullable Guid; Nothing stands for a NULL column.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TermId", DbType:="UniqueIdentifier")>  _
	Public Property TermId() As System.Nullable(Of System.Guid)
		Get
			' Returns the Nullable copy. HasValue tells NULL apart from a value before .Value is
			' read.
			Return Me._TermId
		End Get
		Set
			' Nullable(Of T).Equals treats two Nothing values as equal and Nothing against a value
			' as different. Clearing or setting a value always stores it, and repeating Nothing
			' changes nothing.
			If (_TermId.Equals(value) = false) Then
				' Passing value to Equals boxes it as an Object, so each call to this setter with
				' a value allocates a small box before comparing.
				Me._TermId = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' UniqueIdentifier without NOT NULL marks a column that allows NULL, which matches the
	''' Nullable(Of Guid) type of the property.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_StatusId", DbType:="UniqueIdentifier")>  _
	Public Property StatusId() As System.Nullable(Of System.Guid)
		Get
			' Returns Nothing when the row's StatusId column was NULL.
			Return Me._StatusId
		End Get
		Set
			' Equals returns True for Nothing against Nothing, so clearing an already empty
			' StatusId stores nothing.
			If (_StatusId.Equals(value) = false) Then
				' Stores the new Guid or Nothing. Status is not changed to match.
				Me._StatusId = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' AccountId and ContactId are both required by the mapping. This class does not check that the
	''' contact belongs to the account.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AccountId", DbType:="UniqueIdentifier NOT NULL")>  _
	Public Property AccountId() As System.Guid
		Get
			' A copy of the required account Guid.
			Return Me._AccountId
		End Get
		Set
			' The same sixteen-byte compare as the other Guid setters.
			If ((Me._AccountId = value)  _
						= false) Then
				' Stores the account Guid without checking it against ContactId or any account
				' record.
				Me._AccountId = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' NOT NULL on a Guid column matches the non-nullable property. A Nullable type here would
	''' accept values the column never holds.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ContactId", DbType:="UniqueIdentifier NOT NULL")>  _
	Public Property ContactId() As System.Guid
		Get
			' Returns a copy of the stored Guid.
			Return Me._ContactId
		End Get
		Set
			' A Guid equal to the stored one leaves the field as it is.
			If ((Me._ContactId = value)  _
						= false) Then
				' Stores the new contact Guid. AccountId is not read or changed.
				Me._ContactId = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' Address1 to Zip are nullable NVarChar columns with fixed limits: 64 characters for the
	''' street lines and City, 32 for State and 10 for Zip. The setters store longer strings without
	''' complaint; the limits are not checked here.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Address1", DbType:="NVarChar(64)")>  _
	Public Property Address1() As String
		Get
			' Nothing when the column is NULL, so display code sees Nothing and not "".
			Return Me._Address1
		End Get
		Set
			' Ordinal compare, so a change from "Main st" to "Main St" counts and is stored.
			If (String.Equals(Me._Address1, value) = false) Then
				' The reference is stored whatever its length. The 64-character column limit is
				' not checked before this.
				Me._Address1 = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' NVarChar(64) allows NULL here because the DbType carries no NOT NULL, and CanBeNull keeps
	''' its default for a String.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Address2", DbType:="NVarChar(64)")>  _
	Public Property Address2() As String
		Get
			' Returns the second address line, or Nothing for NULL.
			Return Me._Address2
		End Get
		Set
			' Equal strings by ordinal compare leave the field unchanged.
			If (String.Equals(Me._Address2, value) = false) Then
				' Stores the new line as given, with no trimming or joining to Address1.
				Me._Address2 = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' The same 64-character nullable column form as Address1 and Address2.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_City", DbType:="NVarChar(64)")>  _
	Public Property City() As String
		Get
			' Returns the city text as loaded, trailing spaces included if the row held any.
			Return Me._City
		End Get
		Set
			' Case-sensitive: "paris" over "Paris" counts as a change.
			If (String.Equals(Me._City, value) = false) Then
				' Stores the new city text without normalising case or spaces.
				Me._City = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' 32 characters. The narrowest address column after Zip and Country.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_State", DbType:="NVarChar(32)")>  _
	Public Property State() As String
		Get
			' Returns Nothing when the view's State column is NULL.
			Return Me._State
		End Get
		Set
			' The same ordinal compare as every String setter in the class.
			If (String.Equals(Me._State, value) = false) Then
				' Stores any length. Over 32 characters the value does not fit the column.
				Me._State = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' Ten characters fit a nine-digit code written with a hyphen, as in 12345-6789, with none to
	''' spare. Anything longer exceeds the column.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Zip", DbType:="NVarChar(10)")>  _
	Public Property Zip() As String
		Get
			' Returns the code as text, so leading zeros come back as loaded.
			Return Me._Zip
		End Get
		Set
			' "01234" and "1234" are different strings here and compare unequal.
			If (String.Equals(Me._Zip, value) = false) Then
				' Stores the code unchanged. NVarChar counts characters, not bytes, so ten
				' characters use twenty bytes in the column.
				Me._Zip = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' NVarChar(MAX) has no character limit short of the SQL Server cap of about 2 GB. Note can be
	''' large, and it loads with every full row.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Note", DbType:="NVarChar(MAX)")>  _
	Public Property Note() As String
		Get
			' May return a very long string or Nothing. Length tells a short note from a large one
			' before the text is copied or shown.
			Return Me._Note
		End Get
		Set
			' Comparing two long notes with String.Equals checks length first, so notes of
			' different lengths are found unequal without reading every character.
			If (String.Equals(Me._Note, value) = false) Then
				' Keeps the reference to the caller's text. No copy of a large note is made here.
				Me._Note = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' Nullable, so a NULL edit date loads as Nothing.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LastEditDate", DbType:="DateTime")>  _
	Public Property LastEditDate() As System.Nullable(Of Date)
		Get
			' Returns a Nullable copy whose Date, when present, has Kind Unspecified after a load.
			Return Me._LastEditDate
		End Get
		Set
			' Nullable(Of Date).Equals also compares the underlying DateTime by ticks, so a change
			' of Kind alone is not stored here either.
			If (_LastEditDate.Equals(value) = false) Then
				' Stores the new stamp or Nothing. Nothing else in the class changes with it.
				Me._LastEditDate = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' Nothing in this class orders CreationDate before LastEditDate or sets either one
	''' automatically.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime")>  _
	Public Property CreationDate() As System.Nullable(Of Date)
		Get
			' Nothing when the row has no creation stamp. Comparing it with < gives Nothing in VB,
			' which If treats as False.
			Return Me._CreationDate
		End Get
		Set
			' Equals treats Nothing and Nothing as equal, so clearing an empty CreationDate
			' changes nothing.
			If (_CreationDate.Equals(value) = false) Then
				' Stores the date as given, including any Kind. A later equal-ticks set with
				' another Kind does not replace it.
				Me._CreationDate = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' SourceObjectID and SourceObjectTypeID are set independently. Nothing here keeps them both
	''' set or both Nothing.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SourceObjectID", DbType:="UniqueIdentifier")>  _
	Public Property SourceObjectID() As System.Nullable(Of System.Guid)
		Get
			' Returns Nothing for a NULL column. Equals on two such values returns True, while =
			' gives Nothing.
			Return Me._SourceObjectID
		End Get
		Set
			' Boxes value for the Object overload of Equals before comparing.
			If (_SourceObjectID.Equals(value) = false) Then
				' Stores the Guid or Nothing without touching SourceObjectTypeID.
				Me._SourceObjectID = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' UniqueIdentifier allowing NULL, mapped to a Nullable(Of Guid) property.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SourceObjectTypeID", DbType:="UniqueIdentifier")>  _
	Public Property SourceObjectTypeID() As System.Nullable(Of System.Guid)
		Get
			' Returns the stored type Guid or Nothing.
			Return Me._SourceObjectTypeID
		End Get
		Set
			' Nothing against a value counts as a change, so setting Nothing over a stored Guid
			' clears it.
			If (_SourceObjectTypeID.Equals(value) = false) Then
				' Stores the new value alone. SourceObjectID keeps whatever it held.
				Me._SourceObjectTypeID = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' A required Money amount. A NULL in the column fails the load, while zero loads normally.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ShipmentAndHandling", DbType:="Money NOT NULL")>  _
	Public Property ShipmentAndHandling() As Decimal
		Get
			' The Money amount as loaded, never Nothing, because the property is a plain Decimal.
			Return Me._ShipmentAndHandling
		End Get
		Set
			' Decimal value compare: 5 over 5.00 leaves 5.00 stored with its two-place scale.
			If ((Me._ShipmentAndHandling = value)  _
						= false) Then
				' Stores the new amount. SubTotal, TotalTaxes and TotalAmount keep their values.
				Me._ShipmentAndHandling = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' ShipmentAndHandling, SubTotal, TotalTaxes and TotalAmount are independent stored values. The
	''' class computes no total from the others, so a caller that edits one must keep the rest
	''' consistent itself.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_SubTotal", DbType:="Money NOT NULL")>  _
	Public Property SubTotal() As Decimal
		Get
			' Returns the stored Money value, at most four decimal places when it comes from the
			' view.
			Return Me._SubTotal
		End Get
		Set
			' Equal values by Decimal compare skip the assignment whatever their scale.
			If ((Me._SubTotal = value)  _
						= false) Then
				' Any Decimal is accepted, including one beyond Money's four places, such as
				' 1.23456.
				Me._SubTotal = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' Two characters only. Country and CountryName are separate columns, and setting one does not
	''' update the other.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Country", DbType:="NVarChar(2)")>  _
	Public Property Country() As String
		Get
			' Returns the two-character value or Nothing for NULL.
			Return Me._Country
		End Get
		Set
			' Ordinal compare: "de" over "DE" counts as a change.
			If (String.Equals(Me._Country, value) = false) Then
				' Stores without a length check. A three-character value is longer than the
				' column.
				Me._Country = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' 64 characters, allowing NULL, independent of the two-character Country column.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CountryName", DbType:="NVarChar(64)")>  _
	Public Property CountryName() As String
		Get
			' Returns the name text or Nothing.
			Return Me._CountryName
		End Get
		Set
			' Case-sensitive compare, as in the other String setters.
			If (String.Equals(Me._CountryName, value) = false) Then
				' Stores the name alone. Country stays as it was.
				Me._CountryName = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' Like every DateTime column here, this keeps SQL DateTime precision. A time ending in .999
	''' seconds comes back as the next whole second, and one ending in .001 comes back ending in
	''' .000.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DetailsStamp", DbType:="DateTime")>  _
	Public Property DetailsStamp() As System.Nullable(Of Date)
		Get
			' Returns the stamp or Nothing. A loaded value already carries SQL DateTime rounding.
			Return Me._DetailsStamp
		End Get
		Set
			' Equals on Nullable(Of Date) compares ticks when both have values, so a stamp that
			' differs by one tick counts as a change.
			If (_DetailsStamp.Equals(value) = false) Then
				' Stores the new stamp, including sub-millisecond ticks the column cannot keep.
				Me._DetailsStamp = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' LeadID, FormID and LeadSourceID are nullable Guids. Nothing here loads or checks what they
	''' point to.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LeadID", DbType:="UniqueIdentifier")>  _
	Public Property LeadID() As System.Nullable(Of System.Guid)
		Get
			' Returns Nothing when the row has no lead Guid.
			Return Me._LeadID
		End Get
		Set
			' Boxes value and compares. Two Nothing values count as equal.
			If (_LeadID.Equals(value) = false) Then
				' Stores the Guid or Nothing without any lookup.
				Me._LeadID = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' A nullable UniqueIdentifier column mapped to a Nullable(Of Guid) property, like LeadID and
	''' LeadSourceID.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FormID", DbType:="UniqueIdentifier")>  _
	Public Property FormID() As System.Nullable(Of System.Guid)
		Get
			' Returns the stored form Guid or Nothing.
			Return Me._FormID
		End Get
		Set
			' A change from a Guid to Nothing counts and clears the field.
			If (_FormID.Equals(value) = false) Then
				' Stores the new value independently of LeadID and LeadSourceID.
				Me._FormID = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' The last of the fixed nullable Guid columns before the custom field blocks.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LeadSourceID", DbType:="UniqueIdentifier")>  _
	Public Property LeadSourceID() As System.Nullable(Of System.Guid)
		Get
			' Returns Nothing for a NULL column.
			Return Me._LeadSourceID
		End Get
		Set
			' Equals compares the full Guid when both sides have one.
			If (_LeadSourceID.Equals(value) = false) Then
				' Stores the Guid or Nothing. No other field changes.
				Me._LeadSourceID = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' Custom text field ct00 of the hundred, bound to the view column ct00 by name. NVarChar(max)
	''' allows NULL and has no practical length limit, and the setter stores any string, including
	''' Nothing.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct00", DbType:="NVarChar(max)")>  _
	Public Property ct00() As String
		Get
			' Returns Nothing when column ct00 is NULL, so code that reads custom text checks for
			' Nothing or uses String.IsNullOrEmpty.
			Return Me._ct00
		End Get
		Set
			' Same ordinal, case-sensitive String.Equals compare as Description. The same holds
			' for every ct property.
			If (String.Equals(Me._ct00, value) = false) Then
				' Keeps the caller's reference. Strings cannot change after creation, so the
				' stored text stays fixed until the next set.
				Me._ct00 = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' NVarChar(max) is in lower case here and in upper case from ct50 on. SQL Server type names
	''' are not case-sensitive, so both spellings name the same type.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct01", DbType:="NVarChar(max)")>  _
	Public Property ct01() As String
		Get
			Return Me._ct01
		End Get
		Set
			If (String.Equals(Me._ct01, value) = false) Then
				' Stores any string. The column's large limit means no value set here is cut short
				' by the type.
				Me._ct01 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct02", DbType:="NVarChar(max)")>  _
	Public Property ct02() As String
		Get
			Return Me._ct02
		End Get
		Set
			If (String.Equals(Me._ct02, value) = false) Then
				Me._ct02 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct03", DbType:="NVarChar(max)")>  _
	Public Property ct03() As String
		Get
			Return Me._ct03
		End Get
		Set
			If (String.Equals(Me._ct03, value) = false) Then
				Me._ct03 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct04", DbType:="NVarChar(max)")>  _
	Public Property ct04() As String
		Get
			Return Me._ct04
		End Get
		Set
			' In a LINQ to SQL query, o.ct04.Contains("ab") is sent as a LIKE pattern on the
			' column, matched by the database collation and not by this ordinal setter.
			If (String.Equals(Me._ct04, value) = false) Then
				Me._ct04 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct05", DbType:="NVarChar(max)")>  _
	Public Property ct05() As String
		Get
			Return Me._ct05
		End Get
		Set
			If (String.Equals(Me._ct05, value) = false) Then
				Me._ct05 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct06", DbType:="NVarChar(max)")>  _
	Public Property ct06() As String
		Get
			Return Me._ct06
		End Get
		Set
			If (String.Equals(Me._ct06, value) = false) Then
				Me._ct06 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct07", DbType:="NVarChar(max)")>  _
	Public Property ct07() As String
		Get
			Return Me._ct07
		End Get
		Set
			' StartsWith in a query becomes a LIKE pattern anchored at the start, so
			' o.ct07.StartsWith("x") matches rows whose ct07 begins with x under the collation's
			' case rules.
			If (String.Equals(Me._ct07, value) = false) Then
				Me._ct07 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct08", DbType:="NVarChar(max)")>  _
	Public Property ct08() As String
		Get
			Return Me._ct08
		End Get
		Set
			If (String.Equals(Me._ct08, value) = false) Then
				Me._ct08 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct09", DbType:="NVarChar(max)")>  _
	Public Property ct09() As String
		Get
			Return Me._ct09
		End Get
		Set
			If (String.Equals(Me._ct09, value) = false) Then
				Me._ct09 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct10", DbType:="NVarChar(max)")>  _
	Public Property ct10() As String
		Get
			Return Me._ct10
		End Get
		Set
			' SQL equality ignores trailing spaces, so a query filter ct10 = "a" also matches a
			' stored "a ". This setter sees "a" and "a " as different.
			If (String.Equals(Me._ct10, value) = false) Then
				Me._ct10 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct11", DbType:="NVarChar(max)")>  _
	Public Property ct11() As String
		Get
			Return Me._ct11
		End Get
		Set
			If (String.Equals(Me._ct11, value) = false) Then
				Me._ct11 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct12", DbType:="NVarChar(max)")>  _
	Public Property ct12() As String
		Get
			Return Me._ct12
		End Get
		Set
			If (String.Equals(Me._ct12, value) = false) Then
				Me._ct12 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct13", DbType:="NVarChar(max)")>  _
	Public Property ct13() As String
		Get
			Return Me._ct13
		End Get
		Set
			If (String.Equals(Me._ct13, value) = false) Then
				Me._ct13 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct14", DbType:="NVarChar(max)")>  _
	Public Property ct14() As String
		Get
			Return Me._ct14
		End Get
		Set
			' In VB, "A" & ct14 gives "A" when ct14 is Nothing, while ct14.Length on Nothing
			' throws NullReferenceException.
			If (String.Equals(Me._ct14, value) = false) Then
				Me._ct14 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct15", DbType:="NVarChar(max)")>  _
	Public Property ct15() As String
		Get
			Return Me._ct15
		End Get
		Set
			If (String.Equals(Me._ct15, value) = false) Then
				Me._ct15 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct16", DbType:="NVarChar(max)")>  _
	Public Property ct16() As String
		Get
			Return Me._ct16
		End Get
		Set
			If (String.Equals(Me._ct16, value) = false) Then
				Me._ct16 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct17", DbType:="NVarChar(max)")>  _
	Public Property ct17() As String
		Get
			Return Me._ct17
		End Get
		Set
			If (String.Equals(Me._ct17, value) = false) Then
				Me._ct17 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct18", DbType:="NVarChar(max)")>  _
	Public Property ct18() As String
		Get
			Return Me._ct18
		End Get
		Set
			If (String.Equals(Me._ct18, value) = false) Then
				Me._ct18 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct19", DbType:="NVarChar(max)")>  _
	Public Property ct19() As String
		Get
			Return Me._ct19
		End Get
		Set
			If (String.Equals(Me._ct19, value) = false) Then
				Me._ct19 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct20", DbType:="NVarChar(max)")>  _
	Public Property ct20() As String
		Get
			Return Me._ct20
		End Get
		Set
			' Ordinal compare: the strings "é", written as one precomposed character, and "e"
			' followed by a combining accent look alike yet count as different here.
			If (String.Equals(Me._ct20, value) = false) Then
				Me._ct20 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct21", DbType:="NVarChar(max)")>  _
	Public Property ct21() As String
		Get
			Return Me._ct21
		End Get
		Set
			If (String.Equals(Me._ct21, value) = false) Then
				Me._ct21 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct22", DbType:="NVarChar(max)")>  _
	Public Property ct22() As String
		Get
			Return Me._ct22
		End Get
		Set
			If (String.Equals(Me._ct22, value) = false) Then
				Me._ct22 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct23", DbType:="NVarChar(max)")>  _
	Public Property ct23() As String
		Get
			Return Me._ct23
		End Get
		Set
			If (String.Equals(Me._ct23, value) = false) Then
				Me._ct23 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct24", DbType:="NVarChar(max)")>  _
	Public Property ct24() As String
		Get
			Return Me._ct24
		End Get
		Set
			' Stores an empty string as "", distinct from Nothing. A row that held NULL would load
			' as Nothing instead.
			If (String.Equals(Me._ct24, value) = false) Then
				Me._ct24 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct25", DbType:="NVarChar(max)")>  _
	Public Property ct25() As String
		Get
			Return Me._ct25
		End Get
		Set
			If (String.Equals(Me._ct25, value) = false) Then
				Me._ct25 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct26", DbType:="NVarChar(max)")>  _
	Public Property ct26() As String
		Get
			Return Me._ct26
		End Get
		Set
			If (String.Equals(Me._ct26, value) = false) Then
				Me._ct26 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct27", DbType:="NVarChar(max)")>  _
	Public Property ct27() As String
		Get
			Return Me._ct27
		End Get
		Set
			If (String.Equals(Me._ct27, value) = false) Then
				Me._ct27 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct28", DbType:="NVarChar(max)")>  _
	Public Property ct28() As String
		Get
			Return Me._ct28
		End Get
		Set
			If (String.Equals(Me._ct28, value) = false) Then
				Me._ct28 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct29", DbType:="NVarChar(max)")>  _
	Public Property ct29() As String
		Get
			Return Me._ct29
		End Get
		Set
			' Setting the same text twice stores once. The second call finds the strings equal and
			' skips the assignment.
			If (String.Equals(Me._ct29, value) = false) Then
				Me._ct29 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct30", DbType:="NVarChar(max)")>  _
	Public Property ct30() As String
		Get
			Return Me._ct30
		End Get
		Set
			If (String.Equals(Me._ct30, value) = false) Then
				Me._ct30 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct31", DbType:="NVarChar(max)")>  _
	Public Property ct31() As String
		Get
			Return Me._ct31
		End Get
		Set
			If (String.Equals(Me._ct31, value) = false) Then
				Me._ct31 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct32", DbType:="NVarChar(max)")>  _
	Public Property ct32() As String
		Get
			Return Me._ct32
		End Get
		Set
			If (String.Equals(Me._ct32, value) = false) Then
				Me._ct32 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct33", DbType:="NVarChar(max)")>  _
	Public Property ct33() As String
		Get
			Return Me._ct33
		End Get
		Set
			If (String.Equals(Me._ct33, value) = false) Then
				Me._ct33 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct34", DbType:="NVarChar(max)")>  _
	Public Property ct34() As String
		Get
			Return Me._ct34
		End Get
		Set
			' Each ct setter touches only its own field, so setting ct34 has no effect on ct33 or
			' ct35.
			If (String.Equals(Me._ct34, value) = false) Then
				Me._ct34 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct35", DbType:="NVarChar(max)")>  _
	Public Property ct35() As String
		Get
			Return Me._ct35
		End Get
		Set
			If (String.Equals(Me._ct35, value) = false) Then
				Me._ct35 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct36", DbType:="NVarChar(max)")>  _
	Public Property ct36() As String
		Get
			Return Me._ct36
		End Get
		Set
			If (String.Equals(Me._ct36, value) = false) Then
				Me._ct36 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct37", DbType:="NVarChar(max)")>  _
	Public Property ct37() As String
		Get
			Return Me._ct37
		End Get
		Set
			If (String.Equals(Me._ct37, value) = false) Then
				Me._ct37 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct38", DbType:="NVarChar(max)")>  _
	Public Property ct38() As String
		Get
			Return Me._ct38
		End Get
		Set
			If (String.Equals(Me._ct38, value) = false) Then
				Me._ct38 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct39", DbType:="NVarChar(max)")>  _
	Public Property ct39() As String
		Get
			Return Me._ct39
		End Get
		Set
			' A query that filters on ct39 sends that comparison to the server. Whether rows match
			' depends on the column collation there, not on the rules of this class.
			If (String.Equals(Me._ct39, value) = false) Then
				Me._ct39 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct40", DbType:="NVarChar(max)")>  _
	Public Property ct40() As String
		Get
			Return Me._ct40
		End Get
		Set
			If (String.Equals(Me._ct40, value) = false) Then
				Me._ct40 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct41", DbType:="NVarChar(max)")>  _
	Public Property ct41() As String
		Get
			Return Me._ct41
		End Get
		Set
			If (String.Equals(Me._ct41, value) = false) Then
				Me._ct41 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct42", DbType:="NVarChar(max)")>  _
	Public Property ct42() As String
		Get
			Return Me._ct42
		End Get
		Set
			If (String.Equals(Me._ct42, value) = false) Then
				Me._ct42 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct43", DbType:="NVarChar(max)")>  _
	Public Property ct43() As String
		Get
			Return Me._ct43
		End Get
		Set
			If (String.Equals(Me._ct43, value) = false) Then
				Me._ct43 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct44", DbType:="NVarChar(max)")>  _
	Public Property ct44() As String
		Get
			Return Me._ct44
		End Get
		Set
			' Any character is accepted, including line breaks, and stored exactly as given.
			If (String.Equals(Me._ct44, value) = false) Then
				Me._ct44 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct45", DbType:="NVarChar(max)")>  _
	Public Property ct45() As String
		Get
			Return Me._ct45
		End Get
		Set
			If (String.Equals(Me._ct45, value) = false) Then
				Me._ct45 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct46", DbType:="NVarChar(max)")>  _
	Public Property ct46() As String
		Get
			Return Me._ct46
		End Get
		Set
			If (String.Equals(Me._ct46, value) = false) Then
				Me._ct46 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct47", DbType:="NVarChar(max)")>  _
	Public Property ct47() As String
		Get
			Return Me._ct47
		End Get
		Set
			If (String.Equals(Me._ct47, value) = false) Then
				Me._ct47 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct48", DbType:="NVarChar(max)")>  _
	Public Property ct48() As String
		Get
			Return Me._ct48
		End Get
		Set
			If (String.Equals(Me._ct48, value) = false) Then
				Me._ct48 = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' Last property of the first text block. ct50 continues after cd99.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct49", DbType:="NVarChar(max)")>  _
	Public Property ct49() As String
		Get
			Return Me._ct49
		End Get
		Set
			If (String.Equals(Me._ct49, value) = false) Then
				' Stores the last text field of the first block. ct50 continues the numbering
				' later in the file.
				Me._ct49 = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' Custom number field typed Money: four decimal places and the Money range, held as
	''' Nullable(Of Decimal) so a NULL loads as Nothing. A value such as 0.00005 is finer than the
	''' smallest Money step of 0.0001.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn00", DbType:="Money")>  _
	Public Property cn00() As System.Nullable(Of Decimal)
		Get
			' Returns Nothing for a NULL column. cn00 + 1 is then Nothing in VB, not 1.
			Return Me._cn00
		End Get
		Set
			' Nullable(Of Decimal).Equals compares value, not scale, so 2.0 set over 2 keeps the
			' stored 2. Nothing and zero count as different.
			If (_cn00.Equals(value) = false) Then
				' Boxes value for Equals. Two Nothing values are equal, and 0 against Nothing is a
				' change.
				Me._cn00 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn01", DbType:="Money")>  _
	Public Property cn01() As System.Nullable(Of Decimal)
		Get
			Return Me._cn01
		End Get
		Set
			' Equals compares values, so 5 set over a stored 5.0000 leaves 5.0000 in place.
			If (_cn01.Equals(value) = false) Then
				Me._cn01 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn02", DbType:="Money")>  _
	Public Property cn02() As System.Nullable(Of Decimal)
		Get
			Return Me._cn02
		End Get
		Set
			If (_cn02.Equals(value) = false) Then
				Me._cn02 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn03", DbType:="Money")>  _
	Public Property cn03() As System.Nullable(Of Decimal)
		Get
			Return Me._cn03
		End Get
		Set
			If (_cn03.Equals(value) = false) Then
				Me._cn03 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn04", DbType:="Money")>  _
	Public Property cn04() As System.Nullable(Of Decimal)
		Get
			Return Me._cn04
		End Get
		Set
			' Enumerable.Sum over these properties skips Nothing: cn04 values {2.5, Nothing, 1.5}
			' sum to 4.0.
			If (_cn04.Equals(value) = false) Then
				Me._cn04 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn05", DbType:="Money")>  _
	Public Property cn05() As System.Nullable(Of Decimal)
		Get
			Return Me._cn05
		End Get
		Set
			If (_cn05.Equals(value) = false) Then
				Me._cn05 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn06", DbType:="Money")>  _
	Public Property cn06() As System.Nullable(Of Decimal)
		Get
			Return Me._cn06
		End Get
		Set
			If (_cn06.Equals(value) = false) Then
				Me._cn06 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn07", DbType:="Money")>  _
	Public Property cn07() As System.Nullable(Of Decimal)
		Get
			Return Me._cn07
		End Get
		Set
			If (_cn07.Equals(value) = false) Then
				Me._cn07 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn08", DbType:="Money")>  _
	Public Property cn08() As System.Nullable(Of Decimal)
		Get
			Return Me._cn08
		End Get
		Set
			If (_cn08.Equals(value) = false) Then
				Me._cn08 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn09", DbType:="Money")>  _
	Public Property cn09() As System.Nullable(Of Decimal)
		Get
			Return Me._cn09
		End Get
		Set
			' Decimal division keeps up to 28 significant digits: cn09 = 10 divided by 3 gives
			' 3.3333333333333333333333333333, of which Money keeps 3.3333.
			If (_cn09.Equals(value) = false) Then
				Me._cn09 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn10", DbType:="Money")>  _
	Public Property cn10() As System.Nullable(Of Decimal)
		Get
			Return Me._cn10
		End Get
		Set
			If (_cn10.Equals(value) = false) Then
				Me._cn10 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn11", DbType:="Money")>  _
	Public Property cn11() As System.Nullable(Of Decimal)
		Get
			Return Me._cn11
		End Get
		Set
			If (_cn11.Equals(value) = false) Then
				Me._cn11 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn12", DbType:="Money")>  _
	Public Property cn12() As System.Nullable(Of Decimal)
		Get
			Return Me._cn12
		End Get
		Set
			If (_cn12.Equals(value) = false) Then
				Me._cn12 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn13", DbType:="Money")>  _
	Public Property cn13() As System.Nullable(Of Decimal)
		Get
			Return Me._cn13
		End Get
		Set
			If (_cn13.Equals(value) = false) Then
				Me._cn13 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn14", DbType:="Money")>  _
	Public Property cn14() As System.Nullable(Of Decimal)
		Get
			Return Me._cn14
		End Get
		Set
			' Enumerable.Max over Nullable(Of Decimal) ignores Nothing and returns Nothing only
			' when every value is Nothing.
			If (_cn14.Equals(value) = false) Then
				Me._cn14 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn15", DbType:="Money")>  _
	Public Property cn15() As System.Nullable(Of Decimal)
		Get
			Return Me._cn15
		End Get
		Set
			If (_cn15.Equals(value) = false) Then
				Me._cn15 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn16", DbType:="Money")>  _
	Public Property cn16() As System.Nullable(Of Decimal)
		Get
			Return Me._cn16
		End Get
		Set
			If (_cn16.Equals(value) = false) Then
				Me._cn16 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn17", DbType:="Money")>  _
	Public Property cn17() As System.Nullable(Of Decimal)
		Get
			Return Me._cn17
		End Get
		Set
			If (_cn17.Equals(value) = false) Then
				Me._cn17 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn18", DbType:="Money")>  _
	Public Property cn18() As System.Nullable(Of Decimal)
		Get
			Return Me._cn18
		End Get
		Set
			If (_cn18.Equals(value) = false) Then
				Me._cn18 = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' Last number property before the date block. cn20 continues after ct99.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn19", DbType:="Money")>  _
	Public Property cn19() As System.Nullable(Of Decimal)
		Get
			Return Me._cn19
		End Get
		Set
			If (_cn19.Equals(value) = false) Then
				' Stores the last number of the first block. cn20 continues after ct99.
				Me._cn19 = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' Custom date field mapped to SQL DateTime. Its low end lies centuries after
	''' DateTime.MinValue, and values round to steps of about three milliseconds.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd00", DbType:="DateTime")>  _
	Public Property cd00() As System.Nullable(Of Date)
		Get
			' Returns Nothing or a Date with Kind Unspecified after a load.
			Return Me._cd00
		End Get
		Set
			' Equals on Nullable(Of Date) ignores Kind, as in the other date setters.
			If (_cd00.Equals(value) = false) Then
				' Stores the date as given. Its ticks below SQL DateTime's steps are kept in
				' memory only.
				Me._cd00 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd01", DbType:="DateTime")>  _
	Public Property cd01() As System.Nullable(Of Date)
		Get
			Return Me._cd01
		End Get
		Set
			If (_cd01.Equals(value) = false) Then
				Me._cd01 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd02", DbType:="DateTime")>  _
	Public Property cd02() As System.Nullable(Of Date)
		Get
			Return Me._cd02
		End Get
		Set
			If (_cd02.Equals(value) = false) Then
				Me._cd02 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd03", DbType:="DateTime")>  _
	Public Property cd03() As System.Nullable(Of Date)
		Get
			Return Me._cd03
		End Get
		Set
			If (_cd03.Equals(value) = false) Then
				Me._cd03 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd04", DbType:="DateTime")>  _
	Public Property cd04() As System.Nullable(Of Date)
		Get
			Return Me._cd04
		End Get
		Set
			' Reading cd04.Value when cd04 is Nothing throws InvalidOperationException, so date
			' math on these fields checks HasValue first.
			If (_cd04.Equals(value) = false) Then
				Me._cd04 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd05", DbType:="DateTime")>  _
	Public Property cd05() As System.Nullable(Of Date)
		Get
			Return Me._cd05
		End Get
		Set
			If (_cd05.Equals(value) = false) Then
				Me._cd05 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd06", DbType:="DateTime")>  _
	Public Property cd06() As System.Nullable(Of Date)
		Get
			Return Me._cd06
		End Get
		Set
			If (_cd06.Equals(value) = false) Then
				Me._cd06 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd07", DbType:="DateTime")>  _
	Public Property cd07() As System.Nullable(Of Date)
		Get
			Return Me._cd07
		End Get
		Set
			If (_cd07.Equals(value) = false) Then
				Me._cd07 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd08", DbType:="DateTime")>  _
	Public Property cd08() As System.Nullable(Of Date)
		Get
			Return Me._cd08
		End Get
		Set
			If (_cd08.Equals(value) = false) Then
				Me._cd08 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd09", DbType:="DateTime")>  _
	Public Property cd09() As System.Nullable(Of Date)
		Get
			Return Me._cd09
		End Get
		Set
			If (_cd09.Equals(value) = false) Then
				Me._cd09 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd10", DbType:="DateTime")>  _
	Public Property cd10() As System.Nullable(Of Date)
		Get
			Return Me._cd10
		End Get
		Set
			' In VB, cd10 < cd11 gives Nothing when either is Nothing, and If treats that as
			' False. Two checks such as < and >= can both fail for one pair.
			If (_cd10.Equals(value) = false) Then
				Me._cd10 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd11", DbType:="DateTime")>  _
	Public Property cd11() As System.Nullable(Of Date)
		Get
			Return Me._cd11
		End Get
		Set
			If (_cd11.Equals(value) = false) Then
				Me._cd11 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd12", DbType:="DateTime")>  _
	Public Property cd12() As System.Nullable(Of Date)
		Get
			Return Me._cd12
		End Get
		Set
			If (_cd12.Equals(value) = false) Then
				Me._cd12 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd13", DbType:="DateTime")>  _
	Public Property cd13() As System.Nullable(Of Date)
		Get
			Return Me._cd13
		End Get
		Set
			If (_cd13.Equals(value) = false) Then
				Me._cd13 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd14", DbType:="DateTime")>  _
	Public Property cd14() As System.Nullable(Of Date)
		Get
			Return Me._cd14
		End Get
		Set
			If (_cd14.Equals(value) = false) Then
				Me._cd14 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd15", DbType:="DateTime")>  _
	Public Property cd15() As System.Nullable(Of Date)
		Get
			Return Me._cd15
		End Get
		Set
			If (_cd15.Equals(value) = false) Then
				Me._cd15 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd16", DbType:="DateTime")>  _
	Public Property cd16() As System.Nullable(Of Date)
		Get
			Return Me._cd16
		End Get
		Set
			' Subtracting loaded dates: 10:00 minus 08:30 on the same day gives a TimeSpan of
			' 1:30:00.
			If (_cd16.Equals(value) = false) Then
				Me._cd16 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd17", DbType:="DateTime")>  _
	Public Property cd17() As System.Nullable(Of Date)
		Get
			Return Me._cd17
		End Get
		Set
			If (_cd17.Equals(value) = false) Then
				Me._cd17 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd18", DbType:="DateTime")>  _
	Public Property cd18() As System.Nullable(Of Date)
		Get
			Return Me._cd18
		End Get
		Set
			If (_cd18.Equals(value) = false) Then
				Me._cd18 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd19", DbType:="DateTime")>  _
	Public Property cd19() As System.Nullable(Of Date)
		Get
			Return Me._cd19
		End Get
		Set
			If (_cd19.Equals(value) = false) Then
				Me._cd19 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd20", DbType:="DateTime")>  _
	Public Property cd20() As System.Nullable(Of Date)
		Get
			Return Me._cd20
		End Get
		Set
			If (_cd20.Equals(value) = false) Then
				Me._cd20 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd21", DbType:="DateTime")>  _
	Public Property cd21() As System.Nullable(Of Date)
		Get
			Return Me._cd21
		End Get
		Set
			If (_cd21.Equals(value) = false) Then
				Me._cd21 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd22", DbType:="DateTime")>  _
	Public Property cd22() As System.Nullable(Of Date)
		Get
			Return Me._cd22
		End Get
		Set
			If (_cd22.Equals(value) = false) Then
				Me._cd22 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd23", DbType:="DateTime")>  _
	Public Property cd23() As System.Nullable(Of Date)
		Get
			Return Me._cd23
		End Get
		Set
			If (_cd23.Equals(value) = false) Then
				Me._cd23 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd24", DbType:="DateTime")>  _
	Public Property cd24() As System.Nullable(Of Date)
		Get
			Return Me._cd24
		End Get
		Set
			' Equals compares ticks, so two values one tick apart count as different and the new
			' one is stored.
			If (_cd24.Equals(value) = false) Then
				Me._cd24 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd25", DbType:="DateTime")>  _
	Public Property cd25() As System.Nullable(Of Date)
		Get
			Return Me._cd25
		End Get
		Set
			If (_cd25.Equals(value) = false) Then
				Me._cd25 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd26", DbType:="DateTime")>  _
	Public Property cd26() As System.Nullable(Of Date)
		Get
			Return Me._cd26
		End Get
		Set
			If (_cd26.Equals(value) = false) Then
				Me._cd26 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd27", DbType:="DateTime")>  _
	Public Property cd27() As System.Nullable(Of Date)
		Get
			Return Me._cd27
		End Get
		Set
			If (_cd27.Equals(value) = false) Then
				Me._cd27 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd28", DbType:="DateTime")>  _
	Public Property cd28() As System.Nullable(Of Date)
		Get
			Return Me._cd28
		End Get
		Set
			If (_cd28.Equals(value) = false) Then
				Me._cd28 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd29", DbType:="DateTime")>  _
	Public Property cd29() As System.Nullable(Of Date)
		Get
			Return Me._cd29
		End Get
		Set
			If (_cd29.Equals(value) = false) Then
				Me._cd29 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd30", DbType:="DateTime")>  _
	Public Property cd30() As System.Nullable(Of Date)
		Get
			Return Me._cd30
		End Get
		Set
			If (_cd30.Equals(value) = false) Then
				Me._cd30 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd31", DbType:="DateTime")>  _
	Public Property cd31() As System.Nullable(Of Date)
		Get
			Return Me._cd31
		End Get
		Set
			If (_cd31.Equals(value) = false) Then
				Me._cd31 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd32", DbType:="DateTime")>  _
	Public Property cd32() As System.Nullable(Of Date)
		Get
			Return Me._cd32
		End Get
		Set
			' A time ending .005 seconds is stored by SQL DateTime as .007, and one ending .002 as
			' .003.
			If (_cd32.Equals(value) = false) Then
				Me._cd32 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd33", DbType:="DateTime")>  _
	Public Property cd33() As System.Nullable(Of Date)
		Get
			Return Me._cd33
		End Get
		Set
			If (_cd33.Equals(value) = false) Then
				Me._cd33 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd34", DbType:="DateTime")>  _
	Public Property cd34() As System.Nullable(Of Date)
		Get
			Return Me._cd34
		End Get
		Set
			If (_cd34.Equals(value) = false) Then
				Me._cd34 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd35", DbType:="DateTime")>  _
	Public Property cd35() As System.Nullable(Of Date)
		Get
			Return Me._cd35
		End Get
		Set
			If (_cd35.Equals(value) = false) Then
				Me._cd35 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd36", DbType:="DateTime")>  _
	Public Property cd36() As System.Nullable(Of Date)
		Get
			Return Me._cd36
		End Get
		Set
			If (_cd36.Equals(value) = false) Then
				Me._cd36 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd37", DbType:="DateTime")>  _
	Public Property cd37() As System.Nullable(Of Date)
		Get
			Return Me._cd37
		End Get
		Set
			If (_cd37.Equals(value) = false) Then
				Me._cd37 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd38", DbType:="DateTime")>  _
	Public Property cd38() As System.Nullable(Of Date)
		Get
			Return Me._cd38
		End Get
		Set
			If (_cd38.Equals(value) = false) Then
				Me._cd38 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd39", DbType:="DateTime")>  _
	Public Property cd39() As System.Nullable(Of Date)
		Get
			Return Me._cd39
		End Get
		Set
			If (_cd39.Equals(value) = false) Then
				Me._cd39 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd40", DbType:="DateTime")>  _
	Public Property cd40() As System.Nullable(Of Date)
		Get
			Return Me._cd40
		End Get
		Set
			' ToUniversalTime on a loaded cd value treats its Unspecified Kind as local and shifts
			' it by the machine's offset.
			If (_cd40.Equals(value) = false) Then
				Me._cd40 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd41", DbType:="DateTime")>  _
	Public Property cd41() As System.Nullable(Of Date)
		Get
			Return Me._cd41
		End Get
		Set
			If (_cd41.Equals(value) = false) Then
				Me._cd41 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd42", DbType:="DateTime")>  _
	Public Property cd42() As System.Nullable(Of Date)
		Get
			Return Me._cd42
		End Get
		Set
			If (_cd42.Equals(value) = false) Then
				Me._cd42 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd43", DbType:="DateTime")>  _
	Public Property cd43() As System.Nullable(Of Date)
		Get
			Return Me._cd43
		End Get
		Set
			If (_cd43.Equals(value) = false) Then
				Me._cd43 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd44", DbType:="DateTime")>  _
	Public Property cd44() As System.Nullable(Of Date)
		Get
			Return Me._cd44
		End Get
		Set
			If (_cd44.Equals(value) = false) Then
				Me._cd44 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd45", DbType:="DateTime")>  _
	Public Property cd45() As System.Nullable(Of Date)
		Get
			Return Me._cd45
		End Get
		Set
			If (_cd45.Equals(value) = false) Then
				Me._cd45 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd46", DbType:="DateTime")>  _
	Public Property cd46() As System.Nullable(Of Date)
		Get
			Return Me._cd46
		End Get
		Set
			If (_cd46.Equals(value) = false) Then
				Me._cd46 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd47", DbType:="DateTime")>  _
	Public Property cd47() As System.Nullable(Of Date)
		Get
			Return Me._cd47
		End Get
		Set
			If (_cd47.Equals(value) = false) Then
				Me._cd47 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd48", DbType:="DateTime")>  _
	Public Property cd48() As System.Nullable(Of Date)
		Get
			Return Me._cd48
		End Get
		Set
			If (_cd48.Equals(value) = false) Then
				Me._cd48 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd49", DbType:="DateTime")>  _
	Public Property cd49() As System.Nullable(Of Date)
		Get
			Return Me._cd49
		End Get
		Set
			' Each cd setter touches only its own field. Setting cd49 leaves cd48 and cd50 as they
			' were.
			If (_cd49.Equals(value) = false) Then
				Me._cd49 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd50", DbType:="DateTime")>  _
	Public Property cd50() As System.Nullable(Of Date)
		Get
			Return Me._cd50
		End Get
		Set
			If (_cd50.Equals(value) = false) Then
				Me._cd50 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd51", DbType:="DateTime")>  _
	Public Property cd51() As System.Nullable(Of Date)
		Get
			Return Me._cd51
		End Get
		Set
			If (_cd51.Equals(value) = false) Then
				Me._cd51 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd52", DbType:="DateTime")>  _
	Public Property cd52() As System.Nullable(Of Date)
		Get
			Return Me._cd52
		End Get
		Set
			If (_cd52.Equals(value) = false) Then
				Me._cd52 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd53", DbType:="DateTime")>  _
	Public Property cd53() As System.Nullable(Of Date)
		Get
			Return Me._cd53
		End Get
		Set
			If (_cd53.Equals(value) = false) Then
				Me._cd53 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd54", DbType:="DateTime")>  _
	Public Property cd54() As System.Nullable(Of Date)
		Get
			Return Me._cd54
		End Get
		Set
			If (_cd54.Equals(value) = false) Then
				Me._cd54 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd55", DbType:="DateTime")>  _
	Public Property cd55() As System.Nullable(Of Date)
		Get
			Return Me._cd55
		End Get
		Set
			If (_cd55.Equals(value) = false) Then
				Me._cd55 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd56", DbType:="DateTime")>  _
	Public Property cd56() As System.Nullable(Of Date)
		Get
			Return Me._cd56
		End Get
		Set
			If (_cd56.Equals(value) = false) Then
				Me._cd56 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd57", DbType:="DateTime")>  _
	Public Property cd57() As System.Nullable(Of Date)
		Get
			Return Me._cd57
		End Get
		Set
			If (_cd57.Equals(value) = false) Then
				Me._cd57 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd58", DbType:="DateTime")>  _
	Public Property cd58() As System.Nullable(Of Date)
		Get
			Return Me._cd58
		End Get
		Set
			' Nothing against a value counts as a change, so clearing a stored date takes effect.
			If (_cd58.Equals(value) = false) Then
				Me._cd58 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd59", DbType:="DateTime")>  _
	Public Property cd59() As System.Nullable(Of Date)
		Get
			Return Me._cd59
		End Get
		Set
			If (_cd59.Equals(value) = false) Then
				Me._cd59 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd60", DbType:="DateTime")>  _
	Public Property cd60() As System.Nullable(Of Date)
		Get
			Return Me._cd60
		End Get
		Set
			If (_cd60.Equals(value) = false) Then
				Me._cd60 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd61", DbType:="DateTime")>  _
	Public Property cd61() As System.Nullable(Of Date)
		Get
			Return Me._cd61
		End Get
		Set
			If (_cd61.Equals(value) = false) Then
				Me._cd61 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd62", DbType:="DateTime")>  _
	Public Property cd62() As System.Nullable(Of Date)
		Get
			Return Me._cd62
		End Get
		Set
			If (_cd62.Equals(value) = false) Then
				Me._cd62 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd63", DbType:="DateTime")>  _
	Public Property cd63() As System.Nullable(Of Date)
		Get
			Return Me._cd63
		End Get
		Set
			If (_cd63.Equals(value) = false) Then
				Me._cd63 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd64", DbType:="DateTime")>  _
	Public Property cd64() As System.Nullable(Of Date)
		Get
			Return Me._cd64
		End Get
		Set
			If (_cd64.Equals(value) = false) Then
				Me._cd64 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd65", DbType:="DateTime")>  _
	Public Property cd65() As System.Nullable(Of Date)
		Get
			Return Me._cd65
		End Get
		Set
			If (_cd65.Equals(value) = false) Then
				Me._cd65 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd66", DbType:="DateTime")>  _
	Public Property cd66() As System.Nullable(Of Date)
		Get
			Return Me._cd66
		End Get
		Set
			If (_cd66.Equals(value) = false) Then
				Me._cd66 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd67", DbType:="DateTime")>  _
	Public Property cd67() As System.Nullable(Of Date)
		Get
			Return Me._cd67
		End Get
		Set
			If (_cd67.Equals(value) = false) Then
				Me._cd67 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd68", DbType:="DateTime")>  _
	Public Property cd68() As System.Nullable(Of Date)
		Get
			Return Me._cd68
		End Get
		Set
			If (_cd68.Equals(value) = false) Then
				Me._cd68 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd69", DbType:="DateTime")>  _
	Public Property cd69() As System.Nullable(Of Date)
		Get
			Return Me._cd69
		End Get
		Set
			' Sorting rows by a cd property with Enumerable.OrderBy puts Nothing values before any
			' date, since the default comparer for Nullable ranks Nothing lowest.
			If (_cd69.Equals(value) = false) Then
				Me._cd69 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd70", DbType:="DateTime")>  _
	Public Property cd70() As System.Nullable(Of Date)
		Get
			Return Me._cd70
		End Get
		Set
			If (_cd70.Equals(value) = false) Then
				Me._cd70 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd71", DbType:="DateTime")>  _
	Public Property cd71() As System.Nullable(Of Date)
		Get
			Return Me._cd71
		End Get
		Set
			If (_cd71.Equals(value) = false) Then
				Me._cd71 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd72", DbType:="DateTime")>  _
	Public Property cd72() As System.Nullable(Of Date)
		Get
			Return Me._cd72
		End Get
		Set
			If (_cd72.Equals(value) = false) Then
				Me._cd72 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd73", DbType:="DateTime")>  _
	Public Property cd73() As System.Nullable(Of Date)
		Get
			Return Me._cd73
		End Get
		Set
			If (_cd73.Equals(value) = false) Then
				Me._cd73 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd74", DbType:="DateTime")>  _
	Public Property cd74() As System.Nullable(Of Date)
		Get
			Return Me._cd74
		End Get
		Set
			If (_cd74.Equals(value) = false) Then
				Me._cd74 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd75", DbType:="DateTime")>  _
	Public Property cd75() As System.Nullable(Of Date)
		Get
			Return Me._cd75
		End Get
		Set
			If (_cd75.Equals(value) = false) Then
				Me._cd75 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd76", DbType:="DateTime")>  _
	Public Property cd76() As System.Nullable(Of Date)
		Get
			Return Me._cd76
		End Get
		Set
			If (_cd76.Equals(value) = false) Then
				Me._cd76 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd77", DbType:="DateTime")>  _
	Public Property cd77() As System.Nullable(Of Date)
		Get
			Return Me._cd77
		End Get
		Set
			If (_cd77.Equals(value) = false) Then
				Me._cd77 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd78", DbType:="DateTime")>  _
	Public Property cd78() As System.Nullable(Of Date)
		Get
			Return Me._cd78
		End Get
		Set
			If (_cd78.Equals(value) = false) Then
				Me._cd78 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd79", DbType:="DateTime")>  _
	Public Property cd79() As System.Nullable(Of Date)
		Get
			Return Me._cd79
		End Get
		Set
			If (_cd79.Equals(value) = false) Then
				Me._cd79 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd80", DbType:="DateTime")>  _
	Public Property cd80() As System.Nullable(Of Date)
		Get
			Return Me._cd80
		End Get
		Set
			' Comparing two loaded dates with > looks only at ticks, because every loaded value
			' has the same Unspecified Kind.
			If (_cd80.Equals(value) = false) Then
				Me._cd80 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd81", DbType:="DateTime")>  _
	Public Property cd81() As System.Nullable(Of Date)
		Get
			Return Me._cd81
		End Get
		Set
			If (_cd81.Equals(value) = false) Then
				Me._cd81 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd82", DbType:="DateTime")>  _
	Public Property cd82() As System.Nullable(Of Date)
		Get
			Return Me._cd82
		End Get
		Set
			If (_cd82.Equals(value) = false) Then
				Me._cd82 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd83", DbType:="DateTime")>  _
	Public Property cd83() As System.Nullable(Of Date)
		Get
			Return Me._cd83
		End Get
		Set
			If (_cd83.Equals(value) = false) Then
				Me._cd83 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd84", DbType:="DateTime")>  _
	Public Property cd84() As System.Nullable(Of Date)
		Get
			Return Me._cd84
		End Get
		Set
			If (_cd84.Equals(value) = false) Then
				Me._cd84 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd85", DbType:="DateTime")>  _
	Public Property cd85() As System.Nullable(Of Date)
		Get
			Return Me._cd85
		End Get
		Set
			If (_cd85.Equals(value) = false) Then
				Me._cd85 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd86", DbType:="DateTime")>  _
	Public Property cd86() As System.Nullable(Of Date)
		Get
			Return Me._cd86
		End Get
		Set
			If (_cd86.Equals(value) = false) Then
				Me._cd86 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd87", DbType:="DateTime")>  _
	Public Property cd87() As System.Nullable(Of Date)
		Get
			Return Me._cd87
		End Get
		Set
			If (_cd87.Equals(value) = false) Then
				Me._cd87 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd88", DbType:="DateTime")>  _
	Public Property cd88() As System.Nullable(Of Date)
		Get
			Return Me._cd88
		End Get
		Set
			If (_cd88.Equals(value) = false) Then
				Me._cd88 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd89", DbType:="DateTime")>  _
	Public Property cd89() As System.Nullable(Of Date)
		Get
			Return Me._cd89
		End Get
		Set
			If (_cd89.Equals(value) = false) Then
				Me._cd89 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd90", DbType:="DateTime")>  _
	Public Property cd90() As System.Nullable(Of Date)
		Get
			Return Me._cd90
		End Get
		Set
			' AddDays on cd90.Value returns a new Date. The stored field changes only if the
			' result is assigned back through this property.
			If (_cd90.Equals(value) = false) Then
				Me._cd90 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd91", DbType:="DateTime")>  _
	Public Property cd91() As System.Nullable(Of Date)
		Get
			Return Me._cd91
		End Get
		Set
			If (_cd91.Equals(value) = false) Then
				Me._cd91 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd92", DbType:="DateTime")>  _
	Public Property cd92() As System.Nullable(Of Date)
		Get
			Return Me._cd92
		End Get
		Set
			If (_cd92.Equals(value) = false) Then
				Me._cd92 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd93", DbType:="DateTime")>  _
	Public Property cd93() As System.Nullable(Of Date)
		Get
			Return Me._cd93
		End Get
		Set
			If (_cd93.Equals(value) = false) Then
				Me._cd93 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd94", DbType:="DateTime")>  _
	Public Property cd94() As System.Nullable(Of Date)
		Get
			Return Me._cd94
		End Get
		Set
			If (_cd94.Equals(value) = false) Then
				Me._cd94 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd95", DbType:="DateTime")>  _
	Public Property cd95() As System.Nullable(Of Date)
		Get
			Return Me._cd95
		End Get
		Set
			If (_cd95.Equals(value) = false) Then
				Me._cd95 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd96", DbType:="DateTime")>  _
	Public Property cd96() As System.Nullable(Of Date)
		Get
			Return Me._cd96
		End Get
		Set
			If (_cd96.Equals(value) = false) Then
				Me._cd96 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd97", DbType:="DateTime")>  _
	Public Property cd97() As System.Nullable(Of Date)
		Get
			Return Me._cd97
		End Get
		Set
			If (_cd97.Equals(value) = false) Then
				Me._cd97 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd98", DbType:="DateTime")>  _
	Public Property cd98() As System.Nullable(Of Date)
		Get
			Return Me._cd98
		End Get
		Set
			If (_cd98.Equals(value) = false) Then
				Me._cd98 = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' Last custom date property. The next properties go back to text, starting at ct50.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd99", DbType:="DateTime")>  _
	Public Property cd99() As System.Nullable(Of Date)
		Get
			Return Me._cd99
		End Get
		Set
			If (_cd99.Equals(value) = false) Then
				' Stores the last custom date. The text properties that follow resume at ct50.
				Me._cd99 = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' Start of the second block of custom text properties, ct50 to ct99. Same mapping and compare
	''' rules as ct00 to ct49, bound by name wherever they sit in the file.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct50", DbType:="NVarChar(MAX)")>  _
	Public Property ct50() As String
		Get
			' Returns Nothing for a NULL ct50 column, like every ct getter.
			Return Me._ct50
		End Get
		Set
			If (String.Equals(Me._ct50, value) = false) Then
				' Keeps the caller's reference, as the ct00 to ct49 setters do.
				Me._ct50 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct51", DbType:="NVarChar(MAX)")>  _
	Public Property ct51() As String
		Get
			Return Me._ct51
		End Get
		Set
			If (String.Equals(Me._ct51, value) = false) Then
				Me._ct51 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct52", DbType:="NVarChar(MAX)")>  _
	Public Property ct52() As String
		Get
			Return Me._ct52
		End Get
		Set
			If (String.Equals(Me._ct52, value) = false) Then
				Me._ct52 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct53", DbType:="NVarChar(MAX)")>  _
	Public Property ct53() As String
		Get
			Return Me._ct53
		End Get
		Set
			If (String.Equals(Me._ct53, value) = false) Then
				Me._ct53 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct54", DbType:="NVarChar(MAX)")>  _
	Public Property ct54() As String
		Get
			Return Me._ct54
		End Get
		Set
			If (String.Equals(Me._ct54, value) = false) Then
				Me._ct54 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct55", DbType:="NVarChar(MAX)")>  _
	Public Property ct55() As String
		Get
			Return Me._ct55
		End Get
		Set
			If (String.Equals(Me._ct55, value) = false) Then
				Me._ct55 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct56", DbType:="NVarChar(MAX)")>  _
	Public Property ct56() As String
		Get
			Return Me._ct56
		End Get
		Set
			' A change of case only, such as "x" to "X", counts as different and is stored.
			If (String.Equals(Me._ct56, value) = false) Then
				Me._ct56 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct57", DbType:="NVarChar(MAX)")>  _
	Public Property ct57() As String
		Get
			Return Me._ct57
		End Get
		Set
			If (String.Equals(Me._ct57, value) = false) Then
				Me._ct57 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct58", DbType:="NVarChar(MAX)")>  _
	Public Property ct58() As String
		Get
			Return Me._ct58
		End Get
		Set
			If (String.Equals(Me._ct58, value) = false) Then
				Me._ct58 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct59", DbType:="NVarChar(MAX)")>  _
	Public Property ct59() As String
		Get
			Return Me._ct59
		End Get
		Set
			If (String.Equals(Me._ct59, value) = false) Then
				Me._ct59 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct60", DbType:="NVarChar(MAX)")>  _
	Public Property ct60() As String
		Get
			Return Me._ct60
		End Get
		Set
			If (String.Equals(Me._ct60, value) = false) Then
				Me._ct60 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct61", DbType:="NVarChar(MAX)")>  _
	Public Property ct61() As String
		Get
			Return Me._ct61
		End Get
		Set
			If (String.Equals(Me._ct61, value) = false) Then
				Me._ct61 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct62", DbType:="NVarChar(MAX)")>  _
	Public Property ct62() As String
		Get
			Return Me._ct62
		End Get
		Set
			' Trailing spaces count in this compare, so "ab" and "ab " differ here even though SQL
			' equality would match them.
			If (String.Equals(Me._ct62, value) = false) Then
				Me._ct62 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct63", DbType:="NVarChar(MAX)")>  _
	Public Property ct63() As String
		Get
			Return Me._ct63
		End Get
		Set
			If (String.Equals(Me._ct63, value) = false) Then
				Me._ct63 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct64", DbType:="NVarChar(MAX)")>  _
	Public Property ct64() As String
		Get
			Return Me._ct64
		End Get
		Set
			If (String.Equals(Me._ct64, value) = false) Then
				Me._ct64 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct65", DbType:="NVarChar(MAX)")>  _
	Public Property ct65() As String
		Get
			Return Me._ct65
		End Get
		Set
			If (String.Equals(Me._ct65, value) = false) Then
				Me._ct65 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct66", DbType:="NVarChar(MAX)")>  _
	Public Property ct66() As String
		Get
			Return Me._ct66
		End Get
		Set
			If (String.Equals(Me._ct66, value) = false) Then
				Me._ct66 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct67", DbType:="NVarChar(MAX)")>  _
	Public Property ct67() As String
		Get
			Return Me._ct67
		End Get
		Set
			If (String.Equals(Me._ct67, value) = false) Then
				Me._ct67 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct68", DbType:="NVarChar(MAX)")>  _
	Public Property ct68() As String
		Get
			Return Me._ct68
		End Get
		Set
			' Stores any length. The NVarChar(MAX) column has no short limit to exceed.
			If (String.Equals(Me._ct68, value) = false) Then
				Me._ct68 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct69", DbType:="NVarChar(MAX)")>  _
	Public Property ct69() As String
		Get
			Return Me._ct69
		End Get
		Set
			If (String.Equals(Me._ct69, value) = false) Then
				Me._ct69 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct70", DbType:="NVarChar(MAX)")>  _
	Public Property ct70() As String
		Get
			Return Me._ct70
		End Get
		Set
			If (String.Equals(Me._ct70, value) = false) Then
				Me._ct70 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct71", DbType:="NVarChar(MAX)")>  _
	Public Property ct71() As String
		Get
			Return Me._ct71
		End Get
		Set
			If (String.Equals(Me._ct71, value) = false) Then
				Me._ct71 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct72", DbType:="NVarChar(MAX)")>  _
	Public Property ct72() As String
		Get
			Return Me._ct72
		End Get
		Set
			If (String.Equals(Me._ct72, value) = false) Then
				Me._ct72 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct73", DbType:="NVarChar(MAX)")>  _
	Public Property ct73() As String
		Get
			Return Me._ct73
		End Get
		Set
			If (String.Equals(Me._ct73, value) = false) Then
				Me._ct73 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct74", DbType:="NVarChar(MAX)")>  _
	Public Property ct74() As String
		Get
			Return Me._ct74
		End Get
		Set
			' Setting the same text again finds the strings equal and skips the assignment.
			If (String.Equals(Me._ct74, value) = false) Then
				Me._ct74 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct75", DbType:="NVarChar(MAX)")>  _
	Public Property ct75() As String
		Get
			Return Me._ct75
		End Get
		Set
			If (String.Equals(Me._ct75, value) = false) Then
				Me._ct75 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct76", DbType:="NVarChar(MAX)")>  _
	Public Property ct76() As String
		Get
			Return Me._ct76
		End Get
		Set
			If (String.Equals(Me._ct76, value) = false) Then
				Me._ct76 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct77", DbType:="NVarChar(MAX)")>  _
	Public Property ct77() As String
		Get
			Return Me._ct77
		End Get
		Set
			If (String.Equals(Me._ct77, value) = false) Then
				Me._ct77 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct78", DbType:="NVarChar(MAX)")>  _
	Public Property ct78() As String
		Get
			Return Me._ct78
		End Get
		Set
			If (String.Equals(Me._ct78, value) = false) Then
				Me._ct78 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct79", DbType:="NVarChar(MAX)")>  _
	Public Property ct79() As String
		Get
			Return Me._ct79
		End Get
		Set
			If (String.Equals(Me._ct79, value) = false) Then
				Me._ct79 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct80", DbType:="NVarChar(MAX)")>  _
	Public Property ct80() As String
		Get
			Return Me._ct80
		End Get
		Set
			' Each of ct50 to ct99 is independent. Setting ct80 leaves every other field
			' untouched.
			If (String.Equals(Me._ct80, value) = false) Then
				Me._ct80 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct81", DbType:="NVarChar(MAX)")>  _
	Public Property ct81() As String
		Get
			Return Me._ct81
		End Get
		Set
			If (String.Equals(Me._ct81, value) = false) Then
				Me._ct81 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct82", DbType:="NVarChar(MAX)")>  _
	Public Property ct82() As String
		Get
			Return Me._ct82
		End Get
		Set
			If (String.Equals(Me._ct82, value) = false) Then
				Me._ct82 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct83", DbType:="NVarChar(MAX)")>  _
	Public Property ct83() As String
		Get
			Return Me._ct83
		End Get
		Set
			If (String.Equals(Me._ct83, value) = false) Then
				Me._ct83 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct84", DbType:="NVarChar(MAX)")>  _
	Public Property ct84() As String
		Get
			Return Me._ct84
		End Get
		Set
			If (String.Equals(Me._ct84, value) = false) Then
				Me._ct84 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct85", DbType:="NVarChar(MAX)")>  _
	Public Property ct85() As String
		Get
			Return Me._ct85
		End Get
		Set
			If (String.Equals(Me._ct85, value) = false) Then
				Me._ct85 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct86", DbType:="NVarChar(MAX)")>  _
	Public Property ct86() As String
		Get
			Return Me._ct86
		End Get
		Set
			' A query filter on ct86 runs on the server under the column collation, which may
			' ignore case, unlike this ordinal compare.
			If (String.Equals(Me._ct86, value) = false) Then
				Me._ct86 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct87", DbType:="NVarChar(MAX)")>  _
	Public Property ct87() As String
		Get
			Return Me._ct87
		End Get
		Set
			If (String.Equals(Me._ct87, value) = false) Then
				Me._ct87 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct88", DbType:="NVarChar(MAX)")>  _
	Public Property ct88() As String
		Get
			Return Me._ct88
		End Get
		Set
			If (String.Equals(Me._ct88, value) = false) Then
				Me._ct88 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct89", DbType:="NVarChar(MAX)")>  _
	Public Property ct89() As String
		Get
			Return Me._ct89
		End Get
		Set
			If (String.Equals(Me._ct89, value) = false) Then
				Me._ct89 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct90", DbType:="NVarChar(MAX)")>  _
	Public Property ct90() As String
		Get
			Return Me._ct90
		End Get
		Set
			If (String.Equals(Me._ct90, value) = false) Then
				Me._ct90 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct91", DbType:="NVarChar(MAX)")>  _
	Public Property ct91() As String
		Get
			Return Me._ct91
		End Get
		Set
			If (String.Equals(Me._ct91, value) = false) Then
				Me._ct91 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct92", DbType:="NVarChar(MAX)")>  _
	Public Property ct92() As String
		Get
			Return Me._ct92
		End Get
		Set
			' Stores "" and Nothing as different values. String.IsNullOrEmpty treats both as
			' empty.
			If (String.Equals(Me._ct92, value) = false) Then
				Me._ct92 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct93", DbType:="NVarChar(MAX)")>  _
	Public Property ct93() As String
		Get
			Return Me._ct93
		End Get
		Set
			If (String.Equals(Me._ct93, value) = false) Then
				Me._ct93 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct94", DbType:="NVarChar(MAX)")>  _
	Public Property ct94() As String
		Get
			Return Me._ct94
		End Get
		Set
			If (String.Equals(Me._ct94, value) = false) Then
				Me._ct94 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct95", DbType:="NVarChar(MAX)")>  _
	Public Property ct95() As String
		Get
			Return Me._ct95
		End Get
		Set
			If (String.Equals(Me._ct95, value) = false) Then
				Me._ct95 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct96", DbType:="NVarChar(MAX)")>  _
	Public Property ct96() As String
		Get
			Return Me._ct96
		End Get
		Set
			If (String.Equals(Me._ct96, value) = false) Then
				Me._ct96 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct97", DbType:="NVarChar(MAX)")>  _
	Public Property ct97() As String
		Get
			Return Me._ct97
		End Get
		Set
			If (String.Equals(Me._ct97, value) = false) Then
				Me._ct97 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct98", DbType:="NVarChar(MAX)")>  _
	Public Property ct98() As String
		Get
			Return Me._ct98
		End Get
		Set
			If (String.Equals(Me._ct98, value) = false) Then
				Me._ct98 = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' Last custom text property. The second number block follows.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct99", DbType:="NVarChar(MAX)")>  _
	Public Property ct99() As String
		Get
			Return Me._ct99
		End Get
		Set
			If (String.Equals(Me._ct99, value) = false) Then
				' Stores the last custom text value. The number properties from cn20 follow.
				Me._ct99 = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' Start of the second block of custom number properties, cn20 to cn99. Same Money mapping and
	''' compare rules as cn00 to cn19.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn20", DbType:="money")>  _
	Public Property cn20() As System.Nullable(Of Decimal)
		Get
			' Returns Nothing for a NULL cn20 column. Arithmetic with Nothing in VB gives Nothing.
			Return Me._cn20
		End Get
		Set
			If (_cn20.Equals(value) = false) Then
				' Stores the value with whatever scale it was given. 2.50 stays 2.50 and prints
				' that way.
				Me._cn20 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn21", DbType:="money")>  _
	Public Property cn21() As System.Nullable(Of Decimal)
		Get
			Return Me._cn21
		End Get
		Set
			If (_cn21.Equals(value) = false) Then
				Me._cn21 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn22", DbType:="money")>  _
	Public Property cn22() As System.Nullable(Of Decimal)
		Get
			Return Me._cn22
		End Get
		Set
			If (_cn22.Equals(value) = false) Then
				Me._cn22 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn23", DbType:="money")>  _
	Public Property cn23() As System.Nullable(Of Decimal)
		Get
			Return Me._cn23
		End Get
		Set
			If (_cn23.Equals(value) = false) Then
				Me._cn23 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn24", DbType:="money")>  _
	Public Property cn24() As System.Nullable(Of Decimal)
		Get
			Return Me._cn24
		End Get
		Set
			If (_cn24.Equals(value) = false) Then
				Me._cn24 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn25", DbType:="money")>  _
	Public Property cn25() As System.Nullable(Of Decimal)
		Get
			Return Me._cn25
		End Get
		Set
			If (_cn25.Equals(value) = false) Then
				Me._cn25 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn26", DbType:="money")>  _
	Public Property cn26() As System.Nullable(Of Decimal)
		Get
			Return Me._cn26
		End Get
		Set
			' Money allows negatives down to about minus 922 trillion, so -5.25 loads and stores
			' here with its sign.
			If (_cn26.Equals(value) = false) Then
				Me._cn26 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn27", DbType:="money")>  _
	Public Property cn27() As System.Nullable(Of Decimal)
		Get
			Return Me._cn27
		End Get
		Set
			If (_cn27.Equals(value) = false) Then
				Me._cn27 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn28", DbType:="money")>  _
	Public Property cn28() As System.Nullable(Of Decimal)
		Get
			Return Me._cn28
		End Get
		Set
			If (_cn28.Equals(value) = false) Then
				Me._cn28 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn29", DbType:="money")>  _
	Public Property cn29() As System.Nullable(Of Decimal)
		Get
			Return Me._cn29
		End Get
		Set
			If (_cn29.Equals(value) = false) Then
				Me._cn29 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn30", DbType:="money")>  _
	Public Property cn30() As System.Nullable(Of Decimal)
		Get
			Return Me._cn30
		End Get
		Set
			If (_cn30.Equals(value) = false) Then
				Me._cn30 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn31", DbType:="money")>  _
	Public Property cn31() As System.Nullable(Of Decimal)
		Get
			Return Me._cn31
		End Get
		Set
			If (_cn31.Equals(value) = false) Then
				Me._cn31 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn32", DbType:="money")>  _
	Public Property cn32() As System.Nullable(Of Decimal)
		Get
			Return Me._cn32
		End Get
		Set
			If (_cn32.Equals(value) = false) Then
				Me._cn32 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn33", DbType:="money")>  _
	Public Property cn33() As System.Nullable(Of Decimal)
		Get
			Return Me._cn33
		End Get
		Set
			If (_cn33.Equals(value) = false) Then
				Me._cn33 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn34", DbType:="money")>  _
	Public Property cn34() As System.Nullable(Of Decimal)
		Get
			Return Me._cn34
		End Get
		Set
			' Enumerable.Average skips Nothing: cn34 values {5, Nothing, 3} average to 4, not
			' 2.67.
			If (_cn34.Equals(value) = false) Then
				Me._cn34 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn35", DbType:="money")>  _
	Public Property cn35() As System.Nullable(Of Decimal)
		Get
			Return Me._cn35
		End Get
		Set
			If (_cn35.Equals(value) = false) Then
				Me._cn35 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn36", DbType:="money")>  _
	Public Property cn36() As System.Nullable(Of Decimal)
		Get
			Return Me._cn36
		End Get
		Set
			If (_cn36.Equals(value) = false) Then
				Me._cn36 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn37", DbType:="money")>  _
	Public Property cn37() As System.Nullable(Of Decimal)
		Get
			Return Me._cn37
		End Get
		Set
			If (_cn37.Equals(value) = false) Then
				Me._cn37 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn38", DbType:="money")>  _
	Public Property cn38() As System.Nullable(Of Decimal)
		Get
			Return Me._cn38
		End Get
		Set
			If (_cn38.Equals(value) = false) Then
				Me._cn38 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn39", DbType:="money")>  _
	Public Property cn39() As System.Nullable(Of Decimal)
		Get
			Return Me._cn39
		End Get
		Set
			If (_cn39.Equals(value) = false) Then
				Me._cn39 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn40", DbType:="money")>  _
	Public Property cn40() As System.Nullable(Of Decimal)
		Get
			Return Me._cn40
		End Get
		Set
			If (_cn40.Equals(value) = false) Then
				Me._cn40 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn41", DbType:="money")>  _
	Public Property cn41() As System.Nullable(Of Decimal)
		Get
			Return Me._cn41
		End Get
		Set
			If (_cn41.Equals(value) = false) Then
				Me._cn41 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn42", DbType:="money")>  _
	Public Property cn42() As System.Nullable(Of Decimal)
		Get
			Return Me._cn42
		End Get
		Set
			' 0 against Nothing counts as a change, so setting 0 on an empty field stores 0 and
			' makes it non-NULL.
			If (_cn42.Equals(value) = false) Then
				Me._cn42 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn43", DbType:="money")>  _
	Public Property cn43() As System.Nullable(Of Decimal)
		Get
			Return Me._cn43
		End Get
		Set
			If (_cn43.Equals(value) = false) Then
				Me._cn43 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn44", DbType:="money")>  _
	Public Property cn44() As System.Nullable(Of Decimal)
		Get
			Return Me._cn44
		End Get
		Set
			If (_cn44.Equals(value) = false) Then
				Me._cn44 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn45", DbType:="money")>  _
	Public Property cn45() As System.Nullable(Of Decimal)
		Get
			Return Me._cn45
		End Get
		Set
			If (_cn45.Equals(value) = false) Then
				Me._cn45 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn46", DbType:="money")>  _
	Public Property cn46() As System.Nullable(Of Decimal)
		Get
			Return Me._cn46
		End Get
		Set
			If (_cn46.Equals(value) = false) Then
				Me._cn46 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn47", DbType:="money")>  _
	Public Property cn47() As System.Nullable(Of Decimal)
		Get
			Return Me._cn47
		End Get
		Set
			If (_cn47.Equals(value) = false) Then
				Me._cn47 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn48", DbType:="money")>  _
	Public Property cn48() As System.Nullable(Of Decimal)
		Get
			Return Me._cn48
		End Get
		Set
			If (_cn48.Equals(value) = false) Then
				Me._cn48 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn49", DbType:="money")>  _
	Public Property cn49() As System.Nullable(Of Decimal)
		Get
			Return Me._cn49
		End Get
		Set
			If (_cn49.Equals(value) = false) Then
				Me._cn49 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn50", DbType:="money")>  _
	Public Property cn50() As System.Nullable(Of Decimal)
		Get
			Return Me._cn50
		End Get
		Set
			' The largest Money value is 922337203685477.5807. A Decimal above it is stored here
			' in memory but does not fit the column.
			If (_cn50.Equals(value) = false) Then
				Me._cn50 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn51", DbType:="money")>  _
	Public Property cn51() As System.Nullable(Of Decimal)
		Get
			Return Me._cn51
		End Get
		Set
			If (_cn51.Equals(value) = false) Then
				Me._cn51 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn52", DbType:="money")>  _
	Public Property cn52() As System.Nullable(Of Decimal)
		Get
			Return Me._cn52
		End Get
		Set
			If (_cn52.Equals(value) = false) Then
				Me._cn52 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn53", DbType:="money")>  _
	Public Property cn53() As System.Nullable(Of Decimal)
		Get
			Return Me._cn53
		End Get
		Set
			If (_cn53.Equals(value) = false) Then
				Me._cn53 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn54", DbType:="money")>  _
	Public Property cn54() As System.Nullable(Of Decimal)
		Get
			Return Me._cn54
		End Get
		Set
			If (_cn54.Equals(value) = false) Then
				Me._cn54 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn55", DbType:="money")>  _
	Public Property cn55() As System.Nullable(Of Decimal)
		Get
			Return Me._cn55
		End Get
		Set
			If (_cn55.Equals(value) = false) Then
				Me._cn55 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn56", DbType:="money")>  _
	Public Property cn56() As System.Nullable(Of Decimal)
		Get
			Return Me._cn56
		End Get
		Set
			If (_cn56.Equals(value) = false) Then
				Me._cn56 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn57", DbType:="money")>  _
	Public Property cn57() As System.Nullable(Of Decimal)
		Get
			Return Me._cn57
		End Get
		Set
			If (_cn57.Equals(value) = false) Then
				Me._cn57 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn58", DbType:="money")>  _
	Public Property cn58() As System.Nullable(Of Decimal)
		Get
			Return Me._cn58
		End Get
		Set
			' Decimal = and Equals agree on value, so 7 and 7.0000 count as the same and the
			' stored scale stays.
			If (_cn58.Equals(value) = false) Then
				Me._cn58 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn59", DbType:="money")>  _
	Public Property cn59() As System.Nullable(Of Decimal)
		Get
			Return Me._cn59
		End Get
		Set
			If (_cn59.Equals(value) = false) Then
				Me._cn59 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn60", DbType:="money")>  _
	Public Property cn60() As System.Nullable(Of Decimal)
		Get
			Return Me._cn60
		End Get
		Set
			If (_cn60.Equals(value) = false) Then
				Me._cn60 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn61", DbType:="money")>  _
	Public Property cn61() As System.Nullable(Of Decimal)
		Get
			Return Me._cn61
		End Get
		Set
			If (_cn61.Equals(value) = false) Then
				Me._cn61 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn62", DbType:="money")>  _
	Public Property cn62() As System.Nullable(Of Decimal)
		Get
			Return Me._cn62
		End Get
		Set
			If (_cn62.Equals(value) = false) Then
				Me._cn62 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn63", DbType:="money")>  _
	Public Property cn63() As System.Nullable(Of Decimal)
		Get
			Return Me._cn63
		End Get
		Set
			If (_cn63.Equals(value) = false) Then
				Me._cn63 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn64", DbType:="money")>  _
	Public Property cn64() As System.Nullable(Of Decimal)
		Get
			Return Me._cn64
		End Get
		Set
			If (_cn64.Equals(value) = false) Then
				Me._cn64 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn65", DbType:="money")>  _
	Public Property cn65() As System.Nullable(Of Decimal)
		Get
			Return Me._cn65
		End Get
		Set
			If (_cn65.Equals(value) = false) Then
				Me._cn65 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn66", DbType:="money")>  _
	Public Property cn66() As System.Nullable(Of Decimal)
		Get
			Return Me._cn66
		End Get
		Set
			' SQL SUM over rows where every value is NULL returns NULL, while Enumerable.Sum over
			' the same values in memory returns 0.
			If (_cn66.Equals(value) = false) Then
				Me._cn66 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn67", DbType:="money")>  _
	Public Property cn67() As System.Nullable(Of Decimal)
		Get
			Return Me._cn67
		End Get
		Set
			If (_cn67.Equals(value) = false) Then
				Me._cn67 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn68", DbType:="money")>  _
	Public Property cn68() As System.Nullable(Of Decimal)
		Get
			Return Me._cn68
		End Get
		Set
			If (_cn68.Equals(value) = false) Then
				Me._cn68 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn69", DbType:="money")>  _
	Public Property cn69() As System.Nullable(Of Decimal)
		Get
			Return Me._cn69
		End Get
		Set
			If (_cn69.Equals(value) = false) Then
				Me._cn69 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn70", DbType:="money")>  _
	Public Property cn70() As System.Nullable(Of Decimal)
		Get
			Return Me._cn70
		End Get
		Set
			If (_cn70.Equals(value) = false) Then
				Me._cn70 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn71", DbType:="money")>  _
	Public Property cn71() As System.Nullable(Of Decimal)
		Get
			Return Me._cn71
		End Get
		Set
			If (_cn71.Equals(value) = false) Then
				Me._cn71 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn72", DbType:="money")>  _
	Public Property cn72() As System.Nullable(Of Decimal)
		Get
			Return Me._cn72
		End Get
		Set
			If (_cn72.Equals(value) = false) Then
				Me._cn72 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn73", DbType:="money")>  _
	Public Property cn73() As System.Nullable(Of Decimal)
		Get
			Return Me._cn73
		End Get
		Set
			If (_cn73.Equals(value) = false) Then
				Me._cn73 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn74", DbType:="money")>  _
	Public Property cn74() As System.Nullable(Of Decimal)
		Get
			Return Me._cn74
		End Get
		Set
			' Math.Round(x, 4) brings a computed amount such as 12.345678 to 12.3457, the most a
			' Money column keeps.
			If (_cn74.Equals(value) = false) Then
				Me._cn74 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn75", DbType:="money")>  _
	Public Property cn75() As System.Nullable(Of Decimal)
		Get
			Return Me._cn75
		End Get
		Set
			If (_cn75.Equals(value) = false) Then
				Me._cn75 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn76", DbType:="money")>  _
	Public Property cn76() As System.Nullable(Of Decimal)
		Get
			Return Me._cn76
		End Get
		Set
			If (_cn76.Equals(value) = false) Then
				Me._cn76 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn77", DbType:="money")>  _
	Public Property cn77() As System.Nullable(Of Decimal)
		Get
			Return Me._cn77
		End Get
		Set
			If (_cn77.Equals(value) = false) Then
				Me._cn77 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn78", DbType:="money")>  _
	Public Property cn78() As System.Nullable(Of Decimal)
		Get
			Return Me._cn78
		End Get
		Set
			If (_cn78.Equals(value) = false) Then
				Me._cn78 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn79", DbType:="money")>  _
	Public Property cn79() As System.Nullable(Of Decimal)
		Get
			Return Me._cn79
		End Get
		Set
			If (_cn79.Equals(value) = false) Then
				Me._cn79 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn80", DbType:="money")>  _
	Public Property cn80() As System.Nullable(Of Decimal)
		Get
			Return Me._cn80
		End Get
		Set
			If (_cn80.Equals(value) = false) Then
				Me._cn80 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn81", DbType:="money")>  _
	Public Property cn81() As System.Nullable(Of Decimal)
		Get
			Return Me._cn81
		End Get
		Set
			If (_cn81.Equals(value) = false) Then
				Me._cn81 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn82", DbType:="money")>  _
	Public Property cn82() As System.Nullable(Of Decimal)
		Get
			Return Me._cn82
		End Get
		Set
			' Each cn setter touches only its own field, so setting cn82 leaves cn81 and cn83 as
			' they were.
			If (_cn82.Equals(value) = false) Then
				Me._cn82 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn83", DbType:="money")>  _
	Public Property cn83() As System.Nullable(Of Decimal)
		Get
			Return Me._cn83
		End Get
		Set
			If (_cn83.Equals(value) = false) Then
				Me._cn83 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn84", DbType:="money")>  _
	Public Property cn84() As System.Nullable(Of Decimal)
		Get
			Return Me._cn84
		End Get
		Set
			If (_cn84.Equals(value) = false) Then
				Me._cn84 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn85", DbType:="money")>  _
	Public Property cn85() As System.Nullable(Of Decimal)
		Get
			Return Me._cn85
		End Get
		Set
			If (_cn85.Equals(value) = false) Then
				Me._cn85 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn86", DbType:="money")>  _
	Public Property cn86() As System.Nullable(Of Decimal)
		Get
			Return Me._cn86
		End Get
		Set
			If (_cn86.Equals(value) = false) Then
				Me._cn86 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn87", DbType:="money")>  _
	Public Property cn87() As System.Nullable(Of Decimal)
		Get
			Return Me._cn87
		End Get
		Set
			If (_cn87.Equals(value) = false) Then
				Me._cn87 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn88", DbType:="money")>  _
	Public Property cn88() As System.Nullable(Of Decimal)
		Get
			Return Me._cn88
		End Get
		Set
			If (_cn88.Equals(value) = false) Then
				Me._cn88 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn89", DbType:="money")>  _
	Public Property cn89() As System.Nullable(Of Decimal)
		Get
			Return Me._cn89
		End Get
		Set
			If (_cn89.Equals(value) = false) Then
				Me._cn89 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn90", DbType:="money")>  _
	Public Property cn90() As System.Nullable(Of Decimal)
		Get
			Return Me._cn90
		End Get
		Set
			' GetValueOrDefault() on Nothing gives 0. Adding cn90 = Nothing and cn91 = 4 that way
			' gives 4, where plain + gives Nothing.
			If (_cn90.Equals(value) = false) Then
				Me._cn90 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn91", DbType:="money")>  _
	Public Property cn91() As System.Nullable(Of Decimal)
		Get
			Return Me._cn91
		End Get
		Set
			If (_cn91.Equals(value) = false) Then
				Me._cn91 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn92", DbType:="money")>  _
	Public Property cn92() As System.Nullable(Of Decimal)
		Get
			Return Me._cn92
		End Get
		Set
			If (_cn92.Equals(value) = false) Then
				Me._cn92 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn93", DbType:="money")>  _
	Public Property cn93() As System.Nullable(Of Decimal)
		Get
			Return Me._cn93
		End Get
		Set
			If (_cn93.Equals(value) = false) Then
				Me._cn93 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn94", DbType:="money")>  _
	Public Property cn94() As System.Nullable(Of Decimal)
		Get
			Return Me._cn94
		End Get
		Set
			If (_cn94.Equals(value) = false) Then
				Me._cn94 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn95", DbType:="money")>  _
	Public Property cn95() As System.Nullable(Of Decimal)
		Get
			Return Me._cn95
		End Get
		Set
			If (_cn95.Equals(value) = false) Then
				Me._cn95 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn96", DbType:="money")>  _
	Public Property cn96() As System.Nullable(Of Decimal)
		Get
			Return Me._cn96
		End Get
		Set
			If (_cn96.Equals(value) = false) Then
				Me._cn96 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn97", DbType:="money")>  _
	Public Property cn97() As System.Nullable(Of Decimal)
		Get
			Return Me._cn97
		End Get
		Set
			If (_cn97.Equals(value) = false) Then
				Me._cn97 = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn98", DbType:="money")>  _
	Public Property cn98() As System.Nullable(Of Decimal)
		Get
			Return Me._cn98
		End Get
		Set
			' Boxes value for the Object overload of Equals, then stores only on a change.
			If (_cn98.Equals(value) = false) Then
				Me._cn98 = value
			End If
		End Set
	End Property
	
	''' <summary>
	''' Last custom number property. The hundred text, number and date fields end here.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn99", DbType:="money")>  _
	Public Property cn99() As System.Nullable(Of Decimal)
		Get
			' Returns the last custom number, Nothing for a NULL column.
			Return Me._cn99
		End Get
		Set
			If (_cn99.Equals(value) = false) Then
				' Stores the last custom number. No other field of the class changes with it.
				Me._cn99 = value
			End If
		End Set
	End Property
	
End Class
End Namespace
