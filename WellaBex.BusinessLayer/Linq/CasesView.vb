Imports System
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions

Namespace Linq

    ''' <summary>
    ''' Maps the view dbo.CasesView. No member is marked IsPrimaryKey, so LINQ to SQL treats this
    ''' type as read-only. It does not track instances, and each query builds new objects. Any
    ''' insert, update or delete sent through SubmitChanges throws, because there is no key to
    ''' address a row by. A value set on a property here therefore never reaches the database. LINQ
    ''' to SQL names each column in the SELECT it generates and matches columns by name. The order
    ''' of columns in the view, and the grouping of fields below, do not matter.
    ''' </summary>
    <Table(Name:="dbo.CasesView")>
    Public Class CasesView
        ''' <summary>
        ''' Each field is named by the Storage string in its Column attribute. LINQ to SQL writes
        ''' loaded values straight into the field and bypasses the setter, so a setter's comparison
        ''' never runs while rows are loaded. Renaming a field without changing its Storage string
        ''' breaks the mapping.
        ''' </summary>
        Private _CaseID As System.Guid

        ''' <summary>
        ''' _CaseNumber starts as Nothing on an instance built with New(). The NOT NULL in its
        ''' DBType describes the view column and does not initialize the field.
        ''' </summary>
        Private _CaseNumber As String

        ''' <summary>
        ''' Like every String field here, _Title holds Nothing until a row is loaded or the setter
        ''' runs, so callers must allow for Nothing before calling string methods on it.
        ''' </summary>
        Private _Title As String

        ''' <summary>
        ''' _Notes can hold a very long string after a load, because the whole NVarChar(MAX) value
        ''' is read into this one field.
        ''' </summary>
        Private _Notes As String

        ''' <summary>
        ''' A Guid field starts as Guid.Empty, so a new instance reports that value as
        ''' CreatedActivityID until a row fills it.
        ''' </summary>
        Private _CreatedActivityID As System.Guid

        ''' <summary>
        ''' _ClosedActivityID starts with HasValue False. That is the same state a NULL column
        ''' produces on load, so an unloaded instance and a NULL row look alike here.
        ''' </summary>
        Private _ClosedActivityID As System.Nullable(Of System.Guid)

        ''' <summary>
        ''' Same default as _ClosedActivityID: it has no value until a row with a non-NULL column is
        ''' loaded or a Guid is assigned.
        ''' </summary>
        Private _AssignedUserID As System.Nullable(Of System.Guid)

        Private _AssignedContactID As System.Nullable(Of System.Guid)

        Private _CategoryID As System.Nullable(Of System.Guid)

        Private _StatusID As System.Nullable(Of System.Guid)

        ''' <summary>
        ''' _CreationDate starts as Date.MinValue, which lies below the earliest value the DateTime
        ''' column type can hold. A fresh instance therefore never carries a value that could have
        ''' come from the view.
        ''' </summary>
        Private _CreationDate As Date

        ''' <summary>
        ''' _LastEditDate has the same Date.MinValue default as _CreationDate, and any load
        ''' overwrites it through its Storage mapping.
        ''' </summary>
        Private _LastEditDate As Date

        ''' <summary>
        ''' ct00 to ct49 here and ct50 to ct99 further down make one hundred text columns. They are
        ''' split into two blocks only by declaration order.
        ''' </summary>
        Private _ct00 As String

        ''' <summary>
        ''' _ct01 to _ct49, like _ct00, are written only by the loader and by their own setters. No
        ''' member reads one field to fill another.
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
        ''' cn00 to cn19 here and cn20 to cn99 after the second text block make one hundred money
        ''' columns. Each is Nullable(Of Decimal) because the column allows NULL, which loads as
        ''' Nothing.
        ''' </summary>
        Private _cn00 As System.Nullable(Of Decimal)

        ''' <summary>
        ''' The money fields start with HasValue False rather than 0. An unset field and a NULL
        ''' column therefore look alike, and both differ from a stored zero.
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
        ''' cd00 to cd99 are all nullable, so a NULL column loads as Nothing rather than as a
        ''' default Date.
        ''' </summary>
        Private _cd00 As System.Nullable(Of Date)

        ''' <summary>
        ''' The cd fields start as Nothing, not Date.MinValue, unlike _CreationDate and
        ''' _LastEditDate, because their type is nullable.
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

        Private _cd99 As System.Nullable(Of Date)

        ''' <summary>
        ''' Second text block, ct50 to ct99. It continues the numbering of the first block.
        ''' </summary>
        Private _ct50 As String

        ''' <summary>
        ''' _ct50 to _ct99 use the same String type and the same Nothing default as the first text
        ''' block.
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
        ''' Second money block, cn20 to cn99. It continues the numbering of cn00 to cn19.
        ''' </summary>
        Private _cn20 As System.Nullable(Of Decimal)

        ''' <summary>
        ''' _cn20 to _cn99 use the same Nullable(Of Decimal) type and the same no-value default as
        ''' _cn00 to _cn19.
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

        ''' <summary>
        ''' LINQ to SQL needs a public parameterless constructor to build objects from rows. A
        ''' constructor with parameters can be added only alongside this one.
        ''' </summary>
        Public Sub New()
            ' MyBase.New() runs only the Object constructor, and no field is set here. Every field
            ' keeps its type default until LINQ to SQL writes the loaded column values into the
            ' fields named by Storage.
            MyBase.New()

        End Sub

        ''' <summary>
        ''' No Name is given, so the column name is taken from the property name, and CaseID must
        ''' match the view column exactly. The same holds for every property below, so renaming a
        ''' property breaks its mapping. The column is NOT NULL and maps to a non-nullable Guid.
        ''' </summary>
        <Column(Storage:="_CaseID", DBType:="UniqueIdentifier NOT NULL")>
        Public Property CaseID() As System.Guid
            Get
                ' Returns the stored Guid by value, so changing the returned copy has no effect on
                ' this instance.
                Return Me._CaseID
            End Get
            Set(value As System.Guid)
                ' The check only avoids rewriting an equal value. No change event is raised on
                ' either path.
                If ((Me._CaseID = value) = False) Then
                    ' Guid equality compares the full value, so only a different Guid reaches this
                    ' assignment. Assigning the same value again leaves the field as it was.
                    Me._CaseID = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' CanBeNull:=False declares the column non-NULL to LINQ to SQL, in line with NOT NULL in
        ''' DBType. The other string columns leave CanBeNull at its default of True.
        ''' </summary>
        <Column(Storage:="_CaseNumber", DBType:="NVarChar(50) NOT NULL", CanBeNull:=False)>
        Public Property CaseNumber() As String
            Get
                ' Returns the same String reference held in the field. Strings are immutable, so a
                ' caller cannot alter the stored text through it.
                Return Me._CaseNumber
            End Get
            Set(value As String)
                ' String.Equals is ordinal and case-sensitive. "ab" and "AB" differ, so a change
                ' of case alone is stored. Two Nothing values compare equal.
                If (String.Equals(Me._CaseNumber, value) = False) Then
                    ' The setter accepts any String, Nothing included. CanBeNull governs how LINQ
                    ' to SQL treats the column, not what this assignment allows.
                    Me._CaseNumber = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' DBType declares at most 512 characters. A .NET String has no such limit, so a longer
        ''' value set here is held in memory unchanged.
        ''' </summary>
        <Column(Storage:="_Title", DBType:="NVarChar(512)")>
        Public Property Title() As String
            Get
                ' Returns whatever was last loaded or assigned. Nothing here trims the text or
                ' checks its length against the 512 declared in DBType.
                Return Me._Title
            End Get
            Set(value As String)
                ' Setting "" over Nothing passes this check, because String.Equals treats Nothing
                ' and an empty string as different. VB's = operator would treat them as equal.
                If (String.Equals(Me._Title, value) = False) Then
                    ' Reached only for a changed value. For example, "Report" over "report"
                    ' arrives here because the comparison counts case.
                    Me._Title = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' NVarChar(MAX) holds up to 2^31-1 bytes, and the whole value is loaded into memory with
        ''' the row.
        ''' </summary>
        <Column(Storage:="_Notes", DBType:="NVarChar(MAX)")>
        Public Property Notes() As String
            Get
                ' Returns the whole text as one String; the NVarChar(MAX) value is not streamed or
                ' read in parts.
                Return Me._Notes
            End Get
            Set(value As String)
                ' String.Equals returns True at once when both sides are the same instance, so
                ' reassigning the text already held skips the assignment.
                If (String.Equals(Me._Notes, value) = False) Then
                    Me._Notes = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Non-nullable like CaseID, so the view must not return NULL here. A NULL cannot be loaded
        ''' into a Guid.
        ''' </summary>
        <Column(Storage:="_CreatedActivityID", DBType:="UniqueIdentifier NOT NULL")>
        Public Property CreatedActivityID() As System.Guid
            Get
                ' Returns Guid.Empty on an instance built with New() that has never been loaded or
                ' set.
                Return Me._CreatedActivityID
            End Get
            Set(value As System.Guid)
                ' Guid = compares the full value, so a Guid that differs only in its last byte is
                ' still stored.
                If ((Me._CreatedActivityID = value) = False) Then
                    Me._CreatedActivityID = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A NULL column loads as Nothing. The four Nullable(Of Guid) properties below follow the
        ''' same pattern.
        ''' </summary>
        <Column(Storage:="_ClosedActivityID", DBType:="UniqueIdentifier")>
        Public Property ClosedActivityID() As System.Nullable(Of System.Guid)
            Get
                ' Returns a Nullable copy. Reading .Value throws InvalidOperationException when
                ' the column was NULL, so check HasValue first.
                Return Me._ClosedActivityID
            End Get
            Set(value As System.Nullable(Of System.Guid))
                ' Nullable.Equals treats two Nothing values as equal and a value as unequal to
                ' Nothing. Assigning Nothing over Nothing is skipped, while clearing a set value
                ' is stored.
                If (Me._ClosedActivityID.Equals(value) = False) Then
                    ' Reached when the value changes from Nothing to a Guid, from a Guid to
                    ' Nothing, or from one Guid to a different one.
                    Me._ClosedActivityID = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' AssignedUserID maps its own nullable view column, and a NULL in that column loads as
        ''' Nothing.
        ''' </summary>
        <Column(Storage:="_AssignedUserID", DBType:="UniqueIdentifier")>
        Public Property AssignedUserID() As System.Nullable(Of System.Guid)
            Get
                ' Comparing AssignedUserID with a Guid through VB's = gives Nothing rather than
                ' False when it holds Nothing, and a plain If treats that as False.
                Return Me._AssignedUserID
            End Get
            Set(value As System.Nullable(Of System.Guid))
                ' Changing AssignedUserID leaves AssignedContactID, CategoryID and StatusID as
                ' they were, because each setter touches only its own field.
                If (Me._AssignedUserID.Equals(value) = False) Then
                    Me._AssignedUserID = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' AssignedContactID maps its own view column. No member here requires it and
        ''' AssignedUserID to be set together or to stay apart.
        ''' </summary>
        <Column(Storage:="_AssignedContactID", DBType:="UniqueIdentifier")>
        Public Property AssignedContactID() As System.Nullable(Of System.Guid)
            Get
                Return Me._AssignedContactID
            End Get
            Set(value As System.Nullable(Of System.Guid))
                ' Nullable.Equals compares the whole Guid, so a value that differs in one byte
                ' from the stored one is stored.
                If (Me._AssignedContactID.Equals(value) = False) Then
                    Me._AssignedContactID = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' CategoryID maps a UniqueIdentifier column that accepts NULL. Its Nullable type lets such
        ''' a row load without error.
        ''' </summary>
        <Column(Storage:="_CategoryID", DBType:="UniqueIdentifier")>
        Public Property CategoryID() As System.Nullable(Of System.Guid)
            Get
                ' GetValueOrDefault on a NULL CategoryID returns Guid.Empty, so HasValue is needed
                ' to tell a NULL column from a stored Guid.Empty.
                Return Me._CategoryID
            End Get
            Set(value As System.Nullable(Of System.Guid))
                If (Me._CategoryID.Equals(value) = False) Then
                    Me._CategoryID = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' StatusID is held as a bare Guid. No related row is looked up when it is read or set.
        ''' </summary>
        <Column(Storage:="_StatusID", DBType:="UniqueIdentifier")>
        Public Property StatusID() As System.Nullable(Of System.Guid)
            Get
                Return Me._StatusID
            End Get
            Set(value As System.Nullable(Of System.Guid))
                ' In a query, StatusID = someGuid becomes SQL equality, and rows where StatusID is
                ' NULL never match it.
                If (Me._StatusID.Equals(value) = False) Then
                    Me._StatusID = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' SQL Server DateTime covers 1753-01-01 through 9999-12-31 and rounds the time to .000,
        ''' .003 or .007 seconds. For example, 10:00:00.999 reads back as 10:00:01.000. A Date
        ''' before 1753 cannot be represented in this column type.
        ''' </summary>
        <Column(Storage:="_CreationDate", DBType:="DateTime NOT NULL")>
        Public Property CreationDate() As Date
            Get
                ' Returns Date.MinValue on an instance that has never been loaded or set.
                Return Me._CreationDate
            End Get
            Set(value As Date)
                ' Date.Compare looks only at ticks and ignores Kind. A Utc value with the same
                ' ticks as a stored Local value compares equal, so the stored Kind is kept.
                If (Date.Compare(Me._CreationDate, value) <> 0) Then
                    ' Reached when the tick counts differ. For example, 10:00:00.1234567 against a
                    ' loaded 10:00:00.123 differs by 4,567 ticks and is stored.
                    Me._CreationDate = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Same DateTime range and rounding as CreationDate.
        ''' </summary>
        <Column(Storage:="_LastEditDate", DBType:="DateTime NOT NULL")>
        Public Property LastEditDate() As Date
            Get
                ' Returns Date.MinValue on a fresh instance, the same default as CreationDate.
                Return Me._LastEditDate
            End Get
            Set(value As Date)
                ' LastEditDate is compared and stored on its own. Nothing here checks it against
                ' CreationDate.
                If (Date.Compare(Me._LastEditDate, value) <> 0) Then
                    Me._LastEditDate = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' ct00 through ct99 share this pattern: an NVarChar(MAX) column that allows NULL, loaded
        ''' as Nothing.
        ''' </summary>
        <Column(Storage:="_ct00", DBType:="NVarChar(Max)")>
        Public Property ct00() As String
            Get
                ' Returns Nothing for a NULL column and "" for an empty one, so callers can tell
                ' the two apart.
                Return Me._ct00
            End Get
            Set(value As String)
                ' Setting "a" over "a " is stored, because the trailing space makes the strings
                ' differ under String.Equals.
                If (String.Equals(Me._ct00, value) = False) Then
                    Me._ct00 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning "Yes" over "yes" is stored, because the comparison is case-sensitive.
        ''' </summary>
        <Column(Storage:="_ct01", DBType:="NVarChar(Max)")>
        Public Property ct01() As String
            Get
                Return Me._ct01
            End Get
            Set(value As String)
                If (String.Equals(Me._ct01, value) = False) Then
                    Me._ct01 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning "" to a ct02 that holds Nothing is stored, because String.Equals does not
        ''' equate Nothing with an empty string.
        ''' </summary>
        <Column(Storage:="_ct02", DBType:="NVarChar(Max)")>
        Public Property ct02() As String
            Get
                Return Me._ct02
            End Get
            Set(value As String)
                If (String.Equals(Me._ct02, value) = False) Then
                    Me._ct02 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' In a LINQ query, a filter on ct03 is compared by SQL Server under the column's
        ''' collation. That collation may ignore case where this setter does not.
        ''' </summary>
        <Column(Storage:="_ct03", DBType:="NVarChar(Max)")>
        Public Property ct03() As String
            Get
                Return Me._ct03
            End Get
            Set(value As String)
                If (String.Equals(Me._ct03, value) = False) Then
                    Me._ct03 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' SQL Server's = ignores trailing spaces, so filtering ct04 for "A1" also returns "A1  ".
        ''' This setter treats those two values as different.
        ''' </summary>
        <Column(Storage:="_ct04", DBType:="NVarChar(Max)")>
        Public Property ct04() As String
            Get
                Return Me._ct04
            End Get
            Set(value As String)
                If (String.Equals(Me._ct04, value) = False) Then
                    Me._ct04 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Two separate String instances holding "42" compare equal here, so assigning the second
        ''' one keeps the first instance in _ct05.
        ''' </summary>
        <Column(Storage:="_ct05", DBType:="NVarChar(Max)")>
        Public Property ct05() As String
            Get
                Return Me._ct05
            End Get
            Set(value As String)
                If (String.Equals(Me._ct05, value) = False) Then
                    Me._ct05 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Selecting whole CasesView rows in a query reads ct06 in full for each row, whatever its
        ''' length, because the entity maps the entire column.
        ''' </summary>
        <Column(Storage:="_ct06", DBType:="NVarChar(Max)")>
        Public Property ct06() As String
            Get
                Return Me._ct06
            End Get
            Set(value As String)
                If (String.Equals(Me._ct06, value) = False) Then
                    Me._ct06 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Reading ct07 on an instance made with New() returns Nothing until a load or an
        ''' assignment, so Trim or Length on it would throw.
        ''' </summary>
        <Column(Storage:="_ct07", DBType:="NVarChar(Max)")>
        Public Property ct07() As String
            Get
                Return Me._ct07
            End Get
            Set(value As String)
                If (String.Equals(Me._ct07, value) = False) Then
                    Me._ct07 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Setting ct08 to the very reference it already holds returns at once from String.Equals
        ''' and skips the assignment.
        ''' </summary>
        <Column(Storage:="_ct08", DBType:="NVarChar(Max)")>
        Public Property ct08() As String
            Get
                Return Me._ct08
            End Get
            Set(value As String)
                If (String.Equals(Me._ct08, value) = False) Then
                    Me._ct08 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A value of any length is kept in _ct09, because no length is checked on assignment.
        ''' </summary>
        <Column(Storage:="_ct09", DBType:="NVarChar(Max)")>
        Public Property ct09() As String
            Get
                Return Me._ct09
            End Get
            Set(value As String)
                If (String.Equals(Me._ct09, value) = False) Then
                    Me._ct09 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' "é" written as one code point and "e" followed by a combining accent differ here,
        ''' because the comparison is ordinal.
        ''' </summary>
        <Column(Storage:="_ct10", DBType:="NVarChar(Max)")>
        Public Property ct10() As String
            Get
                Return Me._ct10
            End Get
            Set(value As String)
                If (String.Equals(Me._ct10, value) = False) Then
                    Me._ct10 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning Nothing over "x" is stored and clears the text, while Nothing over Nothing is
        ''' skipped.
        ''' </summary>
        <Column(Storage:="_ct11", DBType:="NVarChar(Max)")>
        Public Property ct11() As String
            Get
                Return Me._ct11
            End Get
            Set(value As String)
                If (String.Equals(Me._ct11, value) = False) Then
                    Me._ct11 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' ct12 is read like any other mapped column. No member here derives it from, or copies it
        ''' into, another property.
        ''' </summary>
        <Column(Storage:="_ct12", DBType:="NVarChar(Max)")>
        Public Property ct12() As String
            Get
                Return Me._ct12
            End Get
            Set(value As String)
                If (String.Equals(Me._ct12, value) = False) Then
                    Me._ct12 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' "Total" and "TOTAL" differ for this setter, so a change of case alone replaces _ct13.
        ''' </summary>
        <Column(Storage:="_ct13", DBType:="NVarChar(Max)")>
        Public Property ct13() As String
            Get
                Return Me._ct13
            End Get
            Set(value As String)
                If (String.Equals(Me._ct13, value) = False) Then
                    Me._ct13 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A query ordering by ct14 uses SQL Server's collation, and ascending order puts NULL rows
        ''' first.
        ''' </summary>
        <Column(Storage:="_ct14", DBType:="NVarChar(Max)")>
        Public Property ct14() As String
            Get
                Return Me._ct14
            End Get
            Set(value As String)
                If (String.Equals(Me._ct14, value) = False) Then
                    Me._ct14 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Whitespace-only text such as "   " is kept as given and compares unequal to "", so
        ''' assigning it over "" is stored.
        ''' </summary>
        <Column(Storage:="_ct15", DBType:="NVarChar(Max)")>
        Public Property ct15() As String
            Get
                Return Me._ct15
            End Get
            Set(value As String)
                If (String.Equals(Me._ct15, value) = False) Then
                    Me._ct15 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' ct16 loads a NULL column as Nothing and an empty value as "", and the setter keeps those
        ''' two states distinct.
        ''' </summary>
        <Column(Storage:="_ct16", DBType:="NVarChar(Max)")>
        Public Property ct16() As String
            Get
                Return Me._ct16
            End Get
            Set(value As String)
                If (String.Equals(Me._ct16, value) = False) Then
                    Me._ct16 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Ordinal comparison ignores the current culture, so the setter gives the same result for
        ''' ct17 on every machine.
        ''' </summary>
        <Column(Storage:="_ct17", DBType:="NVarChar(Max)")>
        Public Property ct17() As String
            Get
                Return Me._ct17
            End Get
            Set(value As String)
                If (String.Equals(Me._ct17, value) = False) Then
                    Me._ct17 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning "10" over "010" is stored, because the comparison is on characters, not on any
        ''' numeric meaning.
        ''' </summary>
        <Column(Storage:="_ct18", DBType:="NVarChar(Max)")>
        Public Property ct18() As String
            Get
                Return Me._ct18
            End Get
            Set(value As String)
                If (String.Equals(Me._ct18, value) = False) Then
                    Me._ct18 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Line breaks count as characters, so a vbCrLf ending and a vbLf ending differ, and the
        ''' second replaces the first.
        ''' </summary>
        <Column(Storage:="_ct19", DBType:="NVarChar(Max)")>
        Public Property ct19() As String
            Get
                Return Me._ct19
            End Get
            Set(value As String)
                If (String.Equals(Me._ct19, value) = False) Then
                    Me._ct19 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' The getter does no conversion, so text loaded with a trailing space or line break comes
        ''' back exactly as read.
        ''' </summary>
        <Column(Storage:="_ct20", DBType:="NVarChar(Max)")>
        Public Property ct20() As String
            Get
                Return Me._ct20
            End Get
            Set(value As String)
                If (String.Equals(Me._ct20, value) = False) Then
                    Me._ct20 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A query that projects only ct21 reads that one column, while materializing CasesView
        ''' reads every mapped column.
        ''' </summary>
        <Column(Storage:="_ct21", DBType:="NVarChar(Max)")>
        Public Property ct21() As String
            Get
                Return Me._ct21
            End Get
            Set(value As String)
                If (String.Equals(Me._ct21, value) = False) Then
                    Me._ct21 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning "ß" over "ss" is stored, because ordinal comparison does not treat them as
        ''' equal.
        ''' </summary>
        <Column(Storage:="_ct22", DBType:="NVarChar(Max)")>
        Public Property ct22() As String
            Get
                Return Me._ct22
            End Get
            Set(value As String)
                If (String.Equals(Me._ct22, value) = False) Then
                    Me._ct22 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' In a query, ct23.Contains("ab") becomes a SQL LIKE test, matched under the column's
        ''' collation rather than ordinally.
        ''' </summary>
        <Column(Storage:="_ct23", DBType:="NVarChar(Max)")>
        Public Property ct23() As String
            Get
                Return Me._ct23
            End Get
            Set(value As String)
                If (String.Equals(Me._ct23, value) = False) Then
                    Me._ct23 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Setting ct24 twice to equal text from different sources leaves _ct24 unchanged after the
        ''' first assignment.
        ''' </summary>
        <Column(Storage:="_ct24", DBType:="NVarChar(Max)")>
        Public Property ct24() As String
            Get
                Return Me._ct24
            End Get
            Set(value As String)
                If (String.Equals(Me._ct24, value) = False) Then
                    Me._ct24 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' The getter returns Nothing for a NULL column as loaded, so any empty-string default has
        ''' to be applied by the caller.
        ''' </summary>
        <Column(Storage:="_ct25", DBType:="NVarChar(Max)")>
        Public Property ct25() As String
            Get
                Return Me._ct25
            End Get
            Set(value As String)
                If (String.Equals(Me._ct25, value) = False) Then
                    Me._ct25 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Text is UTF-16 both in the NVarChar column and in the .NET String, so characters outside
        ''' any single code page load intact.
        ''' </summary>
        <Column(Storage:="_ct26", DBType:="NVarChar(Max)")>
        Public Property ct26() As String
            Get
                Return Me._ct26
            End Get
            Set(value As String)
                If (String.Equals(Me._ct26, value) = False) Then
                    Me._ct26 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning "ab" over "a" &amp; "b" built at run time is skipped, because the characters
        ''' match even though the references differ.
        ''' </summary>
        <Column(Storage:="_ct27", DBType:="NVarChar(Max)")>
        Public Property ct27() As String
            Get
                Return Me._ct27
            End Get
            Set(value As String)
                If (String.Equals(Me._ct27, value) = False) Then
                    Me._ct27 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' In a query filter, ct28.StartsWith("X") becomes LIKE 'X%' and follows the column's
        ''' collation.
        ''' </summary>
        <Column(Storage:="_ct28", DBType:="NVarChar(Max)")>
        Public Property ct28() As String
            Get
                Return Me._ct28
            End Get
            Set(value As String)
                If (String.Equals(Me._ct28, value) = False) Then
                    Me._ct28 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning "0" over "" is stored, because the strings differ in length.
        ''' </summary>
        <Column(Storage:="_ct29", DBType:="NVarChar(Max)")>
        Public Property ct29() As String
            Get
                Return Me._ct29
            End Get
            Set(value As String)
                If (String.Equals(Me._ct29, value) = False) Then
                    Me._ct29 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A tab and a space are different characters, so "a" &amp; vbTab over "a " is stored.
        ''' </summary>
        <Column(Storage:="_ct30", DBType:="NVarChar(Max)")>
        Public Property ct30() As String
            Get
                Return Me._ct30
            End Get
            Set(value As String)
                If (String.Equals(Me._ct30, value) = False) Then
                    Me._ct30 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' The setter keeps no record of the previous text, so once it is replaced the old value of
        ''' ct31 cannot be recovered from this instance.
        ''' </summary>
        <Column(Storage:="_ct31", DBType:="NVarChar(Max)")>
        Public Property ct31() As String
            Get
                Return Me._ct31
            End Get
            Set(value As String)
                If (String.Equals(Me._ct31, value) = False) Then
                    Me._ct31 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A NULL ct32 column gives Nothing, and calling ct32.Length on it throws
        ''' NullReferenceException.
        ''' </summary>
        <Column(Storage:="_ct32", DBType:="NVarChar(Max)")>
        Public Property ct32() As String
            Get
                Return Me._ct32
            End Get
            Set(value As String)
                If (String.Equals(Me._ct32, value) = False) Then
                    Me._ct32 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Comparing ct33 with VB's = in caller code treats Nothing and "" as equal, while the
        ''' setter's String.Equals does not.
        ''' </summary>
        <Column(Storage:="_ct33", DBType:="NVarChar(Max)")>
        Public Property ct33() As String
            Get
                Return Me._ct33
            End Get
            Set(value As String)
                If (String.Equals(Me._ct33, value) = False) Then
                    Me._ct33 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' "I" and dotless "ı" differ here whatever the current culture, because the comparison is
        ''' ordinal.
        ''' </summary>
        <Column(Storage:="_ct34", DBType:="NVarChar(Max)")>
        Public Property ct34() As String
            Get
                Return Me._ct34
            End Get
            Set(value As String)
                If (String.Equals(Me._ct34, value) = False) Then
                    Me._ct34 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Each materialized row reads all one hundred text columns, so wide values in ct35 add to
        ''' the cost of every row.
        ''' </summary>
        <Column(Storage:="_ct35", DBType:="NVarChar(Max)")>
        Public Property ct35() As String
            Get
                Return Me._ct35
            End Get
            Set(value As String)
                If (String.Equals(Me._ct35, value) = False) Then
                    Me._ct35 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning the text "Nothing" stores that word, which has no link to a Nothing reference.
        ''' </summary>
        <Column(Storage:="_ct36", DBType:="NVarChar(Max)")>
        Public Property ct36() As String
            Get
                Return Me._ct36
            End Get
            Set(value As String)
                If (String.Equals(Me._ct36, value) = False) Then
                    Me._ct36 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Ordering by ct37 sorts by the column's collation on the server, which can differ from
        ''' String.CompareOrdinal on the client.
        ''' </summary>
        <Column(Storage:="_ct37", DBType:="NVarChar(Max)")>
        Public Property ct37() As String
            Get
                Return Me._ct37
            End Get
            Set(value As String)
                If (String.Equals(Me._ct37, value) = False) Then
                    Me._ct37 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning "x" after "X" is stored, and assigning "X" again after that is stored too,
        ''' because each is a change of case.
        ''' </summary>
        <Column(Storage:="_ct38", DBType:="NVarChar(Max)")>
        Public Property ct38() As String
            Get
                Return Me._ct38
            End Get
            Set(value As String)
                If (String.Equals(Me._ct38, value) = False) Then
                    Me._ct38 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Text that loads with trailing spaces keeps them in _ct39, so "ok " compares unequal to
        ''' "ok" afterwards.
        ''' </summary>
        <Column(Storage:="_ct39", DBType:="NVarChar(Max)")>
        Public Property ct39() As String
            Get
                Return Me._ct39
            End Get
            Set(value As String)
                If (String.Equals(Me._ct39, value) = False) Then
                    Me._ct39 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A filter ct40 &lt;&gt; "a" in SQL leaves out rows where the column is NULL, because NULL
        ''' &lt;&gt; "a" is not true.
        ''' </summary>
        <Column(Storage:="_ct40", DBType:="NVarChar(Max)")>
        Public Property ct40() As String
            Get
                Return Me._ct40
            End Get
            Set(value As String)
                If (String.Equals(Me._ct40, value) = False) Then
                    Me._ct40 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' An embedded null character is an ordinary character to the ordinal comparison and counts
        ''' towards inequality.
        ''' </summary>
        <Column(Storage:="_ct41", DBType:="NVarChar(Max)")>
        Public Property ct41() As String
            Get
                Return Me._ct41
            End Get
            Set(value As String)
                If (String.Equals(Me._ct41, value) = False) Then
                    Me._ct41 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Reading ct42 twice returns the same reference each time, with no copy made.
        ''' </summary>
        <Column(Storage:="_ct42", DBType:="NVarChar(Max)")>
        Public Property ct42() As String
            Get
                Return Me._ct42
            End Get
            Set(value As String)
                If (String.Equals(Me._ct42, value) = False) Then
                    Me._ct42 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' The comparison counts case, so "A" and "a" are different values for ct43.
        ''' </summary>
        <Column(Storage:="_ct43", DBType:="NVarChar(Max)")>
        Public Property ct43() As String
            Get
                Return Me._ct43
            End Get
            Set(value As String)
                If (String.Equals(Me._ct43, value) = False) Then
                    Me._ct43 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' "12.0" and "12" differ as strings, because numeric-looking text is compared character by
        ''' character.
        ''' </summary>
        <Column(Storage:="_ct44", DBType:="NVarChar(Max)")>
        Public Property ct44() As String
            Get
                Return Me._ct44
            End Get
            Set(value As String)
                If (String.Equals(Me._ct44, value) = False) Then
                    Me._ct44 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning "" over "" is skipped, because two empty strings are equal under
        ''' String.Equals.
        ''' </summary>
        <Column(Storage:="_ct45", DBType:="NVarChar(Max)")>
        Public Property ct45() As String
            Get
                Return Me._ct45
            End Get
            Set(value As String)
                If (String.Equals(Me._ct45, value) = False) Then
                    Me._ct45 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A query filter ct46 = "" returns rows with empty text only. Rows where the column is
        ''' NULL do not match.
        ''' </summary>
        <Column(Storage:="_ct46", DBType:="NVarChar(Max)")>
        Public Property ct46() As String
            Get
                Return Me._ct46
            End Get
            Set(value As String)
                If (String.Equals(Me._ct46, value) = False) Then
                    Me._ct46 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Half-width and full-width forms of the same letter differ under ordinal comparison, so
        ''' either one replaces the other here.
        ''' </summary>
        <Column(Storage:="_ct47", DBType:="NVarChar(Max)")>
        Public Property ct47() As String
            Get
                Return Me._ct47
            End Get
            Set(value As String)
                If (String.Equals(Me._ct47, value) = False) Then
                    Me._ct47 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' ct48 is independent of ct98 and of every other ct column. Setting one never changes
        ''' another.
        ''' </summary>
        <Column(Storage:="_ct48", DBType:="NVarChar(Max)")>
        Public Property ct48() As String
            Get
                Return Me._ct48
            End Get
            Set(value As String)
                If (String.Equals(Me._ct48, value) = False) Then
                    Me._ct48 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' ct49 ends the first text block. The money properties cn00 to cn19 follow it, and ct50
        ''' resumes after cd99.
        ''' </summary>
        <Column(Storage:="_ct49", DBType:="NVarChar(Max)")>
        Public Property ct49() As String
            Get
                Return Me._ct49
            End Get
            Set(value As String)
                If (String.Equals(Me._ct49, value) = False) Then
                    Me._ct49 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' SQL Server money holds four decimal places, from -922,337,203,685,477.5808 to
        ''' 922,337,203,685,477.5807. A Decimal with more places is rounded on conversion, so
        ''' 1.23456 becomes 1.2346. Every cn column has this type.
        ''' </summary>
        <Column(Storage:="_cn00", DBType:="money")>
        Public Property cn00() As System.Nullable(Of Decimal)
            Get
                ' Returns a Nullable copy. Reading .Value when it holds Nothing throws
                ' InvalidOperationException.
                Return Me._cn00
            End Get
            Set(value As System.Nullable(Of Decimal))
                ' Decimal equality ignores trailing zeros, so 1.0 and 1.00 are equal. Assigning
                ' 1.00 over 1.0 is skipped and the stored scale is kept.
                If (Me._cn00.Equals(value) = False) Then
                    ' Reached for 2.5 over 2.4, for 0 over Nothing, and for Nothing over any
                    ' number.
                    Me._cn00 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Setting 0 over Nothing is stored, because a Nullable holding 0 never equals one with no
        ''' value.
        ''' </summary>
        <Column(Storage:="_cn01", DBType:="money")>
        Public Property cn01() As System.Nullable(Of Decimal)
            Get
                Return Me._cn01
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn01.Equals(value) = False) Then
                    Me._cn01 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Setting Nothing over 42 clears cn02, while Nothing over Nothing compares equal and is
        ''' skipped.
        ''' </summary>
        <Column(Storage:="_cn02", DBType:="money")>
        Public Property cn02() As System.Nullable(Of Decimal)
            Get
                Return Me._cn02
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn02.Equals(value) = False) Then
                    Me._cn02 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A query filter cn03 &gt; 100 runs in SQL, and rows where the column is NULL fail it and
        ''' are left out.
        ''' </summary>
        <Column(Storage:="_cn03", DBType:="money")>
        Public Property cn03() As System.Nullable(Of Decimal)
            Get
                Return Me._cn03
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn03.Equals(value) = False) Then
                    Me._cn03 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Sum over cn04 in a query is computed by SQL Server, which skips NULL rows.
        ''' </summary>
        <Column(Storage:="_cn04", DBType:="money")>
        Public Property cn04() As System.Nullable(Of Decimal)
            Get
                Return Me._cn04
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn04.Equals(value) = False) Then
                    Me._cn04 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' GetValueOrDefault on a NULL cn05 returns 0, which looks the same as a stored zero.
        ''' </summary>
        <Column(Storage:="_cn05", DBType:="money")>
        Public Property cn05() As System.Nullable(Of Decimal)
            Get
                Return Me._cn05
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn05.Equals(value) = False) Then
                    Me._cn05 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning 12.5001 over 12.5 is stored, because the values differ by 0.0001.
        ''' </summary>
        <Column(Storage:="_cn06", DBType:="money")>
        Public Property cn06() As System.Nullable(Of Decimal)
            Get
                Return Me._cn06
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn06.Equals(value) = False) Then
                    Me._cn06 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A new instance returns Nothing from cn07 until a row is loaded or a value is assigned.
        ''' </summary>
        <Column(Storage:="_cn07", DBType:="money")>
        Public Property cn07() As System.Nullable(Of Decimal)
            Get
                Return Me._cn07
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn07.Equals(value) = False) Then
                    Me._cn07 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning -1 over 1 is stored, because the sign is part of the compared value.
        ''' </summary>
        <Column(Storage:="_cn08", DBType:="money")>
        Public Property cn08() As System.Nullable(Of Decimal)
            Get
                Return Me._cn08
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn08.Equals(value) = False) Then
                    Me._cn08 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' In VB, cn09 + 1 gives Nothing when cn09 holds Nothing, because arithmetic on a Nullable
        ''' passes Nothing through.
        ''' </summary>
        <Column(Storage:="_cn09", DBType:="money")>
        Public Property cn09() As System.Nullable(Of Decimal)
            Get
                Return Me._cn09
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn09.Equals(value) = False) Then
                    Me._cn09 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Ascending order by cn10 in a query puts NULL rows first, because SQL Server sorts NULL
        ''' below every value.
        ''' </summary>
        <Column(Storage:="_cn10", DBType:="money")>
        Public Property cn10() As System.Nullable(Of Decimal)
            Get
                Return Me._cn10
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn10.Equals(value) = False) Then
                    Me._cn10 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cn11 = 0 in caller code gives Nothing, not False, when cn11 holds Nothing, and an If
        ''' then takes its False branch.
        ''' </summary>
        <Column(Storage:="_cn11", DBType:="money")>
        Public Property cn11() As System.Nullable(Of Decimal)
            Get
                Return Me._cn11
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn11.Equals(value) = False) Then
                    Me._cn11 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' 100 and 100.0000 are the same Decimal value, so assigning one over the other is skipped.
        ''' </summary>
        <Column(Storage:="_cn12", DBType:="money")>
        Public Property cn12() As System.Nullable(Of Decimal)
            Get
                Return Me._cn12
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn12.Equals(value) = False) Then
                    Me._cn12 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Average over cn13 ignores NULL rows on the server. For 10, 20 and NULL it gives 15, not
        ''' 10.
        ''' </summary>
        <Column(Storage:="_cn13", DBType:="money")>
        Public Property cn13() As System.Nullable(Of Decimal)
            Get
                Return Me._cn13
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn13.Equals(value) = False) Then
                    Me._cn13 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning 0.0001 over 0 is stored, because even the smallest step money keeps counts as
        ''' a change.
        ''' </summary>
        <Column(Storage:="_cn14", DBType:="money")>
        Public Property cn14() As System.Nullable(Of Decimal)
            Get
                Return Me._cn14
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn14.Equals(value) = False) Then
                    Me._cn14 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' HasValue tells a NULL cn15 apart from a stored 0, which GetValueOrDefault cannot do.
        ''' </summary>
        <Column(Storage:="_cn15", DBType:="money")>
        Public Property cn15() As System.Nullable(Of Decimal)
            Get
                Return Me._cn15
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn15.Equals(value) = False) Then
                    Me._cn15 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' The getter returns the Nullable by value, so changing a local copy does not change cn16.
        ''' </summary>
        <Column(Storage:="_cn16", DBType:="money")>
        Public Property cn16() As System.Nullable(Of Decimal)
            Get
                Return Me._cn16
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn16.Equals(value) = False) Then
                    Me._cn16 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Counting rows that hold a value in cn17 can give fewer than the row count. For example,
        ''' 5 rows with 2 NULLs give 3.
        ''' </summary>
        <Column(Storage:="_cn17", DBType:="money")>
        Public Property cn17() As System.Nullable(Of Decimal)
            Get
                Return Me._cn17
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn17.Equals(value) = False) Then
                    Me._cn17 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Max over cn18 in a query ignores NULL rows, and it returns Nothing when every row is
        ''' NULL.
        ''' </summary>
        <Column(Storage:="_cn18", DBType:="money")>
        Public Property cn18() As System.Nullable(Of Decimal)
            Get
                Return Me._cn18
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn18.Equals(value) = False) Then
                    Me._cn18 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cn19 ends the first money block. cn20 follows after the date columns and the second text
        ''' block.
        ''' </summary>
        <Column(Storage:="_cn19", DBType:="money")>
        Public Property cn19() As System.Nullable(Of Decimal)
            Get
                Return Me._cn19
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn19.Equals(value) = False) Then
                    Me._cn19 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cd00 through cd99 share the DateTime range and the .003-second rounding noted at
        ''' CreationDate.
        ''' </summary>
        <Column(Storage:="_cd00", DBType:="DateTime")>
        Public Property cd00() As System.Nullable(Of Date)
            Get
                ' Returns a Nullable copy. .Value throws InvalidOperationException when the column
                ' was NULL.
                Return Me._cd00
            End Get
            Set(value As System.Nullable(Of Date))
                ' Nullable(Of Date).Equals compares ticks only, as Date.Compare does. A value that
                ' differs only in Kind is not stored.
                If (Me._cd00.Equals(value) = False) Then
                    ' Reached when the ticks differ, or when one side is Nothing and the other
                    ' holds a Date.
                    Me._cd00 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning DateTime.Now over a loaded cd01 is almost always stored, because the loaded
        ''' value carries the column's rounding and Now does not.
        ''' </summary>
        <Column(Storage:="_cd01", DBType:="DateTime")>
        Public Property cd01() As System.Nullable(Of Date)
            Get
                Return Me._cd01
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd01.Equals(value) = False) Then
                    Me._cd01 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Setting Date.MinValue over Nothing is stored, because any Date differs from Nothing.
        ''' </summary>
        <Column(Storage:="_cd02", DBType:="DateTime")>
        Public Property cd02() As System.Nullable(Of Date)
            Get
                Return Me._cd02
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd02.Equals(value) = False) Then
                    Me._cd02 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A value one tick (100 nanoseconds) later than the stored one differs and is stored.
        ''' </summary>
        <Column(Storage:="_cd03", DBType:="DateTime")>
        Public Property cd03() As System.Nullable(Of Date)
            Get
                Return Me._cd03
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd03.Equals(value) = False) Then
                    Me._cd03 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Ascending order by cd04 in a query lists NULL rows before every value.
        ''' </summary>
        <Column(Storage:="_cd04", DBType:="DateTime")>
        Public Property cd04() As System.Nullable(Of Date)
            Get
                Return Me._cd04
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd04.Equals(value) = False) Then
                    Me._cd04 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A filter cd05 &lt; x leaves out rows where the column is NULL, because the comparison is
        ''' not true for them.
        ''' </summary>
        <Column(Storage:="_cd05", DBType:="DateTime")>
        Public Property cd05() As System.Nullable(Of Date)
            Get
                Return Me._cd05
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd05.Equals(value) = False) Then
                    Me._cd05 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A loaded cd06 has Kind Unspecified, so ToUniversalTime treats it as local time and
        ''' shifts it by the machine's offset.
        ''' </summary>
        <Column(Storage:="_cd06", DBType:="DateTime")>
        Public Property cd06() As System.Nullable(Of Date)
            Get
                Return Me._cd06
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd06.Equals(value) = False) Then
                    Me._cd06 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cd07.Value.Date returns midnight of the same day and drops the time part.
        ''' </summary>
        <Column(Storage:="_cd07", DBType:="DateTime")>
        Public Property cd07() As System.Nullable(Of Date)
            Get
                Return Me._cd07
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd07.Equals(value) = False) Then
                    Me._cd07 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cd08 minus cd09 in VB gives a Nullable TimeSpan, which is Nothing when either side holds
        ''' Nothing.
        ''' </summary>
        <Column(Storage:="_cd08", DBType:="DateTime")>
        Public Property cd08() As System.Nullable(Of Date)
            Get
                Return Me._cd08
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd08.Equals(value) = False) Then
                    Me._cd08 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Max over cd09 in a query skips NULL rows and returns Nothing only when every row is
        ''' NULL.
        ''' </summary>
        <Column(Storage:="_cd09", DBType:="DateTime")>
        Public Property cd09() As System.Nullable(Of Date)
            Get
                Return Me._cd09
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd09.Equals(value) = False) Then
                    Me._cd09 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Client times 0.001 s and 0.002 s past a second load as .000 and .003, so close values
        ''' can load as equal or further apart.
        ''' </summary>
        <Column(Storage:="_cd10", DBType:="DateTime")>
        Public Property cd10() As System.Nullable(Of Date)
            Get
                Return Me._cd10
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd10.Equals(value) = False) Then
                    Me._cd10 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A new instance returns Nothing from cd11 until a row is loaded or a value is set.
        ''' </summary>
        <Column(Storage:="_cd11", DBType:="DateTime")>
        Public Property cd11() As System.Nullable(Of Date)
            Get
                Return Me._cd11
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd11.Equals(value) = False) Then
                    Me._cd11 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Comparing cd12 with a Date in VB gives Nothing, not False, when cd12 holds Nothing, and
        ''' an If then takes its False branch.
        ''' </summary>
        <Column(Storage:="_cd12", DBType:="DateTime")>
        Public Property cd12() As System.Nullable(Of Date)
            Get
                Return Me._cd12
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd12.Equals(value) = False) Then
                    Me._cd12 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' ToString on cd13.Value formats by the current culture, so the text differs between
        ''' machines while the value does not.
        ''' </summary>
        <Column(Storage:="_cd13", DBType:="DateTime")>
        Public Property cd13() As System.Nullable(Of Date)
            Get
                Return Me._cd13
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd13.Equals(value) = False) Then
                    Me._cd13 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning Nothing over Nothing compares equal and is skipped, so clearing an already
        ''' empty cd14 changes nothing.
        ''' </summary>
        <Column(Storage:="_cd14", DBType:="DateTime")>
        Public Property cd14() As System.Nullable(Of Date)
            Get
                Return Me._cd14
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd14.Equals(value) = False) Then
                    Me._cd14 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Counting rows that hold a value in cd15 gives 7 for 9 rows with 2 NULLs.
        ''' </summary>
        <Column(Storage:="_cd15", DBType:="DateTime")>
        Public Property cd15() As System.Nullable(Of Date)
            Get
                Return Me._cd15
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd15.Equals(value) = False) Then
                    Me._cd15 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Under the column's rounding, a time ending in .998 loads as the next whole second.
        ''' </summary>
        <Column(Storage:="_cd16", DBType:="DateTime")>
        Public Property cd16() As System.Nullable(Of Date)
            Get
                Return Me._cd16
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd16.Equals(value) = False) Then
                    Me._cd16 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A time ending in .005 loads as .007, and one ending in .004 loads as .003.
        ''' </summary>
        <Column(Storage:="_cd17", DBType:="DateTime")>
        Public Property cd17() As System.Nullable(Of Date)
            Get
                Return Me._cd17
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd17.Equals(value) = False) Then
                    Me._cd17 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' AddDays on cd18.Value returns a new Date, so _cd18 changes only when the result is
        ''' assigned back.
        ''' </summary>
        <Column(Storage:="_cd18", DBType:="DateTime")>
        Public Property cd18() As System.Nullable(Of Date)
            Get
                Return Me._cd18
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd18.Equals(value) = False) Then
                    Me._cd18 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Setting Nothing over a loaded value is stored and clears cd19.
        ''' </summary>
        <Column(Storage:="_cd19", DBType:="DateTime")>
        Public Property cd19() As System.Nullable(Of Date)
            Get
                Return Me._cd19
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd19.Equals(value) = False) Then
                    Me._cd19 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning a value with the same ticks, read from another cd property, is skipped.
        ''' </summary>
        <Column(Storage:="_cd20", DBType:="DateTime")>
        Public Property cd20() As System.Nullable(Of Date)
            Get
                Return Me._cd20
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd20.Equals(value) = False) Then
                    Me._cd20 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' .Value on cd21 throws InvalidOperationException when the column was NULL, while
        ''' GetValueOrDefault returns Date.MinValue instead.
        ''' </summary>
        <Column(Storage:="_cd21", DBType:="DateTime")>
        Public Property cd21() As System.Nullable(Of Date)
            Get
                Return Me._cd21
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd21.Equals(value) = False) Then
                    Me._cd21 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Descending order by cd22 places NULL rows after every value.
        ''' </summary>
        <Column(Storage:="_cd22", DBType:="DateTime")>
        Public Property cd22() As System.Nullable(Of Date)
            Get
                Return Me._cd22
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd22.Equals(value) = False) Then
                    Me._cd22 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A filter cd23 &gt;= x also leaves out NULL rows, so a NULL row matches neither cd23 &lt;
        ''' x nor cd23 &gt;= x.
        ''' </summary>
        <Column(Storage:="_cd23", DBType:="DateTime")>
        Public Property cd23() As System.Nullable(Of Date)
            Get
                Return Me._cd23
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd23.Equals(value) = False) Then
                    Me._cd23 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Two loads of the same row give cd24 values with equal ticks, so assigning one over the
        ''' other is skipped.
        ''' </summary>
        <Column(Storage:="_cd24", DBType:="DateTime")>
        Public Property cd24() As System.Nullable(Of Date)
            Get
                Return Me._cd24
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd24.Equals(value) = False) Then
                    Me._cd24 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Min over cd25 ignores NULL rows and gives the earliest non-NULL value.
        ''' </summary>
        <Column(Storage:="_cd25", DBType:="DateTime")>
        Public Property cd25() As System.Nullable(Of Date)
            Get
                Return Me._cd25
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd25.Equals(value) = False) Then
                    Me._cd25 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A value that differs from the stored one by only .0004 s is still stored, because 4,000
        ''' ticks differ.
        ''' </summary>
        <Column(Storage:="_cd26", DBType:="DateTime")>
        Public Property cd26() As System.Nullable(Of Date)
            Get
                Return Me._cd26
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd26.Equals(value) = False) Then
                    Me._cd26 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cd27 has no link to CreationDate or LastEditDate, and nothing here orders them.
        ''' </summary>
        <Column(Storage:="_cd27", DBType:="DateTime")>
        Public Property cd27() As System.Nullable(Of Date)
            Get
                Return Me._cd27
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd27.Equals(value) = False) Then
                    Me._cd27 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' GetValueOrDefault on a NULL cd28 returns Date.MinValue, which is lower than any value
        ''' the column can load.
        ''' </summary>
        <Column(Storage:="_cd28", DBType:="DateTime")>
        Public Property cd28() As System.Nullable(Of Date)
            Get
                Return Me._cd28
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd28.Equals(value) = False) Then
                    Me._cd28 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' AddHours on a loaded cd29.Value keeps Kind Unspecified, because Date arithmetic keeps
        ''' the Kind of its source.
        ''' </summary>
        <Column(Storage:="_cd29", DBType:="DateTime")>
        Public Property cd29() As System.Nullable(Of Date)
            Get
                Return Me._cd29
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd29.Equals(value) = False) Then
                    Me._cd29 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' DateTime.Today over a loaded midnight of the same day is skipped when the ticks match,
        ''' even though Today has Kind Local.
        ''' </summary>
        <Column(Storage:="_cd30", DBType:="DateTime")>
        Public Property cd30() As System.Nullable(Of Date)
            Get
                Return Me._cd30
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd30.Equals(value) = False) Then
                    Me._cd30 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A time ending in .001 loads as .000, so a value assigned from the client may not equal
        ''' the loaded one.
        ''' </summary>
        <Column(Storage:="_cd31", DBType:="DateTime")>
        Public Property cd31() As System.Nullable(Of Date)
            Get
                Return Me._cd31
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd31.Equals(value) = False) Then
                    Me._cd31 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Subtracting a Date from cd32.Value gives a TimeSpan. Without .Value the lifted
        ''' subtraction gives Nothing when cd32 holds Nothing.
        ''' </summary>
        <Column(Storage:="_cd32", DBType:="DateTime")>
        Public Property cd32() As System.Nullable(Of Date)
            Get
                Return Me._cd32
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd32.Equals(value) = False) Then
                    Me._cd32 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A filter cd33 &gt; x in a query runs on the server and never returns rows where cd33 is
        ''' NULL.
        ''' </summary>
        <Column(Storage:="_cd33", DBType:="DateTime")>
        Public Property cd33() As System.Nullable(Of Date)
            Get
                Return Me._cd33
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd33.Equals(value) = False) Then
                    Me._cd33 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Sorting cd34 on the client with Nullable comparison puts Nothing before every Date,
        ''' matching SQL Server's ascending order.
        ''' </summary>
        <Column(Storage:="_cd34", DBType:="DateTime")>
        Public Property cd34() As System.Nullable(Of Date)
            Get
                Return Me._cd34
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd34.Equals(value) = False) Then
                    Me._cd34 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Setting Date.MaxValue over a loaded value is stored, because the ticks differ.
        ''' </summary>
        <Column(Storage:="_cd35", DBType:="DateTime")>
        Public Property cd35() As System.Nullable(Of Date)
            Get
                Return Me._cd35
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd35.Equals(value) = False) Then
                    Me._cd35 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Count of rows holding a value in cd36 gives 4 for 6 rows with 2 NULLs.
        ''' </summary>
        <Column(Storage:="_cd36", DBType:="DateTime")>
        Public Property cd36() As System.Nullable(Of Date)
            Get
                Return Me._cd36
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd36.Equals(value) = False) Then
                    Me._cd36 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' ToLocalTime on a loaded cd37 treats the Unspecified value as UTC and shifts it by the
        ''' machine's offset.
        ''' </summary>
        <Column(Storage:="_cd37", DBType:="DateTime")>
        Public Property cd37() As System.Nullable(Of Date)
            Get
                Return Me._cd37
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd37.Equals(value) = False) Then
                    Me._cd37 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A time ending in .999 and one ending in .998 both load as the next whole second, so the
        ''' two can load as equal.
        ''' </summary>
        <Column(Storage:="_cd38", DBType:="DateTime")>
        Public Property cd38() As System.Nullable(Of Date)
            Get
                Return Me._cd38
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd38.Equals(value) = False) Then
                    Me._cd38 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Max over cd39 for three rows, one of them NULL, returns the later of the two non-NULL
        ''' values.
        ''' </summary>
        <Column(Storage:="_cd39", DBType:="DateTime")>
        Public Property cd39() As System.Nullable(Of Date)
            Get
                Return Me._cd39
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd39.Equals(value) = False) Then
                    Me._cd39 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Comparing cd40 against a loaded cd41 on the client uses ticks only, so both values
        ''' having been rounded on load keeps the comparison consistent.
        ''' </summary>
        <Column(Storage:="_cd40", DBType:="DateTime")>
        Public Property cd40() As System.Nullable(Of Date)
            Get
                Return Me._cd40
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd40.Equals(value) = False) Then
                    Me._cd40 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning a Date built with DateTimeKind.Utc over Nothing is stored with that Kind kept.
        ''' </summary>
        <Column(Storage:="_cd41", DBType:="DateTime")>
        Public Property cd41() As System.Nullable(Of Date)
            Get
                Return Me._cd41
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd41.Equals(value) = False) Then
                    Me._cd41 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' .Value.TimeOfDay on cd42 gives the rounded time part of the loaded value, with
        ''' milliseconds ending in 0, 3 or 7.
        ''' </summary>
        <Column(Storage:="_cd42", DBType:="DateTime")>
        Public Property cd42() As System.Nullable(Of Date)
            Get
                Return Me._cd42
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd42.Equals(value) = False) Then
                    Me._cd42 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' An If on cd43 &lt; x with cd43 holding Nothing takes the False branch, because the
        ''' lifted comparison gives Nothing.
        ''' </summary>
        <Column(Storage:="_cd43", DBType:="DateTime")>
        Public Property cd43() As System.Nullable(Of Date)
            Get
                Return Me._cd43
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd43.Equals(value) = False) Then
                    Me._cd43 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Clearing cd44 with Nothing and then assigning the old value again stores both times.
        ''' </summary>
        <Column(Storage:="_cd44", DBType:="DateTime")>
        Public Property cd44() As System.Nullable(Of Date)
            Get
                Return Me._cd44
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd44.Equals(value) = False) Then
                    Me._cd44 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A filter cd45 &lt;&gt; x leaves out NULL rows as well, because NULL &lt;&gt; x is not
        ''' true in SQL.
        ''' </summary>
        <Column(Storage:="_cd45", DBType:="DateTime")>
        Public Property cd45() As System.Nullable(Of Date)
            Get
                Return Me._cd45
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd45.Equals(value) = False) Then
                    Me._cd45 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' GetValueOrDefault(x) on cd46 returns the given x for a NULL column and the loaded value
        ''' otherwise.
        ''' </summary>
        <Column(Storage:="_cd46", DBType:="DateTime")>
        Public Property cd46() As System.Nullable(Of Date)
            Get
                Return Me._cd46
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd46.Equals(value) = False) Then
                    Me._cd46 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A time ending in .002 loads as .003, so comparing it with the client value gives a
        ''' 10,000-tick difference.
        ''' </summary>
        <Column(Storage:="_cd47", DBType:="DateTime")>
        Public Property cd47() As System.Nullable(Of Date)
            Get
                Return Me._cd47
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd47.Equals(value) = False) Then
                    Me._cd47 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Min over cd48 returns Nothing only when every row in the query is NULL.
        ''' </summary>
        <Column(Storage:="_cd48", DBType:="DateTime")>
        Public Property cd48() As System.Nullable(Of Date)
            Get
                Return Me._cd48
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd48.Equals(value) = False) Then
                    Me._cd48 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' AddMinutes on cd49.Value returns a new Date, and _cd49 is unchanged until the setter is
        ''' called.
        ''' </summary>
        <Column(Storage:="_cd49", DBType:="DateTime")>
        Public Property cd49() As System.Nullable(Of Date)
            Get
                Return Me._cd49
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd49.Equals(value) = False) Then
                    Me._cd49 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A value equal to one read from cd50 on an earlier load compares equal and is skipped.
        ''' </summary>
        <Column(Storage:="_cd50", DBType:="DateTime")>
        Public Property cd50() As System.Nullable(Of Date)
            Get
                Return Me._cd50
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd50.Equals(value) = False) Then
                    Me._cd50 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Descending order by cd51 in a query lists rows with values first and NULL rows last.
        ''' </summary>
        <Column(Storage:="_cd51", DBType:="DateTime")>
        Public Property cd51() As System.Nullable(Of Date)
            Get
                Return Me._cd51
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd51.Equals(value) = False) Then
                    Me._cd51 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cd52 and cd02 are separate columns, and setting one leaves the other as it was.
        ''' </summary>
        <Column(Storage:="_cd52", DBType:="DateTime")>
        Public Property cd52() As System.Nullable(Of Date)
            Get
                Return Me._cd52
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd52.Equals(value) = False) Then
                    Me._cd52 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning Now over Today is stored, because the time of day adds ticks.
        ''' </summary>
        <Column(Storage:="_cd53", DBType:="DateTime")>
        Public Property cd53() As System.Nullable(Of Date)
            Get
                Return Me._cd53
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd53.Equals(value) = False) Then
                    Me._cd53 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A filter cd54 = x in a query matches only rows whose rounded value equals x, so an
        ''' unrounded x such as .001 past a second finds none.
        ''' </summary>
        <Column(Storage:="_cd54", DBType:="DateTime")>
        Public Property cd54() As System.Nullable(Of Date)
            Get
                Return Me._cd54
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd54.Equals(value) = False) Then
                    Me._cd54 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' .Value.Year on a NULL cd55 throws InvalidOperationException before Year is read.
        ''' </summary>
        <Column(Storage:="_cd55", DBType:="DateTime")>
        Public Property cd55() As System.Nullable(Of Date)
            Get
                Return Me._cd55
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd55.Equals(value) = False) Then
                    Me._cd55 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Setting a value 1 second earlier than the stored one is stored, because it differs by
        ''' 10,000,000 ticks.
        ''' </summary>
        <Column(Storage:="_cd56", DBType:="DateTime")>
        Public Property cd56() As System.Nullable(Of Date)
            Get
                Return Me._cd56
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd56.Equals(value) = False) Then
                    Me._cd56 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Average is not defined for Date in LINQ, so summary queries over cd57 use Min, Max or
        ''' Count.
        ''' </summary>
        <Column(Storage:="_cd57", DBType:="DateTime")>
        Public Property cd57() As System.Nullable(Of Date)
            Get
                Return Me._cd57
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd57.Equals(value) = False) Then
                    Me._cd57 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A loaded cd58 has Kind Unspecified, and assigning a Local value with the same ticks
        ''' leaves it Unspecified.
        ''' </summary>
        <Column(Storage:="_cd58", DBType:="DateTime")>
        Public Property cd58() As System.Nullable(Of Date)
            Get
                Return Me._cd58
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd58.Equals(value) = False) Then
                    Me._cd58 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Count of rows with cd59 NULL plus rows with a value always adds up to the row count.
        ''' </summary>
        <Column(Storage:="_cd59", DBType:="DateTime")>
        Public Property cd59() As System.Nullable(Of Date)
            Get
                Return Me._cd59
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd59.Equals(value) = False) Then
                    Me._cd59 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning Date.MinValue over a loaded cd60 is stored, because no loaded value has those
        ''' ticks.
        ''' </summary>
        <Column(Storage:="_cd60", DBType:="DateTime")>
        Public Property cd60() As System.Nullable(Of Date)
            Get
                Return Me._cd60
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd60.Equals(value) = False) Then
                    Me._cd60 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cd61 minus cd62 is Nothing when either holds Nothing, otherwise a TimeSpan from the tick
        ''' difference.
        ''' </summary>
        <Column(Storage:="_cd61", DBType:="DateTime")>
        Public Property cd61() As System.Nullable(Of Date)
            Get
                Return Me._cd61
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd61.Equals(value) = False) Then
                    Me._cd61 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Ordering by cd62 on the server uses the rounded stored values, so two close client times
        ''' may sort as equal.
        ''' </summary>
        <Column(Storage:="_cd62", DBType:="DateTime")>
        Public Property cd62() As System.Nullable(Of Date)
            Get
                Return Me._cd62
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd62.Equals(value) = False) Then
                    Me._cd62 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A time ending in .006 loads as .007, one tick after .006 in whole milliseconds.
        ''' </summary>
        <Column(Storage:="_cd63", DBType:="DateTime")>
        Public Property cd63() As System.Nullable(Of Date)
            Get
                Return Me._cd63
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd63.Equals(value) = False) Then
                    Me._cd63 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Setting Nothing over Nothing is skipped, and Nothing over a value is stored.
        ''' </summary>
        <Column(Storage:="_cd64", DBType:="DateTime")>
        Public Property cd64() As System.Nullable(Of Date)
            Get
                Return Me._cd64
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd64.Equals(value) = False) Then
                    Me._cd64 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A filter cd65 &gt;= x and cd65 &lt; y in a query returns only rows with a value inside
        ''' that range. NULL rows are never included.
        ''' </summary>
        <Column(Storage:="_cd65", DBType:="DateTime")>
        Public Property cd65() As System.Nullable(Of Date)
            Get
                Return Me._cd65
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd65.Equals(value) = False) Then
                    Me._cd65 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' ToString("o") on cd66.Value writes the value with no zone offset, because a loaded Kind
        ''' is Unspecified.
        ''' </summary>
        <Column(Storage:="_cd66", DBType:="DateTime")>
        Public Property cd66() As System.Nullable(Of Date)
            Get
                Return Me._cd66
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd66.Equals(value) = False) Then
                    Me._cd66 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Two Nothing values compare equal, so clearing an empty cd67 makes no change.
        ''' </summary>
        <Column(Storage:="_cd67", DBType:="DateTime")>
        Public Property cd67() As System.Nullable(Of Date)
            Get
                Return Me._cd67
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd67.Equals(value) = False) Then
                    Me._cd67 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' .Value.Millisecond on a loaded cd68 returns a number ending in 0, 3 or 7.
        ''' </summary>
        <Column(Storage:="_cd68", DBType:="DateTime")>
        Public Property cd68() As System.Nullable(Of Date)
            Get
                Return Me._cd68
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd68.Equals(value) = False) Then
                    Me._cd68 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A value 3 ticks later than the stored one is stored, so the setter separates values far
        ''' finer than the column can keep.
        ''' </summary>
        <Column(Storage:="_cd69", DBType:="DateTime")>
        Public Property cd69() As System.Nullable(Of Date)
            Get
                Return Me._cd69
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd69.Equals(value) = False) Then
                    Me._cd69 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Min over cd70 for two values and one NULL gives the earlier of the two values.
        ''' </summary>
        <Column(Storage:="_cd70", DBType:="DateTime")>
        Public Property cd70() As System.Nullable(Of Date)
            Get
                Return Me._cd70
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd70.Equals(value) = False) Then
                    Me._cd70 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' AddSeconds(1) on cd71.Value gives a Date 10,000,000 ticks later, with its Kind
        ''' unchanged.
        ''' </summary>
        <Column(Storage:="_cd71", DBType:="DateTime")>
        Public Property cd71() As System.Nullable(Of Date)
            Get
                Return Me._cd71
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd71.Equals(value) = False) Then
                    Me._cd71 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cd72 compared with Nothing by IsNothing or HasValue shows whether the column was NULL.
        ''' </summary>
        <Column(Storage:="_cd72", DBType:="DateTime")>
        Public Property cd72() As System.Nullable(Of Date)
            Get
                Return Me._cd72
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd72.Equals(value) = False) Then
                    Me._cd72 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning a Date with Kind Local over a NULL cd73 is stored with Kind Local.
        ''' </summary>
        <Column(Storage:="_cd73", DBType:="DateTime")>
        Public Property cd73() As System.Nullable(Of Date)
            Get
                Return Me._cd73
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd73.Equals(value) = False) Then
                    Me._cd73 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A filter cd74 &lt; x leaves out NULL rows, and so does cd74 &gt; x, so NULL rows belong
        ''' to neither result.
        ''' </summary>
        <Column(Storage:="_cd74", DBType:="DateTime")>
        Public Property cd74() As System.Nullable(Of Date)
            Get
                Return Me._cd74
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd74.Equals(value) = False) Then
                    Me._cd74 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A time ending in .003 loads unchanged, because .003 is one of the values the column
        ''' keeps.
        ''' </summary>
        <Column(Storage:="_cd75", DBType:="DateTime")>
        Public Property cd75() As System.Nullable(Of Date)
            Get
                Return Me._cd75
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd75.Equals(value) = False) Then
                    Me._cd75 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Count of non-NULL cd76 values for 12 rows with 5 NULLs is 7.
        ''' </summary>
        <Column(Storage:="_cd76", DBType:="DateTime")>
        Public Property cd76() As System.Nullable(Of Date)
            Get
                Return Me._cd76
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd76.Equals(value) = False) Then
                    Me._cd76 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Reading cd77 does not touch the database, because it returns the value held since the
        ''' load.
        ''' </summary>
        <Column(Storage:="_cd77", DBType:="DateTime")>
        Public Property cd77() As System.Nullable(Of Date)
            Get
                Return Me._cd77
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd77.Equals(value) = False) Then
                    Me._cd77 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Setting a value 10 milliseconds later is stored, because 100,000 ticks differ.
        ''' </summary>
        <Column(Storage:="_cd78", DBType:="DateTime")>
        Public Property cd78() As System.Nullable(Of Date)
            Get
                Return Me._cd78
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd78.Equals(value) = False) Then
                    Me._cd78 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Descending order by cd79 places NULL rows last.
        ''' </summary>
        <Column(Storage:="_cd79", DBType:="DateTime")>
        Public Property cd79() As System.Nullable(Of Date)
            Get
                Return Me._cd79
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd79.Equals(value) = False) Then
                    Me._cd79 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' GetValueOrDefault on cd80 returns Date.MinValue for a NULL column, the same value a
        ''' fresh CreationDate holds.
        ''' </summary>
        <Column(Storage:="_cd80", DBType:="DateTime")>
        Public Property cd80() As System.Nullable(Of Date)
            Get
                Return Me._cd80
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd80.Equals(value) = False) Then
                    Me._cd80 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A time ending in .010 loads as .010, because that millisecond value already ends in 0.
        ''' </summary>
        <Column(Storage:="_cd81", DBType:="DateTime")>
        Public Property cd81() As System.Nullable(Of Date)
            Get
                Return Me._cd81
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd81.Equals(value) = False) Then
                    Me._cd81 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Max over cd82 with every row NULL returns Nothing.
        ''' </summary>
        <Column(Storage:="_cd82", DBType:="DateTime")>
        Public Property cd82() As System.Nullable(Of Date)
            Get
                Return Me._cd82
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd82.Equals(value) = False) Then
                    Me._cd82 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Setting the same Date twice stores it once, and the second assignment is skipped.
        ''' </summary>
        <Column(Storage:="_cd83", DBType:="DateTime")>
        Public Property cd83() As System.Nullable(Of Date)
            Get
                Return Me._cd83
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd83.Equals(value) = False) Then
                    Me._cd83 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cd84.Value.DayOfWeek throws InvalidOperationException first when the column was NULL.
        ''' </summary>
        <Column(Storage:="_cd84", DBType:="DateTime")>
        Public Property cd84() As System.Nullable(Of Date)
            Get
                Return Me._cd84
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd84.Equals(value) = False) Then
                    Me._cd84 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A time ending in .008 loads as .007, the nearest value the column keeps.
        ''' </summary>
        <Column(Storage:="_cd85", DBType:="DateTime")>
        Public Property cd85() As System.Nullable(Of Date)
            Get
                Return Me._cd85
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd85.Equals(value) = False) Then
                    Me._cd85 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cd86 and CreationDate share the same rounding, but cd86 alone loads Nothing for NULL.
        ''' </summary>
        <Column(Storage:="_cd86", DBType:="DateTime")>
        Public Property cd86() As System.Nullable(Of Date)
            Get
                Return Me._cd86
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd86.Equals(value) = False) Then
                    Me._cd86 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' AddTicks(1) on cd87.Value gives a value the setter treats as different and would store.
        ''' </summary>
        <Column(Storage:="_cd87", DBType:="DateTime")>
        Public Property cd87() As System.Nullable(Of Date)
            Get
                Return Me._cd87
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd87.Equals(value) = False) Then
                    Me._cd87 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A filter cd88 &lt;&gt; x on the server leaves out rows where cd88 is NULL.
        ''' </summary>
        <Column(Storage:="_cd88", DBType:="DateTime")>
        Public Property cd88() As System.Nullable(Of Date)
            Get
                Return Me._cd88
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd88.Equals(value) = False) Then
                    Me._cd88 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Count of rows where cd89 is NULL for 10 rows with 3 values is 7.
        ''' </summary>
        <Column(Storage:="_cd89", DBType:="DateTime")>
        Public Property cd89() As System.Nullable(Of Date)
            Get
                Return Me._cd89
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd89.Equals(value) = False) Then
                    Me._cd89 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Setting Nothing over a value clears cd90, and HasValue becomes False.
        ''' </summary>
        <Column(Storage:="_cd90", DBType:="DateTime")>
        Public Property cd90() As System.Nullable(Of Date)
            Get
                Return Me._cd90
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd90.Equals(value) = False) Then
                    Me._cd90 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A time ending in .004 loads as .003, so it reads back one millisecond earlier.
        ''' </summary>
        <Column(Storage:="_cd91", DBType:="DateTime")>
        Public Property cd91() As System.Nullable(Of Date)
            Get
                Return Me._cd91
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd91.Equals(value) = False) Then
                    Me._cd91 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Ordering by cd92 on the client with OrderBy puts Nothing first, because Nullable
        ''' comparison ranks Nothing lowest.
        ''' </summary>
        <Column(Storage:="_cd92", DBType:="DateTime")>
        Public Property cd92() As System.Nullable(Of Date)
            Get
                Return Me._cd92
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd92.Equals(value) = False) Then
                    Me._cd92 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning a value read from cd93 itself is skipped, because the ticks are equal.
        ''' </summary>
        <Column(Storage:="_cd93", DBType:="DateTime")>
        Public Property cd93() As System.Nullable(Of Date)
            Get
                Return Me._cd93
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd93.Equals(value) = False) Then
                    Me._cd93 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Min over cd94 ignores NULL rows and returns Nothing only when no row holds a value.
        ''' </summary>
        <Column(Storage:="_cd94", DBType:="DateTime")>
        Public Property cd94() As System.Nullable(Of Date)
            Get
                Return Me._cd94
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd94.Equals(value) = False) Then
                    Me._cd94 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A time ending in .0005 s loads as .000 or .003 after rounding, not as the exact client
        ''' value.
        ''' </summary>
        <Column(Storage:="_cd95", DBType:="DateTime")>
        Public Property cd95() As System.Nullable(Of Date)
            Get
                Return Me._cd95
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd95.Equals(value) = False) Then
                    Me._cd95 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' .Value.Hour on cd96 throws InvalidOperationException when the column was NULL.
        ''' </summary>
        <Column(Storage:="_cd96", DBType:="DateTime")>
        Public Property cd96() As System.Nullable(Of Date)
            Get
                Return Me._cd96
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd96.Equals(value) = False) Then
                    Me._cd96 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning DateTime.UtcNow over a loaded cd97 is almost always stored, because Now values
        ''' carry finer ticks.
        ''' </summary>
        <Column(Storage:="_cd97", DBType:="DateTime")>
        Public Property cd97() As System.Nullable(Of Date)
            Get
                Return Me._cd97
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd97.Equals(value) = False) Then
                    Me._cd97 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Setting one tick earlier than the stored value is stored.
        ''' </summary>
        <Column(Storage:="_cd98", DBType:="DateTime")>
        Public Property cd98() As System.Nullable(Of Date)
            Get
                Return Me._cd98
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd98.Equals(value) = False) Then
                    Me._cd98 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cd99 ends the date columns. The second text block, ct50 to ct99, follows it.
        ''' </summary>
        <Column(Storage:="_cd99", DBType:="DateTime")>
        Public Property cd99() As System.Nullable(Of Date)
            Get
                Return Me._cd99
            End Get
            Set(value As System.Nullable(Of Date))
                If (Me._cd99.Equals(value) = False) Then
                    Me._cd99 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Written as NVarChar(MAX) where ct00 to ct49 use NVarChar(Max). SQL Server type names
        ''' ignore case, so both declare the same type.
        ''' </summary>
        <Column(Storage:="_ct50", DBType:="NVarChar(MAX)")>
        Public Property ct50() As String
            Get
                ' Returns the loaded or assigned text unchanged, and Nothing stands for a NULL
                ' column.
                Return Me._ct50
            End Get
            Set(value As String)
                ' Assigning "Closed" over "closed" passes this check, because the comparison
                ' counts case.
                If (String.Equals(Me._ct50, value) = False) Then
                    Me._ct50 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning "" where ct51 holds Nothing is stored, because String.Equals does not equate
        ''' the two.
        ''' </summary>
        <Column(Storage:="_ct51", DBType:="NVarChar(MAX)")>
        Public Property ct51() As String
            Get
                Return Me._ct51
            End Get
            Set(value As String)
                If (String.Equals(Me._ct51, value) = False) Then
                    Me._ct51 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A LINQ filter on ct52 runs on the server under the column's collation, which may treat
        ''' "A" and "a" as equal where this setter does not.
        ''' </summary>
        <Column(Storage:="_ct52", DBType:="NVarChar(MAX)")>
        Public Property ct52() As String
            Get
                Return Me._ct52
            End Get
            Set(value As String)
                If (String.Equals(Me._ct52, value) = False) Then
                    Me._ct52 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' SQL Server's = ignores trailing spaces, so a filter ct53 = "B2" also returns "B2 ". This
        ''' setter keeps that value apart from "B2".
        ''' </summary>
        <Column(Storage:="_ct53", DBType:="NVarChar(MAX)")>
        Public Property ct53() As String
            Get
                Return Me._ct53
            End Get
            Set(value As String)
                If (String.Equals(Me._ct53, value) = False) Then
                    Me._ct53 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Two String instances that both hold "7" compare equal, so the second assignment is
        ''' skipped and _ct54 keeps the first.
        ''' </summary>
        <Column(Storage:="_ct54", DBType:="NVarChar(MAX)")>
        Public Property ct54() As String
            Get
                Return Me._ct54
            End Get
            Set(value As String)
                If (String.Equals(Me._ct54, value) = False) Then
                    Me._ct54 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Loading CasesView rows reads ct55 in full for every row, because the entity maps the
        ''' whole NVarChar(MAX) column.
        ''' </summary>
        <Column(Storage:="_ct55", DBType:="NVarChar(MAX)")>
        Public Property ct55() As String
            Get
                Return Me._ct55
            End Get
            Set(value As String)
                If (String.Equals(Me._ct55, value) = False) Then
                    Me._ct55 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A fresh instance returns Nothing from ct56, so calling ToUpper on it before a load
        ''' throws NullReferenceException.
        ''' </summary>
        <Column(Storage:="_ct56", DBType:="NVarChar(MAX)")>
        Public Property ct56() As String
            Get
                Return Me._ct56
            End Get
            Set(value As String)
                If (String.Equals(Me._ct56, value) = False) Then
                    Me._ct56 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Reassigning the reference already held returns early in String.Equals and leaves _ct57
        ''' as it was.
        ''' </summary>
        <Column(Storage:="_ct57", DBType:="NVarChar(MAX)")>
        Public Property ct57() As String
            Get
                Return Me._ct57
            End Get
            Set(value As String)
                If (String.Equals(Me._ct57, value) = False) Then
                    Me._ct57 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' No length is checked on assignment, so a string of a million characters is held as
        ''' given.
        ''' </summary>
        <Column(Storage:="_ct58", DBType:="NVarChar(MAX)")>
        Public Property ct58() As String
            Get
                Return Me._ct58
            End Get
            Set(value As String)
                If (String.Equals(Me._ct58, value) = False) Then
                    Me._ct58 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A precomposed "ü" and "u" followed by a combining diaeresis differ under ordinal
        ''' comparison, so one replaces the other here.
        ''' </summary>
        <Column(Storage:="_ct59", DBType:="NVarChar(MAX)")>
        Public Property ct59() As String
            Get
                Return Me._ct59
            End Get
            Set(value As String)
                If (String.Equals(Me._ct59, value) = False) Then
                    Me._ct59 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Setting Nothing over "y" is stored, while Nothing over Nothing is skipped.
        ''' </summary>
        <Column(Storage:="_ct60", DBType:="NVarChar(MAX)")>
        Public Property ct60() As String
            Get
                Return Me._ct60
            End Get
            Set(value As String)
                If (String.Equals(Me._ct60, value) = False) Then
                    Me._ct60 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' "Amount" and "amount" are different values to this setter, so a change of case alone
        ''' reaches the assignment.
        ''' </summary>
        <Column(Storage:="_ct61", DBType:="NVarChar(MAX)")>
        Public Property ct61() As String
            Get
                Return Me._ct61
            End Get
            Set(value As String)
                If (String.Equals(Me._ct61, value) = False) Then
                    Me._ct61 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Ascending order by ct62 in a query sorts NULL rows first, because SQL Server places NULL
        ''' below every value.
        ''' </summary>
        <Column(Storage:="_ct62", DBType:="NVarChar(MAX)")>
        Public Property ct62() As String
            Get
                Return Me._ct62
            End Get
            Set(value As String)
                If (String.Equals(Me._ct62, value) = False) Then
                    Me._ct62 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Two spaces and one space differ in length, so the later assignment is stored.
        ''' </summary>
        <Column(Storage:="_ct63", DBType:="NVarChar(MAX)")>
        Public Property ct63() As String
            Get
                Return Me._ct63
            End Get
            Set(value As String)
                If (String.Equals(Me._ct63, value) = False) Then
                    Me._ct63 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' ct64 keeps NULL and empty text apart: it loads Nothing for NULL and "" for an empty
        ''' value.
        ''' </summary>
        <Column(Storage:="_ct64", DBType:="NVarChar(MAX)")>
        Public Property ct64() As String
            Get
                Return Me._ct64
            End Get
            Set(value As String)
                If (String.Equals(Me._ct64, value) = False) Then
                    Me._ct64 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' The ordinal comparison ignores culture, so the result for ct65 is the same on every
        ''' machine.
        ''' </summary>
        <Column(Storage:="_ct65", DBType:="NVarChar(MAX)")>
        Public Property ct65() As String
            Get
                Return Me._ct65
            End Get
            Set(value As String)
                If (String.Equals(Me._ct65, value) = False) Then
                    Me._ct65 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' "007" over "7" is stored, because text is compared by characters, not by numeric value.
        ''' </summary>
        <Column(Storage:="_ct66", DBType:="NVarChar(MAX)")>
        Public Property ct66() As String
            Get
                Return Me._ct66
            End Get
            Set(value As String)
                If (String.Equals(Me._ct66, value) = False) Then
                    Me._ct66 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' "line1" &amp; vbCrLf &amp; "line2" and "line1" &amp; vbLf &amp; "line2" differ by one
        ''' character, so the second replaces the first.
        ''' </summary>
        <Column(Storage:="_ct67", DBType:="NVarChar(MAX)")>
        Public Property ct67() As String
            Get
                Return Me._ct67
            End Get
            Set(value As String)
                If (String.Equals(Me._ct67, value) = False) Then
                    Me._ct67 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' The getter applies no trimming, so text comes back exactly as it was loaded or assigned.
        ''' </summary>
        <Column(Storage:="_ct68", DBType:="NVarChar(MAX)")>
        Public Property ct68() As String
            Get
                Return Me._ct68
            End Get
            Set(value As String)
                If (String.Equals(Me._ct68, value) = False) Then
                    Me._ct68 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A projection that selects only ct69 reads that single column, unlike loading the whole
        ''' CasesView entity.
        ''' </summary>
        <Column(Storage:="_ct69", DBType:="NVarChar(MAX)")>
        Public Property ct69() As String
            Get
                Return Me._ct69
            End Get
            Set(value As String)
                If (String.Equals(Me._ct69, value) = False) Then
                    Me._ct69 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' "straße" and "strasse" differ under ordinal comparison, so either one replaces the
        ''' other.
        ''' </summary>
        <Column(Storage:="_ct70", DBType:="NVarChar(MAX)")>
        Public Property ct70() As String
            Get
                Return Me._ct70
            End Get
            Set(value As String)
                If (String.Equals(Me._ct70, value) = False) Then
                    Me._ct70 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A filter ct71.Contains("q") becomes LIKE '%q%' on the server and follows the column's
        ''' collation.
        ''' </summary>
        <Column(Storage:="_ct71", DBType:="NVarChar(MAX)")>
        Public Property ct71() As String
            Get
                Return Me._ct71
            End Get
            Set(value As String)
                If (String.Equals(Me._ct71, value) = False) Then
                    Me._ct71 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Equal text assigned again from a different source leaves _ct72 untouched.
        ''' </summary>
        <Column(Storage:="_ct72", DBType:="NVarChar(MAX)")>
        Public Property ct72() As String
            Get
                Return Me._ct72
            End Get
            Set(value As String)
                If (String.Equals(Me._ct72, value) = False) Then
                    Me._ct72 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A NULL column reaches callers as Nothing, so any empty-string default must be supplied
        ''' by the caller.
        ''' </summary>
        <Column(Storage:="_ct73", DBType:="NVarChar(MAX)")>
        Public Property ct73() As String
            Get
                Return Me._ct73
            End Get
            Set(value As String)
                If (String.Equals(Me._ct73, value) = False) Then
                    Me._ct73 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Characters outside a single code page load unchanged, because both NVarChar and String
        ''' hold UTF-16.
        ''' </summary>
        <Column(Storage:="_ct74", DBType:="NVarChar(MAX)")>
        Public Property ct74() As String
            Get
                Return Me._ct74
            End Get
            Set(value As String)
                If (String.Equals(Me._ct74, value) = False) Then
                    Me._ct74 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning "cd" over "c" &amp; "d" built at run time is skipped, because the characters
        ''' are the same.
        ''' </summary>
        <Column(Storage:="_ct75", DBType:="NVarChar(MAX)")>
        Public Property ct75() As String
            Get
                Return Me._ct75
            End Get
            Set(value As String)
                If (String.Equals(Me._ct75, value) = False) Then
                    Me._ct75 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' ct76.StartsWith("Z") in a query becomes LIKE 'Z%' and follows the server's collation,
        ''' not ordinal rules.
        ''' </summary>
        <Column(Storage:="_ct76", DBType:="NVarChar(MAX)")>
        Public Property ct76() As String
            Get
                Return Me._ct76
            End Get
            Set(value As String)
                If (String.Equals(Me._ct76, value) = False) Then
                    Me._ct76 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning "1" over "" is stored, because the strings differ in length.
        ''' </summary>
        <Column(Storage:="_ct77", DBType:="NVarChar(MAX)")>
        Public Property ct77() As String
            Get
                Return Me._ct77
            End Get
            Set(value As String)
                If (String.Equals(Me._ct77, value) = False) Then
                    Me._ct77 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A tab and a space are different characters, so "a" &amp; vbTab over "a " is stored.
        ''' </summary>
        <Column(Storage:="_ct78", DBType:="NVarChar(MAX)")>
        Public Property ct78() As String
            Get
                Return Me._ct78
            End Get
            Set(value As String)
                If (String.Equals(Me._ct78, value) = False) Then
                    Me._ct78 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' The previous text is not kept after a change, so it cannot be read back from this
        ''' instance.
        ''' </summary>
        <Column(Storage:="_ct79", DBType:="NVarChar(MAX)")>
        Public Property ct79() As String
            Get
                Return Me._ct79
            End Get
            Set(value As String)
                If (String.Equals(Me._ct79, value) = False) Then
                    Me._ct79 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' ct80.Length on a NULL column throws NullReferenceException, because the property returns
        ''' Nothing.
        ''' </summary>
        <Column(Storage:="_ct80", DBType:="NVarChar(MAX)")>
        Public Property ct80() As String
            Get
                Return Me._ct80
            End Get
            Set(value As String)
                If (String.Equals(Me._ct80, value) = False) Then
                    Me._ct80 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' VB's = in caller code treats Nothing and "" as equal, while this setter's String.Equals
        ''' treats them as different.
        ''' </summary>
        <Column(Storage:="_ct81", DBType:="NVarChar(MAX)")>
        Public Property ct81() As String
            Get
                Return Me._ct81
            End Get
            Set(value As String)
                If (String.Equals(Me._ct81, value) = False) Then
                    Me._ct81 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A dotted "I" and a dotless "ı" differ under ordinal comparison in every culture.
        ''' </summary>
        <Column(Storage:="_ct82", DBType:="NVarChar(MAX)")>
        Public Property ct82() As String
            Get
                Return Me._ct82
            End Get
            Set(value As String)
                If (String.Equals(Me._ct82, value) = False) Then
                    Me._ct82 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Every loaded row carries all one hundred text columns, so large values in ct83 weigh on
        ''' each row read.
        ''' </summary>
        <Column(Storage:="_ct83", DBType:="NVarChar(MAX)")>
        Public Property ct83() As String
            Get
                Return Me._ct83
            End Get
            Set(value As String)
                If (String.Equals(Me._ct83, value) = False) Then
                    Me._ct83 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' The text "NULL" is stored as four letters and has nothing to do with a NULL column.
        ''' </summary>
        <Column(Storage:="_ct84", DBType:="NVarChar(MAX)")>
        Public Property ct84() As String
            Get
                Return Me._ct84
            End Get
            Set(value As String)
                If (String.Equals(Me._ct84, value) = False) Then
                    Me._ct84 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Server-side ordering by ct85 uses collation rules that may differ from
        ''' String.CompareOrdinal.
        ''' </summary>
        <Column(Storage:="_ct85", DBType:="NVarChar(MAX)")>
        Public Property ct85() As String
            Get
                Return Me._ct85
            End Get
            Set(value As String)
                If (String.Equals(Me._ct85, value) = False) Then
                    Me._ct85 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Switching between "m" and "M" is stored each time, because every switch is a change of
        ''' case.
        ''' </summary>
        <Column(Storage:="_ct86", DBType:="NVarChar(MAX)")>
        Public Property ct86() As String
            Get
                Return Me._ct86
            End Get
            Set(value As String)
                If (String.Equals(Me._ct86, value) = False) Then
                    Me._ct86 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Trailing spaces in loaded text stay in _ct87, so "ok " and "ok" compare unequal
        ''' afterwards.
        ''' </summary>
        <Column(Storage:="_ct87", DBType:="NVarChar(MAX)")>
        Public Property ct87() As String
            Get
                Return Me._ct87
            End Get
            Set(value As String)
                If (String.Equals(Me._ct87, value) = False) Then
                    Me._ct87 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A filter ct88 &lt;&gt; "b" leaves out NULL rows on the server, because NULL &lt;&gt; "b"
        ''' is not true.
        ''' </summary>
        <Column(Storage:="_ct88", DBType:="NVarChar(MAX)")>
        Public Property ct88() As String
            Get
                Return Me._ct88
            End Get
            Set(value As String)
                If (String.Equals(Me._ct88, value) = False) Then
                    Me._ct88 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' An embedded null character is an ordinary character to the ordinal comparison and counts
        ''' towards inequality.
        ''' </summary>
        <Column(Storage:="_ct89", DBType:="NVarChar(MAX)")>
        Public Property ct89() As String
            Get
                Return Me._ct89
            End Get
            Set(value As String)
                If (String.Equals(Me._ct89, value) = False) Then
                    Me._ct89 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Each read of ct90 returns the same reference, with no copy made.
        ''' </summary>
        <Column(Storage:="_ct90", DBType:="NVarChar(MAX)")>
        Public Property ct90() As String
            Get
                Return Me._ct90
            End Get
            Set(value As String)
                If (String.Equals(Me._ct90, value) = False) Then
                    Me._ct90 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' No case-insensitive matching is done here, so "Q" and "q" are different values for ct91.
        ''' </summary>
        <Column(Storage:="_ct91", DBType:="NVarChar(MAX)")>
        Public Property ct91() As String
            Get
                Return Me._ct91
            End Get
            Set(value As String)
                If (String.Equals(Me._ct91, value) = False) Then
                    Me._ct91 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' "3.50" and "3.5" are different strings, even though they read as the same number.
        ''' </summary>
        <Column(Storage:="_ct92", DBType:="NVarChar(MAX)")>
        Public Property ct92() As String
            Get
                Return Me._ct92
            End Get
            Set(value As String)
                If (String.Equals(Me._ct92, value) = False) Then
                    Me._ct92 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Two empty strings are equal under String.Equals, so "" over "" is skipped.
        ''' </summary>
        <Column(Storage:="_ct93", DBType:="NVarChar(MAX)")>
        Public Property ct93() As String
            Get
                Return Me._ct93
            End Get
            Set(value As String)
                If (String.Equals(Me._ct93, value) = False) Then
                    Me._ct93 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A filter ct94 = "" matches empty text only, and NULL rows do not match on the server.
        ''' </summary>
        <Column(Storage:="_ct94", DBType:="NVarChar(MAX)")>
        Public Property ct94() As String
            Get
                Return Me._ct94
            End Get
            Set(value As String)
                If (String.Equals(Me._ct94, value) = False) Then
                    Me._ct94 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Full-width and half-width forms of a letter differ under ordinal comparison, so either
        ''' one replaces the other.
        ''' </summary>
        <Column(Storage:="_ct95", DBType:="NVarChar(MAX)")>
        Public Property ct95() As String
            Get
                Return Me._ct95
            End Get
            Set(value As String)
                If (String.Equals(Me._ct95, value) = False) Then
                    Me._ct95 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' ct96 and ct46 are separate columns, and setting one never changes the other.
        ''' </summary>
        <Column(Storage:="_ct96", DBType:="NVarChar(MAX)")>
        Public Property ct96() As String
            Get
                Return Me._ct96
            End Get
            Set(value As String)
                If (String.Equals(Me._ct96, value) = False) Then
                    Me._ct96 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A string that holds only a line break is kept as given and differs from "".
        ''' </summary>
        <Column(Storage:="_ct97", DBType:="NVarChar(MAX)")>
        Public Property ct97() As String
            Get
                Return Me._ct97
            End Get
            Set(value As String)
                If (String.Equals(Me._ct97, value) = False) Then
                    Me._ct97 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning "ABC" over "abc" and then "abc" again is stored both times, because each is a
        ''' change of case.
        ''' </summary>
        <Column(Storage:="_ct98", DBType:="NVarChar(MAX)")>
        Public Property ct98() As String
            Get
                Return Me._ct98
            End Get
            Set(value As String)
                If (String.Equals(Me._ct98, value) = False) Then
                    Me._ct98 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' ct99 ends the text columns. The cn properties that follow continue from cn19.
        ''' </summary>
        <Column(Storage:="_ct99", DBType:="NVarChar(MAX)")>
        Public Property ct99() As String
            Get
                Return Me._ct99
            End Get
            Set(value As String)
                If (String.Equals(Me._ct99, value) = False) Then
                    Me._ct99 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Continues the money columns from cn19, with the same four-place rounding as cn00.
        ''' </summary>
        <Column(Storage:="_cn20", DBType:="money")>
        Public Property cn20() As System.Nullable(Of Decimal)
            Get
                ' Returns Nothing for a NULL column, and .Value then throws
                ' InvalidOperationException.
                Return Me._cn20
            End Get
            Set(value As System.Nullable(Of Decimal))
                ' Passes for 99.99 over 99.98, and for Nothing over any stored value.
                If (Me._cn20.Equals(value) = False) Then
                    Me._cn20 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Setting 0 over Nothing is stored, because 0 is a value and Nothing is the absence of
        ''' one.
        ''' </summary>
        <Column(Storage:="_cn21", DBType:="money")>
        Public Property cn21() As System.Nullable(Of Decimal)
            Get
                Return Me._cn21
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn21.Equals(value) = False) Then
                    Me._cn21 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Setting Nothing over 15 clears cn22, while repeating Nothing is skipped.
        ''' </summary>
        <Column(Storage:="_cn22", DBType:="money")>
        Public Property cn22() As System.Nullable(Of Decimal)
            Get
                Return Me._cn22
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn22.Equals(value) = False) Then
                    Me._cn22 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A filter cn23 &gt;= 0 leaves out NULL rows, so rows without a value are not counted as
        ''' non-negative.
        ''' </summary>
        <Column(Storage:="_cn23", DBType:="money")>
        Public Property cn23() As System.Nullable(Of Decimal)
            Get
                Return Me._cn23
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn23.Equals(value) = False) Then
                    Me._cn23 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Sum over cn24 skips NULL rows. For 4, NULL and 6 the server returns 10.
        ''' </summary>
        <Column(Storage:="_cn24", DBType:="money")>
        Public Property cn24() As System.Nullable(Of Decimal)
            Get
                Return Me._cn24
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn24.Equals(value) = False) Then
                    Me._cn24 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' GetValueOrDefault(-1) on cn25 gives -1 for a NULL column, a value a caller can tell
        ''' apart from 0.
        ''' </summary>
        <Column(Storage:="_cn25", DBType:="money")>
        Public Property cn25() As System.Nullable(Of Decimal)
            Get
                Return Me._cn25
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn25.Equals(value) = False) Then
                    Me._cn25 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning 3.1416 over 3.1415 is stored, because a difference in the fourth place counts.
        ''' </summary>
        <Column(Storage:="_cn26", DBType:="money")>
        Public Property cn26() As System.Nullable(Of Decimal)
            Get
                Return Me._cn26
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn26.Equals(value) = False) Then
                    Me._cn26 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' An instance made with New() reads Nothing here until it is loaded or set.
        ''' </summary>
        <Column(Storage:="_cn27", DBType:="money")>
        Public Property cn27() As System.Nullable(Of Decimal)
            Get
                Return Me._cn27
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn27.Equals(value) = False) Then
                    Me._cn27 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' -25 over 25 is stored, because the sign is part of the compared value.
        ''' </summary>
        <Column(Storage:="_cn28", DBType:="money")>
        Public Property cn28() As System.Nullable(Of Decimal)
            Get
                Return Me._cn28
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn28.Equals(value) = False) Then
                    Me._cn28 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cn29 * 2 in VB is Nothing when cn29 holds Nothing, because lifted arithmetic passes
        ''' Nothing through.
        ''' </summary>
        <Column(Storage:="_cn29", DBType:="money")>
        Public Property cn29() As System.Nullable(Of Decimal)
            Get
                Return Me._cn29
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn29.Equals(value) = False) Then
                    Me._cn29 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Descending order by cn30 puts NULL rows last, because SQL Server sorts NULL below every
        ''' value.
        ''' </summary>
        <Column(Storage:="_cn30", DBType:="money")>
        Public Property cn30() As System.Nullable(Of Decimal)
            Get
                Return Me._cn30
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn30.Equals(value) = False) Then
                    Me._cn30 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cn31 = 5 in caller code yields Nothing, not False, when cn31 holds Nothing, and an If
        ''' then takes its False branch.
        ''' </summary>
        <Column(Storage:="_cn31", DBType:="money")>
        Public Property cn31() As System.Nullable(Of Decimal)
            Get
                Return Me._cn31
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn31.Equals(value) = False) Then
                    Me._cn31 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' 250 and 250.00 are equal Decimals, so assigning one over the other is skipped.
        ''' </summary>
        <Column(Storage:="_cn32", DBType:="money")>
        Public Property cn32() As System.Nullable(Of Decimal)
            Get
                Return Me._cn32
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn32.Equals(value) = False) Then
                    Me._cn32 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Average over cn33 ignores NULL rows. For 30, 60 and NULL it gives 45, not 30.
        ''' </summary>
        <Column(Storage:="_cn33", DBType:="money")>
        Public Property cn33() As System.Nullable(Of Decimal)
            Get
                Return Me._cn33
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn33.Equals(value) = False) Then
                    Me._cn33 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' 0.0001 over 0 is stored, because even the smallest money step is a difference.
        ''' </summary>
        <Column(Storage:="_cn34", DBType:="money")>
        Public Property cn34() As System.Nullable(Of Decimal)
            Get
                Return Me._cn34
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn34.Equals(value) = False) Then
                    Me._cn34 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' HasValue tells a NULL cn35 from a stored 0, while GetValueOrDefault returns 0 for both.
        ''' </summary>
        <Column(Storage:="_cn35", DBType:="money")>
        Public Property cn35() As System.Nullable(Of Decimal)
            Get
                Return Me._cn35
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn35.Equals(value) = False) Then
                    Me._cn35 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' The getter hands back a copy, so changing a local Nullable does not change cn36.
        ''' </summary>
        <Column(Storage:="_cn36", DBType:="money")>
        Public Property cn36() As System.Nullable(Of Decimal)
            Get
                Return Me._cn36
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn36.Equals(value) = False) Then
                    Me._cn36 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Counting rows with a value in cn37 can give fewer than the row count. For example, 8
        ''' rows with 3 NULLs give 5.
        ''' </summary>
        <Column(Storage:="_cn37", DBType:="money")>
        Public Property cn37() As System.Nullable(Of Decimal)
            Get
                Return Me._cn37
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn37.Equals(value) = False) Then
                    Me._cn37 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Min over cn38 ignores NULL rows and gives Nothing only when every row is NULL.
        ''' </summary>
        <Column(Storage:="_cn38", DBType:="money")>
        Public Property cn38() As System.Nullable(Of Decimal)
            Get
                Return Me._cn38
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn38.Equals(value) = False) Then
                    Me._cn38 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning 1000 over 999.9999 is stored, because the two differ by 0.0001.
        ''' </summary>
        <Column(Storage:="_cn39", DBType:="money")>
        Public Property cn39() As System.Nullable(Of Decimal)
            Get
                Return Me._cn39
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn39.Equals(value) = False) Then
                    Me._cn39 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A filter cn40 &lt;&gt; 0 leaves out NULL rows as well as zero rows, because NULL
        ''' &lt;&gt; 0 is not true.
        ''' </summary>
        <Column(Storage:="_cn40", DBType:="money")>
        Public Property cn40() As System.Nullable(Of Decimal)
            Get
                Return Me._cn40
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn40.Equals(value) = False) Then
                    Me._cn40 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Adding cn41 and cn42 in VB gives Nothing if either one holds Nothing.
        ''' </summary>
        <Column(Storage:="_cn41", DBType:="money")>
        Public Property cn41() As System.Nullable(Of Decimal)
            Get
                Return Me._cn41
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn41.Equals(value) = False) Then
                    Me._cn41 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Setting Nothing over Nothing is skipped, so clearing an empty cn42 makes no change.
        ''' </summary>
        <Column(Storage:="_cn42", DBType:="money")>
        Public Property cn42() As System.Nullable(Of Decimal)
            Get
                Return Me._cn42
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn42.Equals(value) = False) Then
                    Me._cn42 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Sum over cn43 with every row NULL gives NULL from SQL Server, which comes back as
        ''' Nothing for a Nullable result.
        ''' </summary>
        <Column(Storage:="_cn43", DBType:="money")>
        Public Property cn43() As System.Nullable(Of Decimal)
            Get
                Return Me._cn43
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn43.Equals(value) = False) Then
                    Me._cn43 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' 0.5 over 0.50 is skipped, because only the value is compared, not the written scale.
        ''' </summary>
        <Column(Storage:="_cn44", DBType:="money")>
        Public Property cn44() As System.Nullable(Of Decimal)
            Get
                Return Me._cn44
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn44.Equals(value) = False) Then
                    Me._cn44 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cn45 loads NULL as Nothing, never as 0, so zero and no value stay distinct after a load.
        ''' </summary>
        <Column(Storage:="_cn45", DBType:="money")>
        Public Property cn45() As System.Nullable(Of Decimal)
            Get
                Return Me._cn45
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn45.Equals(value) = False) Then
                    Me._cn45 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning 10 over Nothing and then Nothing over 10 is stored both times.
        ''' </summary>
        <Column(Storage:="_cn46", DBType:="money")>
        Public Property cn46() As System.Nullable(Of Decimal)
            Get
                Return Me._cn46
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn46.Equals(value) = False) Then
                    Me._cn46 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' An If on cn47 &gt; 0 with cn47 holding Nothing takes the False branch, because the
        ''' lifted comparison gives Nothing.
        ''' </summary>
        <Column(Storage:="_cn47", DBType:="money")>
        Public Property cn47() As System.Nullable(Of Decimal)
            Get
                Return Me._cn47
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn47.Equals(value) = False) Then
                    Me._cn47 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cn48 and cn98 are separate columns, and setting one leaves the other as it was.
        ''' </summary>
        <Column(Storage:="_cn48", DBType:="money")>
        Public Property cn48() As System.Nullable(Of Decimal)
            Get
                Return Me._cn48
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn48.Equals(value) = False) Then
                    Me._cn48 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Average over cn49 with values 1, 2 and NULL gives 1.5 on the server, because the NULL
        ''' row is not counted.
        ''' </summary>
        <Column(Storage:="_cn49", DBType:="money")>
        Public Property cn49() As System.Nullable(Of Decimal)
            Get
                Return Me._cn49
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn49.Equals(value) = False) Then
                    Me._cn49 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning 50.0050 over 50.005 is skipped, because they are the same value.
        ''' </summary>
        <Column(Storage:="_cn50", DBType:="money")>
        Public Property cn50() As System.Nullable(Of Decimal)
            Get
                Return Me._cn50
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn50.Equals(value) = False) Then
                    Me._cn50 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' GetValueOrDefault on cn51 returns 0 for a NULL column without throwing.
        ''' </summary>
        <Column(Storage:="_cn51", DBType:="money")>
        Public Property cn51() As System.Nullable(Of Decimal)
            Get
                Return Me._cn51
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn51.Equals(value) = False) Then
                    Me._cn51 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' .Value on cn52 throws InvalidOperationException when the column was NULL.
        ''' </summary>
        <Column(Storage:="_cn52", DBType:="money")>
        Public Property cn52() As System.Nullable(Of Decimal)
            Get
                Return Me._cn52
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn52.Equals(value) = False) Then
                    Me._cn52 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' 7 over 8 is stored, because any difference in value reaches the assignment.
        ''' </summary>
        <Column(Storage:="_cn53", DBType:="money")>
        Public Property cn53() As System.Nullable(Of Decimal)
            Get
                Return Me._cn53
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn53.Equals(value) = False) Then
                    Me._cn53 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Sum over cn54 for 1.25, 2.50 and NULL gives 3.75, with the NULL row skipped.
        ''' </summary>
        <Column(Storage:="_cn54", DBType:="money")>
        Public Property cn54() As System.Nullable(Of Decimal)
            Get
                Return Me._cn54
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn54.Equals(value) = False) Then
                    Me._cn54 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Ascending order by cn55 lists NULL rows before every value.
        ''' </summary>
        <Column(Storage:="_cn55", DBType:="money")>
        Public Property cn55() As System.Nullable(Of Decimal)
            Get
                Return Me._cn55
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn55.Equals(value) = False) Then
                    Me._cn55 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Clearing cn56 by assigning Nothing stores Nothing, after which HasValue is False.
        ''' </summary>
        <Column(Storage:="_cn56", DBType:="money")>
        Public Property cn56() As System.Nullable(Of Decimal)
            Get
                Return Me._cn56
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn56.Equals(value) = False) Then
                    Me._cn56 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cn57 - 1 in VB is Nothing when cn57 holds Nothing.
        ''' </summary>
        <Column(Storage:="_cn57", DBType:="money")>
        Public Property cn57() As System.Nullable(Of Decimal)
            Get
                Return Me._cn57
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn57.Equals(value) = False) Then
                    Me._cn57 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Setting 0 over 0.00 is skipped, because both are zero.
        ''' </summary>
        <Column(Storage:="_cn58", DBType:="money")>
        Public Property cn58() As System.Nullable(Of Decimal)
            Get
                Return Me._cn58
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn58.Equals(value) = False) Then
                    Me._cn58 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Max over cn59 with values 4, 9 and NULL gives 9.
        ''' </summary>
        <Column(Storage:="_cn59", DBType:="money")>
        Public Property cn59() As System.Nullable(Of Decimal)
            Get
                Return Me._cn59
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn59.Equals(value) = False) Then
                    Me._cn59 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A filter cn60 &lt; 0 leaves out NULL rows, so they count as neither negative nor
        ''' non-negative.
        ''' </summary>
        <Column(Storage:="_cn60", DBType:="money")>
        Public Property cn60() As System.Nullable(Of Decimal)
            Get
                Return Me._cn60
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn60.Equals(value) = False) Then
                    Me._cn60 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A new instance holds Nothing in cn61, the same state as a NULL column after a load.
        ''' </summary>
        <Column(Storage:="_cn61", DBType:="money")>
        Public Property cn61() As System.Nullable(Of Decimal)
            Get
                Return Me._cn61
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn61.Equals(value) = False) Then
                    Me._cn61 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning -0.0001 over 0 is stored, because the values differ.
        ''' </summary>
        <Column(Storage:="_cn62", DBType:="money")>
        Public Property cn62() As System.Nullable(Of Decimal)
            Get
                Return Me._cn62
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn62.Equals(value) = False) Then
                    Me._cn62 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Count of non-NULL cn63 values for 6 rows with 1 NULL is 5.
        ''' </summary>
        <Column(Storage:="_cn63", DBType:="money")>
        Public Property cn63() As System.Nullable(Of Decimal)
            Get
                Return Me._cn63
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn63.Equals(value) = False) Then
                    Me._cn63 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' The Nullable returned is a copy, so the field changes only through the setter or a load.
        ''' </summary>
        <Column(Storage:="_cn64", DBType:="money")>
        Public Property cn64() As System.Nullable(Of Decimal)
            Get
                Return Me._cn64
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn64.Equals(value) = False) Then
                    Me._cn64 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' 65 and 65.0 are equal Decimals, so assigning either over the other is skipped.
        ''' </summary>
        <Column(Storage:="_cn65", DBType:="money")>
        Public Property cn65() As System.Nullable(Of Decimal)
            Get
                Return Me._cn65
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn65.Equals(value) = False) Then
                    Me._cn65 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Min over cn66 with values 3, NULL and 1 gives 1.
        ''' </summary>
        <Column(Storage:="_cn66", DBType:="money")>
        Public Property cn66() As System.Nullable(Of Decimal)
            Get
                Return Me._cn66
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn66.Equals(value) = False) Then
                    Me._cn66 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cn67 * cn68 in VB is Nothing if either side holds Nothing.
        ''' </summary>
        <Column(Storage:="_cn67", DBType:="money")>
        Public Property cn67() As System.Nullable(Of Decimal)
            Get
                Return Me._cn67
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn67.Equals(value) = False) Then
                    Me._cn67 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning 12 over Nothing is stored, and assigning 12 again after that is skipped.
        ''' </summary>
        <Column(Storage:="_cn68", DBType:="money")>
        Public Property cn68() As System.Nullable(Of Decimal)
            Get
                Return Me._cn68
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn68.Equals(value) = False) Then
                    Me._cn68 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Average over cn69 for 2, 4, 6 and NULL gives 4, because only the three values are
        ''' averaged.
        ''' </summary>
        <Column(Storage:="_cn69", DBType:="money")>
        Public Property cn69() As System.Nullable(Of Decimal)
            Get
                Return Me._cn69
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn69.Equals(value) = False) Then
                    Me._cn69 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Descending order by cn70 places NULL rows after every value.
        ''' </summary>
        <Column(Storage:="_cn70", DBType:="money")>
        Public Property cn70() As System.Nullable(Of Decimal)
            Get
                Return Me._cn70
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn70.Equals(value) = False) Then
                    Me._cn70 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' GetValueOrDefault(0) on cn71 cannot tell a NULL from a stored zero, but HasValue can.
        ''' </summary>
        <Column(Storage:="_cn71", DBType:="money")>
        Public Property cn71() As System.Nullable(Of Decimal)
            Get
                Return Me._cn71
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn71.Equals(value) = False) Then
                    Me._cn71 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Assigning 1 over 1.0001 is stored, because they differ by 0.0001.
        ''' </summary>
        <Column(Storage:="_cn72", DBType:="money")>
        Public Property cn72() As System.Nullable(Of Decimal)
            Get
                Return Me._cn72
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn72.Equals(value) = False) Then
                    Me._cn72 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cn73 &gt; 10 in an If with cn73 holding Nothing takes the False branch.
        ''' </summary>
        <Column(Storage:="_cn73", DBType:="money")>
        Public Property cn73() As System.Nullable(Of Decimal)
            Get
                Return Me._cn73
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn73.Equals(value) = False) Then
                    Me._cn73 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A filter cn74 &lt;&gt; 5 leaves out NULL rows on the server, because NULL &lt;&gt; 5 is
        ''' not true.
        ''' </summary>
        <Column(Storage:="_cn74", DBType:="money")>
        Public Property cn74() As System.Nullable(Of Decimal)
            Get
                Return Me._cn74
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn74.Equals(value) = False) Then
                    Me._cn74 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Sum over cn75 for 100, -40 and NULL gives 60.
        ''' </summary>
        <Column(Storage:="_cn75", DBType:="money")>
        Public Property cn75() As System.Nullable(Of Decimal)
            Get
                Return Me._cn75
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn75.Equals(value) = False) Then
                    Me._cn75 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Setting Nothing over 0 is stored, because 0 is a value and Nothing is not.
        ''' </summary>
        <Column(Storage:="_cn76", DBType:="money")>
        Public Property cn76() As System.Nullable(Of Decimal)
            Get
                Return Me._cn76
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn76.Equals(value) = False) Then
                    Me._cn76 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' .Value on a NULL cn77 throws InvalidOperationException, where GetValueOrDefault returns
        ''' 0.
        ''' </summary>
        <Column(Storage:="_cn77", DBType:="money")>
        Public Property cn77() As System.Nullable(Of Decimal)
            Get
                Return Me._cn77
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn77.Equals(value) = False) Then
                    Me._cn77 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' 8.80 over 8.8 is skipped, because the values match.
        ''' </summary>
        <Column(Storage:="_cn78", DBType:="money")>
        Public Property cn78() As System.Nullable(Of Decimal)
            Get
                Return Me._cn78
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn78.Equals(value) = False) Then
                    Me._cn78 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cn79 and cn29 are separate columns, and nothing here keeps them in step.
        ''' </summary>
        <Column(Storage:="_cn79", DBType:="money")>
        Public Property cn79() As System.Nullable(Of Decimal)
            Get
                Return Me._cn79
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn79.Equals(value) = False) Then
                    Me._cn79 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Max over cn80 comes back as Nothing when every row is NULL.
        ''' </summary>
        <Column(Storage:="_cn80", DBType:="money")>
        Public Property cn80() As System.Nullable(Of Decimal)
            Get
                Return Me._cn80
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn80.Equals(value) = False) Then
                    Me._cn80 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' -3 over 3 is stored, because the sign is part of the value.
        ''' </summary>
        <Column(Storage:="_cn81", DBType:="money")>
        Public Property cn81() As System.Nullable(Of Decimal)
            Get
                Return Me._cn81
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn81.Equals(value) = False) Then
                    Me._cn81 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Average over cn82 for 5, NULL and NULL gives 5, because only one value is counted.
        ''' </summary>
        <Column(Storage:="_cn82", DBType:="money")>
        Public Property cn82() As System.Nullable(Of Decimal)
            Get
                Return Me._cn82
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn82.Equals(value) = False) Then
                    Me._cn82 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A new instance reads Nothing from cn83 until it is loaded or set.
        ''' </summary>
        <Column(Storage:="_cn83", DBType:="money")>
        Public Property cn83() As System.Nullable(Of Decimal)
            Get
                Return Me._cn83
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn83.Equals(value) = False) Then
                    Me._cn83 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cn84 + cn85 in VB is Nothing when either one holds Nothing.
        ''' </summary>
        <Column(Storage:="_cn84", DBType:="money")>
        Public Property cn84() As System.Nullable(Of Decimal)
            Get
                Return Me._cn84
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn84.Equals(value) = False) Then
                    Me._cn84 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Ascending order by cn85 puts NULL rows before every value.
        ''' </summary>
        <Column(Storage:="_cn85", DBType:="money")>
        Public Property cn85() As System.Nullable(Of Decimal)
            Get
                Return Me._cn85
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn85.Equals(value) = False) Then
                    Me._cn85 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Clearing an already empty cn86 is skipped, because Nothing equals Nothing.
        ''' </summary>
        <Column(Storage:="_cn86", DBType:="money")>
        Public Property cn86() As System.Nullable(Of Decimal)
            Get
                Return Me._cn86
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn86.Equals(value) = False) Then
                    Me._cn86 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' 0.0002 over 0.0001 is stored, a difference of one money step.
        ''' </summary>
        <Column(Storage:="_cn87", DBType:="money")>
        Public Property cn87() As System.Nullable(Of Decimal)
            Get
                Return Me._cn87
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn87.Equals(value) = False) Then
                    Me._cn87 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Count of non-NULL cn88 values for 10 rows with 4 NULLs is 6.
        ''' </summary>
        <Column(Storage:="_cn88", DBType:="money")>
        Public Property cn88() As System.Nullable(Of Decimal)
            Get
                Return Me._cn88
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn88.Equals(value) = False) Then
                    Me._cn88 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' A filter cn89 = 0 matches zero rows only, not NULL rows.
        ''' </summary>
        <Column(Storage:="_cn89", DBType:="money")>
        Public Property cn89() As System.Nullable(Of Decimal)
            Get
                Return Me._cn89
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn89.Equals(value) = False) Then
                    Me._cn89 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' 90 over 90.00 is skipped, because the Decimal values are equal.
        ''' </summary>
        <Column(Storage:="_cn90", DBType:="money")>
        Public Property cn90() As System.Nullable(Of Decimal)
            Get
                Return Me._cn90
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn90.Equals(value) = False) Then
                    Me._cn90 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Min over cn91 for 7, 2 and NULL gives 2.
        ''' </summary>
        <Column(Storage:="_cn91", DBType:="money")>
        Public Property cn91() As System.Nullable(Of Decimal)
            Get
                Return Me._cn91
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn91.Equals(value) = False) Then
                    Me._cn91 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Setting 0 over Nothing is stored, which gives HasValue True with the value 0.
        ''' </summary>
        <Column(Storage:="_cn92", DBType:="money")>
        Public Property cn92() As System.Nullable(Of Decimal)
            Get
                Return Me._cn92
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn92.Equals(value) = False) Then
                    Me._cn92 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cn93 / 2 in VB is Nothing when cn93 holds Nothing.
        ''' </summary>
        <Column(Storage:="_cn93", DBType:="money")>
        Public Property cn93() As System.Nullable(Of Decimal)
            Get
                Return Me._cn93
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn93.Equals(value) = False) Then
                    Me._cn93 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Sum over cn94 for 0.10, 0.20 and NULL gives exactly 0.30, because Decimal and money are
        ''' base-ten types.
        ''' </summary>
        <Column(Storage:="_cn94", DBType:="money")>
        Public Property cn94() As System.Nullable(Of Decimal)
            Get
                Return Me._cn94
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn94.Equals(value) = False) Then
                    Me._cn94 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' An If on cn95 &lt; 0 with cn95 holding Nothing takes the False branch.
        ''' </summary>
        <Column(Storage:="_cn95", DBType:="money")>
        Public Property cn95() As System.Nullable(Of Decimal)
            Get
                Return Me._cn95
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn95.Equals(value) = False) Then
                    Me._cn95 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' The returned Nullable is a copy, so a local change does not reach _cn96.
        ''' </summary>
        <Column(Storage:="_cn96", DBType:="money")>
        Public Property cn96() As System.Nullable(Of Decimal)
            Get
                Return Me._cn96
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn96.Equals(value) = False) Then
                    Me._cn96 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Average over cn97 for 10, 20, 30 and NULL gives 20.
        ''' </summary>
        <Column(Storage:="_cn97", DBType:="money")>
        Public Property cn97() As System.Nullable(Of Decimal)
            Get
                Return Me._cn97
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn97.Equals(value) = False) Then
                    Me._cn97 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' -0.5 over -0.50 is skipped, because the values are equal.
        ''' </summary>
        <Column(Storage:="_cn98", DBType:="money")>
        Public Property cn98() As System.Nullable(Of Decimal)
            Get
                Return Me._cn98
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn98.Equals(value) = False) Then
                    Me._cn98 = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' cn99 is the last mapped property, and the class has no members after it.
        ''' </summary>
        <Column(Storage:="_cn99", DBType:="money")>
        Public Property cn99() As System.Nullable(Of Decimal)
            Get
                Return Me._cn99
            End Get
            Set(value As System.Nullable(Of Decimal))
                If (Me._cn99.Equals(value) = False) Then
                    Me._cn99 = value
                End If
            End Set
        End Property
    End Class

End Namespace
