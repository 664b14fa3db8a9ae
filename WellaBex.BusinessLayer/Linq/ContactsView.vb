' Maps rows of dbo.ContactsView to a LINQ to SQL entity, and is compiled only when the
' LightContactsView symbol is not defined. Column values reach private fields through each Column
' attribute's Storage name, so most properties are plain getters. The account columns and the
' later numbered series have setters that raise PropertyChanging before and PropertyChanged after
' a real change, which is how a DataContext learns what to update. Another group of properties
' holds nothing itself and reads from the Contact returned by
' GlobalCache.Instance.FetchContact(Me). Four EntitySet associations keyed on ContactId link child
' rows, and their callbacks keep each child's back-reference pointing here.
#If Not LightContactsView Then
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports WellaBex.CommonData
Imports WellaBex.BusinessLayer.Linq

Namespace Linq
''' <summary>
''' LINQ to SQL reads this name when it builds the SELECT for any query over ContactsView. It reads
''' it again when SubmitChanges writes a changed instance back, so both reads and updates are aimed
''' at dbo.ContactsView itself.
''' </summary>
<Table(Name:="dbo.ContactsView")>
Public Class ContactsView
    Implements IContactRefObject, IHasId, INotifyPropertyChanging, INotifyPropertyChanged, IHasBusinessObject

    ''' <summary>
    ''' Takes the account name from the cached Contact, not from this row's AccountName column,
    ''' which is mapped separately further down. Each read makes a fresh FetchContact call because
    ''' EnsureContact stores nothing.
    ''' </summary>
    Public ReadOnly Property AccName() As String
        Get
            Return EnsureContact.AccName
        End Get
    End Property

    ''' <summary>
    ''' Despite the name this returns a String: the cached Contact's FullName. The FullName column
    ''' property lower down returns the view's stored value instead. The two come from different
    ''' sources, so code that compares or sorts on one should not assume the other matches.
    ''' </summary>
    Public ReadOnly Property Contact() As String
        Get
            Return EnsureContact.FullName
        End Get
    End Property

    ''' <summary>
    ''' Read from the cached Contact's Owner, not from this row's OwnerName or OwnerID columns.
    ''' </summary>
    Public ReadOnly Property Owner() As String
        Get
            Return EnsureContact.Owner
        End Get
    End Property

    ''' <summary>
    ''' Typed Date, not Date?, unlike the mapped CreationDate column further down, so this property
    ''' offers callers no null state of its own.
    ''' </summary>
    Public ReadOnly Property CreationLocal() As Date
        Get
            ' NOTE: cannot return static CreationDate php/sql value as it'd trigger views update
            Return EnsureContact.CreationDate
        End Get
    End Property

    ''' <summary>
    ''' Same arrangement as CreationLocal, paired with the raw nullable LastEditDate column below.
    ''' Reading it goes through FetchContact every time.
    ''' </summary>
    Public ReadOnly Property LastModifiedLocal() As Date
        Get
            ' NOTE: cannot return static LastEditDate php/sql value as it'd trigger views update
            Return EnsureContact.LastEditDate
        End Get
    End Property

    ''' <summary>
    ''' Declared As Object, so whatever the Contact's Types1 member holds comes back untyped and
    ''' callers must cast; no conversion happens here.
    ''' </summary>
    Public ReadOnly Property Types1() As Object
        Get
            Return EnsureContact.Types1
        End Get
    End Property

    ''' <summary>
    ''' Mirrors Types1 for the Contact's Types2 member, again returned As Object without conversion.
    ''' </summary>
    Public ReadOnly Property Types2() As Object
        Get
            Return EnsureContact.Types2
        End Get
    End Property

    ''' <summary>
    ''' Returns the Sales value held by the cached Contact. This row has no Sales column of its own,
    ''' so the value is reachable only through the cache.
    ''' </summary>
    Public ReadOnly Property Sales() As Sales
        Get
            Return EnsureContact.Sales
        End Get
    End Property

    ''' <summary>
    ''' Single route from this row to its business object: hands the row itself to
    ''' GlobalCache.Instance.FetchContact and returns the result without keeping it in a field.
    ''' Every delegating property therefore repeats the cache call and sees whatever Contact the
    ''' cache returns at that moment. Because the row is passed as a whole, the cache has access to
    ''' its ContactId through the IContactRefObject implementation.
    ''' </summary>
    Private Function EnsureContact() As Contact
        Return GlobalCache.Instance.FetchContact(Me)
    End Function

    ''' <summary>
    ''' Delegates to the cached Contact; this class neither loads nor stores attachments.
    ''' </summary>
    Public ReadOnly Property Attachments() As Attachments
        Get
            Return EnsureContact.Attachments
        End Get
    End Property
    ''' <summary>
    ''' OptionDatas, like the other collection-style members in this stretch, belongs to the cached
    ''' Contact and is read through a new FetchContact call each time.
    ''' </summary>
    Public ReadOnly Property OptionDatas() As ContactOptionDatas
        Get
            Return EnsureContact.OptionDatas
        End Get
    End Property
    ''' <summary>
    ''' Notes come from the Contact, not from any association declared on this view.
    ''' </summary>
    Public ReadOnly Property Notes() As ContactNotes
        Get
            Return EnsureContact.Notes
        End Get
    End Property
    ''' <summary>
    ''' Returns the Contact's Opportunities. A caller that reads this property inside a loop
    ''' triggers one cache lookup per read, so holding the returned value in a local avoids the
    ''' repeats.
    ''' </summary>
    Public ReadOnly Property Opportunities() As Opportunities
        Get
            Return EnsureContact.Opportunities
        End Get
    End Property
    ''' <summary>
    ''' Quotations, read from the cached Contact with the same per-read cache call.
    ''' </summary>
    Public ReadOnly Property Quotations() As Quotations
        Get
            Return EnsureContact.Quotations
        End Get
    End Property

    ''' <summary>
    ''' A second path to detail data next to the DbDetailDatas association. This one comes from the
    ''' cached Contact as IDescriptors, while the association comes from ContactDetailData rows
    ''' joined on ContactId, and nothing here keeps the two in step.
    ''' </summary>
    Public ReadOnly Property ReflectedDetailDatas() As IDescriptors
        Get
            Return EnsureContact.ReflectedDetailDatas
        End Get
    End Property
    ''' <summary>
    ''' Coords come from the Contact. DbCoords further down is the separately loaded association
    ''' over Coord rows whose ObjectID equals ContactId.
    ''' </summary>
    Public ReadOnly Property Coords() As Coords
        Get
            Return EnsureContact.Coords
        End Get
    End Property

    ''' <summary>
    ''' Implements IHasBusinessObject by returning the same Contact the delegating properties use,
    ''' so it carries the cost of a FetchContact call. HasLoadedBusinessObject asks about the cache
    ''' without going through EnsureContact.
    ''' </summary>
    Public Function GetBusinessObject() As WellaBex.IBusinessObject Implements IHasBusinessObject.GetBusinessObject
        Return Me.EnsureContact
    End Function

    ''' <summary>
    ''' Asks GlobalCache.Instance.HasCachedObject about this row and does not go through
    ''' EnsureContact or FetchContact.
    ''' </summary>
    Public ReadOnly Property HasLoadedBusinessObject() As Boolean Implements IHasBusinessObject.HasLoadedBusinessObject
        Get
            Return GlobalCache.Instance.HasCachedObject(Me)
        End Get
    End Property

    ''' <summary>
    ''' Protected, so outside code reaches it only through IHasId.ID. VB names are case-insensitive,
    ''' so a member called ContactID would collide with the public ContactId that implements
    ''' IContactRefObject; hence the trailing 1.
    ''' </summary>
    Protected ReadOnly Property ContactID1() As Guid Implements IHasId.ID
        Get
            Return ContactId
        End Get
    End Property

    ''' <summary>
    ''' One shared instance with an empty property name serves every PropertyChanging raise from
    ''' every ContactsView. That saves an allocation per setter call, but handlers cannot tell which
    ''' property is about to change. SendPropertyChanging uses it.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    ''' <summary>
    ''' Guid.Empty until a row is materialized. LINQ to SQL fills it through the Storage name on the
    ''' primary key column, and nothing in this class writes it afterwards.
    ''' </summary>
    Private _ContactId As Guid = Nothing
    ''' <summary>
    ''' From here to _MVOwnerID the fields back read-only properties. No code in this class assigns
    ''' them after the initializer, so their values come only from the row LINQ to SQL reads.
    ''' </summary>
    Private _FirstName As String = Nothing
    Private _LastName As String = Nothing
    Private _Salutation As String = Nothing
    Private _Title As String = Nothing
    Private _Phone As String = Nothing
    Private _PhoneExt As String = Nothing
    Private _Mobile As String = Nothing
    Private _Fax As String = Nothing
    Private _Email As String = Nothing
    Private _Address1 As String = Nothing
    Private _Address2 As String = Nothing
    Private _City As String = Nothing
    Private _State As String = Nothing
    Private _ZipCode As String = Nothing
    ''' <summary>
    ''' Nullable because the AccountId column allows NULL; HasValue is False when the column is
    ''' NULL.
    ''' </summary>
    Private _AccountId As Guid? = Nothing
    Private _LastEditDate As Date? = Nothing
    Private _CreationDate As Date? = Nothing
    Private _MiddleName As String = Nothing
    Private _SuffixName As String = Nothing
    Private _LeadSourceID As Guid? = Nothing
    Private _LeadSourceOther As String = Nothing
    ''' <summary>
    ''' Zero before loading; the Int NOT NULL column supplies a real value for every materialized
    ''' row.
    ''' </summary>
    Private _RowConventionID As Integer = 0
    Private _Birthday As Date? = Nothing
    Private _Anniversary As Date? = Nothing
    Private _OwnerID As Guid? = Nothing
    Private _AllPhones As String = Nothing
    Private _AllEmails As String = Nothing
    Private _AllAddresses As String = Nothing
    Private _Country As String = Nothing
    Private _CountryName As String = Nothing
    Private _DetailsStamp As Date? = Nothing
    ''' <summary>
    ''' False before loading. Bit NOT NULL columns map to plain Boolean, so a materialized row
    ''' carries True or False here.
    ''' </summary>
    Private _OptOutFromMassMail As Boolean = False
    Private _IsPrimaryContact As Boolean = False
    Private _FormID As Guid? = Nothing
    Private _PrefixName As String = Nothing
    Private _LeadID As Guid? = Nothing
    ''' <summary>
    ''' _ct00 to _ct49 back the read-only nvarchar(max) series. The writable _ct50 to _ct99 are
    ''' declared in the second block further down.
    ''' </summary>
    Private _ct00 As String = Nothing
    Private _ct01 As String = Nothing
    Private _ct02 As String = Nothing
    Private _ct03 As String = Nothing
    Private _ct04 As String = Nothing
    Private _ct05 As String = Nothing
    Private _ct06 As String = Nothing
    Private _ct07 As String = Nothing
    Private _ct08 As String = Nothing
    Private _ct09 As String = Nothing
    Private _ct10 As String = Nothing
    Private _ct11 As String = Nothing
    Private _ct12 As String = Nothing
    Private _ct13 As String = Nothing
    Private _ct14 As String = Nothing
    Private _ct15 As String = Nothing
    Private _ct16 As String = Nothing
    Private _ct17 As String = Nothing
    Private _ct18 As String = Nothing
    Private _ct19 As String = Nothing
    Private _ct20 As String = Nothing
    Private _ct21 As String = Nothing
    Private _ct22 As String = Nothing
    Private _ct23 As String = Nothing
    Private _ct24 As String = Nothing
    Private _ct25 As String = Nothing
    Private _ct26 As String = Nothing
    Private _ct27 As String = Nothing
    Private _ct28 As String = Nothing
    Private _ct29 As String = Nothing
    Private _ct30 As String = Nothing
    Private _ct31 As String = Nothing
    Private _ct32 As String = Nothing
    Private _ct33 As String = Nothing
    Private _ct34 As String = Nothing
    Private _ct35 As String = Nothing
    Private _ct36 As String = Nothing
    Private _ct37 As String = Nothing
    Private _ct38 As String = Nothing
    Private _ct39 As String = Nothing
    Private _ct40 As String = Nothing
    Private _ct41 As String = Nothing
    Private _ct42 As String = Nothing
    Private _ct43 As String = Nothing
    Private _ct44 As String = Nothing
    Private _ct45 As String = Nothing
    Private _ct46 As String = Nothing
    Private _ct47 As String = Nothing
    Private _ct48 As String = Nothing
    Private _ct49 As String = Nothing
    ''' <summary>
    ''' _cn00 to _cn19 back money columns as Decimal?, with Nothing for NULL. _cn20 onward are
    ''' writable and live in the second block.
    ''' </summary>
    Private _cn00 As Decimal? = Nothing
    Private _cn01 As Decimal? = Nothing
    Private _cn02 As Decimal? = Nothing
    Private _cn03 As Decimal? = Nothing
    Private _cn04 As Decimal? = Nothing
    Private _cn05 As Decimal? = Nothing
    Private _cn06 As Decimal? = Nothing
    Private _cn07 As Decimal? = Nothing
    Private _cn08 As Decimal? = Nothing
    Private _cn09 As Decimal? = Nothing
    Private _cn10 As Decimal? = Nothing
    Private _cn11 As Decimal? = Nothing
    Private _cn12 As Decimal? = Nothing
    Private _cn13 As Decimal? = Nothing
    Private _cn14 As Decimal? = Nothing
    Private _cn15 As Decimal? = Nothing
    Private _cn16 As Decimal? = Nothing
    Private _cn17 As Decimal? = Nothing
    Private _cn18 As Decimal? = Nothing
    Private _cn19 As Decimal? = Nothing
    ''' <summary>
    ''' _cd01 to _cd09 are the read-only datetime fields. _cd00 is declared separately below, which
    ''' makes no difference to mapping because each Column attribute names its storage field
    ''' explicitly.
    ''' </summary>
    Private _cd01 As Date? = Nothing
    Private _cd02 As Date? = Nothing
    Private _cd03 As Date? = Nothing
    Private _cd04 As Date? = Nothing
    Private _cd05 As Date? = Nothing
    Private _cd06 As Date? = Nothing
    Private _cd07 As Date? = Nothing
    Private _cd08 As Date? = Nothing
    Private _cd09 As Date? = Nothing
    ''' <summary>
    ''' Backs the view's own FullName column, distinct from the Contact property that reads FullName
    ''' from the cached business object.
    ''' </summary>
    Private _FullName As String = Nothing
    Private _OwnerName As String = Nothing
    Private _LeadSourceName As String = Nothing
    Private _ListName As String = Nothing
    Private _cd00 As Date? = Nothing
    Private _MVOwnerID As Guid? = Nothing

    ''' <summary>
    ''' Fields from here to _AccountNumber have no explicit initializer, which in VB still leaves
    ''' them Nothing. Every one of them backs a property whose setter raises change notifications.
    ''' </summary>
    Private _AccountName As String
    ''' <summary>
    ''' Integer? so an unset value stays distinguishable from 0.
    ''' </summary>
    Private _SyncToOutlook As Integer?
    ''' <summary>
    ''' _cd10 to _cd99 back writable datetime properties whose columns use the default update check.
    ''' </summary>
    Private _cd10 As Date?
    Private _cd11 As Date?
    Private _cd12 As Date?
    Private _cd13 As Date?
    Private _cd14 As Date?
    Private _cd15 As Date?
    Private _cd16 As Date?
    Private _cd17 As Date?
    Private _cd18 As Date?
    Private _cd19 As Date?
    Private _cd20 As Date?
    Private _cd21 As Date?
    Private _cd22 As Date?
    Private _cd23 As Date?
    Private _cd24 As Date?
    Private _cd25 As Date?
    Private _cd26 As Date?
    Private _cd27 As Date?
    Private _cd28 As Date?
    Private _cd29 As Date?
    Private _cd30 As Date?
    Private _cd31 As Date?
    Private _cd32 As Date?
    Private _cd33 As Date?
    Private _cd34 As Date?
    Private _cd35 As Date?
    Private _cd36 As Date?
    Private _cd37 As Date?
    Private _cd38 As Date?
    Private _cd39 As Date?
    Private _cd40 As Date?
    Private _cd41 As Date?
    Private _cd42 As Date?
    Private _cd43 As Date?
    Private _cd44 As Date?
    Private _cd45 As Date?
    Private _cd46 As Date?
    Private _cd47 As Date?
    Private _cd48 As Date?
    Private _cd49 As Date?
    Private _cd50 As Date?
    Private _cd51 As Date?
    Private _cd52 As Date?
    Private _cd53 As Date?
    Private _cd54 As Date?
    Private _cd55 As Date?
    Private _cd56 As Date?
    Private _cd57 As Date?
    Private _cd58 As Date?
    Private _cd59 As Date?
    Private _cd60 As Date?
    Private _cd61 As Date?
    Private _cd62 As Date?
    Private _cd63 As Date?
    Private _cd64 As Date?
    Private _cd65 As Date?
    Private _cd66 As Date?
    Private _cd67 As Date?
    Private _cd68 As Date?
    Private _cd69 As Date?
    Private _cd70 As Date?
    Private _cd71 As Date?
    Private _cd72 As Date?
    Private _cd73 As Date?
    Private _cd74 As Date?
    Private _cd75 As Date?
    Private _cd76 As Date?
    Private _cd77 As Date?
    Private _cd78 As Date?
    Private _cd79 As Date?
    Private _cd80 As Date?
    Private _cd81 As Date?
    Private _cd82 As Date?
    Private _cd83 As Date?
    Private _cd84 As Date?
    Private _cd85 As Date?
    Private _cd86 As Date?
    Private _cd87 As Date?
    Private _cd88 As Date?
    Private _cd89 As Date?
    Private _cd90 As Date?
    Private _cd91 As Date?
    Private _cd92 As Date?
    Private _cd93 As Date?
    Private _cd94 As Date?
    Private _cd95 As Date?
    Private _cd96 As Date?
    Private _cd97 As Date?
    Private _cd98 As Date?
    Private _cd99 As Date?
    ''' <summary>
    ''' _ct50 to _ct99 back writable NVarChar(MAX) properties.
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
    ''' _cn20 to _cn99 back writable money properties.
    ''' </summary>
    Private _cn20 As Decimal?
    Private _cn21 As Decimal?
    Private _cn22 As Decimal?
    Private _cn23 As Decimal?
    Private _cn24 As Decimal?
    Private _cn25 As Decimal?
    Private _cn26 As Decimal?
    Private _cn27 As Decimal?
    Private _cn28 As Decimal?
    Private _cn29 As Decimal?
    Private _cn30 As Decimal?
    Private _cn31 As Decimal?
    Private _cn32 As Decimal?
    Private _cn33 As Decimal?
    Private _cn34 As Decimal?
    Private _cn35 As Decimal?
    Private _cn36 As Decimal?
    Private _cn37 As Decimal?
    Private _cn38 As Decimal?
    Private _cn39 As Decimal?
    Private _cn40 As Decimal?
    Private _cn41 As Decimal?
    Private _cn42 As Decimal?
    Private _cn43 As Decimal?
    Private _cn44 As Decimal?
    Private _cn45 As Decimal?
    Private _cn46 As Decimal?
    Private _cn47 As Decimal?
    Private _cn48 As Decimal?
    Private _cn49 As Decimal?
    Private _cn50 As Decimal?
    Private _cn51 As Decimal?
    Private _cn52 As Decimal?
    Private _cn53 As Decimal?
    Private _cn54 As Decimal?
    Private _cn55 As Decimal?
    Private _cn56 As Decimal?
    Private _cn57 As Decimal?
    Private _cn58 As Decimal?
    Private _cn59 As Decimal?
    Private _cn60 As Decimal?
    Private _cn61 As Decimal?
    Private _cn62 As Decimal?
    Private _cn63 As Decimal?
    Private _cn64 As Decimal?
    Private _cn65 As Decimal?
    Private _cn66 As Decimal?
    Private _cn67 As Decimal?
    Private _cn68 As Decimal?
    Private _cn69 As Decimal?
    Private _cn70 As Decimal?
    Private _cn71 As Decimal?
    Private _cn72 As Decimal?
    Private _cn73 As Decimal?
    Private _cn74 As Decimal?
    Private _cn75 As Decimal?
    Private _cn76 As Decimal?
    Private _cn77 As Decimal?
    Private _cn78 As Decimal?
    Private _cn79 As Decimal?
    Private _cn80 As Decimal?
    Private _cn81 As Decimal?
    Private _cn82 As Decimal?
    Private _cn83 As Decimal?
    Private _cn84 As Decimal?
    Private _cn85 As Decimal?
    Private _cn86 As Decimal?
    Private _cn87 As Decimal?
    Private _cn88 As Decimal?
    Private _cn89 As Decimal?
    Private _cn90 As Decimal?
    Private _cn91 As Decimal?
    Private _cn92 As Decimal?
    Private _cn93 As Decimal?
    Private _cn94 As Decimal?
    Private _cn95 As Decimal?
    Private _cn96 As Decimal?
    Private _cn97 As Decimal?
    Private _cn98 As Decimal?
    Private _cn99 As Decimal?
    ''' <summary>
    ''' Last field of the writable group; like AccountName, its column is excluded from update
    ''' checks.
    ''' </summary>
    Private _AccountNumber As String

    ''' <summary>
    ''' The four EntitySet fields are created once in the constructor and never reassigned. The
    ''' association setters copy contents into them with Assign, so the callbacks bound at
    ''' construction stay attached for the object's lifetime.
    ''' </summary>
    Private _DbCoords As EntitySet(Of Coord)
    Private _DbDetailDatas As EntitySet(Of ContactDetailData)
    Private _DbProducts As EntitySet(Of ContactContactProduct)
    Private _DbTypes As EntitySet(Of ContactContactType)

    ''' <summary>
    ''' Builds the four EntitySets before anything can read an association property. Without this,
    ''' DbCoords and its siblings would return Nothing and their setters would fail on Assign. LINQ
    ''' to SQL also goes through this parameterless constructor when it materializes rows.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' Each EntitySet gets an add callback and a remove callback. AddressOf binds them to this
        ' instance, so the set can update the child's back-reference to this particular row.
        Me._DbCoords = New EntitySet(Of Coord)(AddressOf Me.attach_DbCoords, AddressOf Me.detach_DbCoords)
        Me._DbDetailDatas = New EntitySet(Of ContactDetailData)(AddressOf Me.attach_DbDetailDatas, AddressOf Me.detach_DbDetailDatas)
        Me._DbProducts = New EntitySet(Of ContactContactProduct)(AddressOf Me.attach_DbProducts, AddressOf Me.detach_DbProducts)
        Me._DbTypes = New EntitySet(Of ContactContactType)(AddressOf Me.attach_DbTypes, AddressOf Me.detach_DbTypes)
    End Sub

    ''' <summary>
    ''' Primary key: within one DataContext, rows with the same ContactId come back as the same
    ''' object, and all four associations use it as ThisKey. UpdateCheck.Never keeps it out of the
    ''' optimistic-concurrency comparison; the key itself still identifies the row in any update.
    ''' </summary>
    <Column(Storage:="_ContactId", DbType:="UniqueIdentifier NOT NULL", IsPrimaryKey:=True, UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ContactId() As Guid Implements IContactRefObject.ContactId
        Get
            Return Me._ContactId
        End Get
    End Property

    ''' <summary>
    ''' Read-only to callers. LINQ to SQL fills _FirstName directly through the Storage name,
    ''' bypassing the property, which has no setter. NVarChar(32) caps stored names at 32
    ''' characters, and a NULL column gives Nothing.
    ''' </summary>
    <Column(Storage:="_FirstName", DbType:="NVarChar(32)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property FirstName() As String
        Get
            Return Me._FirstName
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as FirstName with room for 64 characters. UpdateCheck.Never on every read-only
    ''' column means none of them appear in the concurrency WHERE clause of an update.
    ''' </summary>
    <Column(Storage:="_LastName", DbType:="NVarChar(64)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property LastName() As String
        Get
            Return Me._LastName
        End Get
    End Property

    ''' <summary>
    ''' Salutation allows up to 100 characters, the widest of the name-related columns here.
    ''' </summary>
    <Column(Storage:="_Salutation", DbType:="NVarChar(100)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property Salutation() As String
        Get
            Return Me._Salutation
        End Get
    End Property

    ''' <summary>
    ''' NOT NULL with CanBeNull False, so every loaded row carries a string here, possibly empty.
    ''' Only an instance not yet filled from a row still holds Nothing.
    ''' </summary>
    <Column(Storage:="_Title", DbType:="NVarChar(64) NOT NULL", CanBeNull:=False, UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property Title() As String
        Get
            Return Me._Title
        End Get
    End Property

    ''' <summary>
    ''' Phone, Mobile and Fax share NVarChar(32), and Phone's extension is kept apart in PhoneExt.
    ''' </summary>
    <Column(Storage:="_Phone", DbType:="NVarChar(32)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property Phone() As String
        Get
            Return Me._Phone
        End Get
    End Property

    ''' <summary>
    ''' NVarChar(6): an extension of six characters such as 123456 fits, while seven characters
    ''' cannot be stored in this column.
    ''' </summary>
    <Column(Storage:="_PhoneExt", DbType:="NVarChar(6)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property PhoneExt() As String
        Get
            Return Me._PhoneExt
        End Get
    End Property

    ''' <summary>
    ''' Independent of Phone and AllPhones; nothing in this class combines them.
    ''' </summary>
    <Column(Storage:="_Mobile", DbType:="NVarChar(32)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property Mobile() As String
        Get
            Return Me._Mobile
        End Get
    End Property

    <Column(Storage:="_Fax", DbType:="NVarChar(32)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property Fax() As String
        Get
            Return Me._Fax
        End Get
    End Property

    ''' <summary>
    ''' Single Email of up to 128 characters. AllEmails below is a separate NVarChar(MAX) column.
    ''' </summary>
    <Column(Storage:="_Email", DbType:="NVarChar(128)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property Email() As String
        Get
            Return Me._Email
        End Get
    End Property

    ''' <summary>
    ''' Address1 and Address2 are separate 64-character columns; AllAddresses holds its own
    ''' unbounded value.
    ''' </summary>
    <Column(Storage:="_Address1", DbType:="NVarChar(64)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property Address1() As String
        Get
            Return Me._Address1
        End Get
    End Property

    <Column(Storage:="_Address2", DbType:="NVarChar(64)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property Address2() As String
        Get
            Return Me._Address2
        End Get
    End Property

    ''' <summary>
    ''' City shares the 64-character width of the address lines, while State allows 32.
    ''' </summary>
    <Column(Storage:="_City", DbType:="NVarChar(64)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property City() As String
        Get
            Return Me._City
        End Get
    End Property

    <Column(Storage:="_State", DbType:="NVarChar(32)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property State() As String
        Get
            Return Me._State
        End Get
    End Property

    ''' <summary>
    ''' NVarChar(10): a value written as five digits, a hyphen and four digits is exactly ten
    ''' characters and fits with nothing to spare.
    ''' </summary>
    <Column(Storage:="_ZipCode", DbType:="NVarChar(10)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ZipCode() As String
        Get
            Return Me._ZipCode
        End Get
    End Property

    ''' <summary>
    ''' Nullable link value: HasValue is False when the row's AccountId column is NULL, so callers
    ''' must check before reading Value.
    ''' </summary>
    <Column(Storage:="_AccountId", DbType:="UniqueIdentifier", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property AccountId() As Guid?
        Get
            Return Me._AccountId
        End Get
    End Property

    ''' <summary>
    ''' The raw, nullable column as stored in the view; LastModifiedLocal above reads the Contact
    ''' instead.
    ''' </summary>
    <Column(Storage:="_LastEditDate", DbType:="DateTime", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property LastEditDate() As Date?
        Get
            Return Me._LastEditDate
        End Get
    End Property

    ''' <summary>
    ''' Raw nullable creation column, paired with CreationLocal in the same way.
    ''' </summary>
    <Column(Storage:="_CreationDate", DbType:="DateTime", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property CreationDate() As Date?
        Get
            Return Me._CreationDate
        End Get
    End Property

    ''' <summary>
    ''' MiddleName allows 32 characters, matching FirstName and PrefixName.
    ''' </summary>
    <Column(Storage:="_MiddleName", DbType:="NVarChar(32)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property MiddleName() As String
        Get
            Return Me._MiddleName
        End Get
    End Property

    ''' <summary>
    ''' SuffixName is capped at 12 characters, the narrowest name column.
    ''' </summary>
    <Column(Storage:="_SuffixName", DbType:="NVarChar(12)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property SuffixName() As String
        Get
            Return Me._SuffixName
        End Get
    End Property

    ''' <summary>
    ''' Nothing when the column is NULL. LeadSourceName further down is the view's text column
    ''' beside it.
    ''' </summary>
    <Column(Storage:="_LeadSourceID", DbType:="UniqueIdentifier", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property LeadSourceID() As Guid?
        Get
            Return Me._LeadSourceID
        End Get
    End Property

    ''' <summary>
    ''' VarChar, not NVarChar like its neighbours, so the column stores non-Unicode text, and
    ''' characters outside the database's code page do not survive the round trip.
    ''' </summary>
    <Column(Storage:="_LeadSourceOther", DbType:="VarChar(64)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property LeadSourceOther() As String
        Get
            Return Me._LeadSourceOther
        End Get
    End Property

    ''' <summary>
    ''' Int NOT NULL maps to Integer rather than Integer?, so a loaded row never reports a missing
    ''' value; before loading the field holds 0.
    ''' </summary>
    <Column(Storage:="_RowConventionID", DbType:="Int NOT NULL", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property RowConventionID() As Integer
        Get
            Return Me._RowConventionID
        End Get
    End Property

    ''' <summary>
    ''' Birthday and Anniversary are nullable DateTime columns, and Nothing means the column is
    ''' NULL.
    ''' </summary>
    <Column(Storage:="_Birthday", DbType:="DateTime", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property Birthday() As Date?
        Get
            Return Me._Birthday
        End Get
    End Property

    <Column(Storage:="_Anniversary", DbType:="DateTime", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property Anniversary() As Date?
        Get
            Return Me._Anniversary
        End Get
    End Property

    ''' <summary>
    ''' Raw OwnerID column; the Owner property above goes to the cached Contact instead.
    ''' </summary>
    <Column(Storage:="_OwnerID", DbType:="UniqueIdentifier", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property OwnerID() As Guid?
        Get
            Return Me._OwnerID
        End Get
    End Property

    ''' <summary>
    ''' AllPhones, AllEmails and AllAddresses are NVarChar(MAX), so unlike Phone or Email their
    ''' length is not bounded by the column type.
    ''' </summary>
    <Column(Storage:="_AllPhones", DbType:="NVarChar(MAX)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property AllPhones() As String
        Get
            Return Me._AllPhones
        End Get
    End Property

    <Column(Storage:="_AllEmails", DbType:="NVarChar(MAX)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property AllEmails() As String
        Get
            Return Me._AllEmails
        End Get
    End Property

    <Column(Storage:="_AllAddresses", DbType:="NVarChar(MAX)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property AllAddresses() As String
        Get
            Return Me._AllAddresses
        End Get
    End Property

    ''' <summary>
    ''' NVarChar(2): the column holds at most two characters, and the readable name comes from
    ''' CountryName.
    ''' </summary>
    <Column(Storage:="_Country", DbType:="NVarChar(2)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property Country() As String
        Get
            Return Me._Country
        End Get
    End Property

    ''' <summary>
    ''' Name redirects the mapping to the CountryNameResolved column; without it LINQ to SQL would
    ''' expect a column named CountryName. The property can be renamed freely, but the Name value
    ''' must keep matching the view.
    ''' </summary>
    <Column(Name:="CountryNameResolved", Storage:="_CountryName", DbType:="NVarChar(64)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property CountryName() As String
        Get
            Return Me._CountryName
        End Get
    End Property

    ''' <summary>
    ''' DetailsStamp is a nullable DateTime read as-is; nothing here compares it with the detail
    ''' associations.
    ''' </summary>
    <Column(Storage:="_DetailsStamp", DbType:="DateTime", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property DetailsStamp() As Date?
        Get
            Return Me._DetailsStamp
        End Get
    End Property

    ''' <summary>
    ''' Bit NOT NULL gives a plain Boolean: 1 in the column reads as True, 0 as False.
    ''' </summary>
    <Column(Storage:="_OptOutFromMassMail", DbType:="Bit NOT NULL", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property OptOutFromMassMail() As Boolean
        Get
            Return Me._OptOutFromMassMail
        End Get
    End Property

    ''' <summary>
    ''' Same Bit NOT NULL mapping as OptOutFromMassMail.
    ''' </summary>
    <Column(Storage:="_IsPrimaryContact", DbType:="Bit NOT NULL", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property IsPrimaryContact() As Boolean
        Get
            Return Me._IsPrimaryContact
        End Get
    End Property

    ''' <summary>
    ''' FormID, PrefixName and LeadID follow the same read-only pattern, and the Guid? columns
    ''' return Nothing for NULL.
    ''' </summary>
    <Column(Storage:="_FormID", DbType:="UniqueIdentifier", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property FormID() As Guid?
        Get
            Return Me._FormID
        End Get
    End Property

    ''' <summary>
    ''' PrefixName holds up to 32 Unicode characters, read as stored.
    ''' </summary>
    <Column(Storage:="_PrefixName", DbType:="NVarChar(32)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property PrefixName() As String
        Get
            Return Me._PrefixName
        End Get
    End Property

    ''' <summary>
    ''' LeadID is Nothing for a NULL column, like the other Guid? columns.
    ''' </summary>
    <Column(Storage:="_LeadID", DbType:="UniqueIdentifier", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property LeadID() As Guid?
        Get
            Return Me._LeadID
        End Get
    End Property

    ''' <summary>
    ''' First of ct00 to ct49, read-only nvarchar(max) columns with UpdateCheck.Never. Contrast ct50
    ''' to ct99, which have setters and no UpdateCheck setting.
    ''' </summary>
    <Column(Storage:="_ct00", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct00() As String
        Get
            Return Me._ct00
        End Get
    End Property

    ''' <summary>
    ''' Members of this series differ only in column and field name; a value placed in _ct01 by the
    ''' mapping reaches callers unchanged.
    ''' </summary>
    <Column(Storage:="_ct01", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct01() As String
        Get
            Return Me._ct01
        End Get
    End Property

    <Column(Storage:="_ct02", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct02() As String
        Get
            Return Me._ct02
        End Get
    End Property

    <Column(Storage:="_ct03", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct03() As String
        Get
            Return Me._ct03
        End Get
    End Property

    <Column(Storage:="_ct04", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct04() As String
        Get
            Return Me._ct04
        End Get
    End Property

    <Column(Storage:="_ct05", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct05() As String
        Get
            Return Me._ct05
        End Get
    End Property

    <Column(Storage:="_ct06", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct06() As String
        Get
            Return Me._ct06
        End Get
    End Property

    <Column(Storage:="_ct07", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct07() As String
        Get
            Return Me._ct07
        End Get
    End Property

    <Column(Storage:="_ct08", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct08() As String
        Get
            Return Me._ct08
        End Get
    End Property

    <Column(Storage:="_ct09", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct09() As String
        Get
            Return Me._ct09
        End Get
    End Property

    <Column(Storage:="_ct10", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct10() As String
        Get
            Return Me._ct10
        End Get
    End Property

    <Column(Storage:="_ct11", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct11() As String
        Get
            Return Me._ct11
        End Get
    End Property

    <Column(Storage:="_ct12", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct12() As String
        Get
            Return Me._ct12
        End Get
    End Property

    <Column(Storage:="_ct13", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct13() As String
        Get
            Return Me._ct13
        End Get
    End Property

    <Column(Storage:="_ct14", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct14() As String
        Get
            Return Me._ct14
        End Get
    End Property

    <Column(Storage:="_ct15", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct15() As String
        Get
            Return Me._ct15
        End Get
    End Property

    <Column(Storage:="_ct16", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct16() As String
        Get
            Return Me._ct16
        End Get
    End Property

    <Column(Storage:="_ct17", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct17() As String
        Get
            Return Me._ct17
        End Get
    End Property

    <Column(Storage:="_ct18", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct18() As String
        Get
            Return Me._ct18
        End Get
    End Property

    <Column(Storage:="_ct19", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct19() As String
        Get
            Return Me._ct19
        End Get
    End Property

    <Column(Storage:="_ct20", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct20() As String
        Get
            Return Me._ct20
        End Get
    End Property

    <Column(Storage:="_ct21", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct21() As String
        Get
            Return Me._ct21
        End Get
    End Property

    <Column(Storage:="_ct22", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct22() As String
        Get
            Return Me._ct22
        End Get
    End Property

    <Column(Storage:="_ct23", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct23() As String
        Get
            Return Me._ct23
        End Get
    End Property

    <Column(Storage:="_ct24", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct24() As String
        Get
            Return Me._ct24
        End Get
    End Property

    <Column(Storage:="_ct25", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct25() As String
        Get
            Return Me._ct25
        End Get
    End Property

    <Column(Storage:="_ct26", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct26() As String
        Get
            Return Me._ct26
        End Get
    End Property

    <Column(Storage:="_ct27", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct27() As String
        Get
            Return Me._ct27
        End Get
    End Property

    <Column(Storage:="_ct28", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct28() As String
        Get
            Return Me._ct28
        End Get
    End Property

    <Column(Storage:="_ct29", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct29() As String
        Get
            Return Me._ct29
        End Get
    End Property

    <Column(Storage:="_ct30", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct30() As String
        Get
            Return Me._ct30
        End Get
    End Property

    <Column(Storage:="_ct31", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct31() As String
        Get
            Return Me._ct31
        End Get
    End Property

    <Column(Storage:="_ct32", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct32() As String
        Get
            Return Me._ct32
        End Get
    End Property

    <Column(Storage:="_ct33", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct33() As String
        Get
            Return Me._ct33
        End Get
    End Property

    <Column(Storage:="_ct34", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct34() As String
        Get
            Return Me._ct34
        End Get
    End Property

    <Column(Storage:="_ct35", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct35() As String
        Get
            Return Me._ct35
        End Get
    End Property

    <Column(Storage:="_ct36", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct36() As String
        Get
            Return Me._ct36
        End Get
    End Property

    <Column(Storage:="_ct37", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct37() As String
        Get
            Return Me._ct37
        End Get
    End Property

    <Column(Storage:="_ct38", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct38() As String
        Get
            Return Me._ct38
        End Get
    End Property

    <Column(Storage:="_ct39", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct39() As String
        Get
            Return Me._ct39
        End Get
    End Property

    <Column(Storage:="_ct40", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct40() As String
        Get
            Return Me._ct40
        End Get
    End Property

    <Column(Storage:="_ct41", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct41() As String
        Get
            Return Me._ct41
        End Get
    End Property

    <Column(Storage:="_ct42", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct42() As String
        Get
            Return Me._ct42
        End Get
    End Property

    <Column(Storage:="_ct43", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct43() As String
        Get
            Return Me._ct43
        End Get
    End Property

    <Column(Storage:="_ct44", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct44() As String
        Get
            Return Me._ct44
        End Get
    End Property

    <Column(Storage:="_ct45", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct45() As String
        Get
            Return Me._ct45
        End Get
    End Property

    <Column(Storage:="_ct46", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct46() As String
        Get
            Return Me._ct46
        End Get
    End Property

    <Column(Storage:="_ct47", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct47() As String
        Get
            Return Me._ct47
        End Get
    End Property

    <Column(Storage:="_ct48", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct48() As String
        Get
            Return Me._ct48
        End Get
    End Property

    ''' <summary>
    ''' Last read-only member of this text series; ct50 continues the numbering with a setter.
    ''' </summary>
    <Column(Storage:="_ct49", DbType:="nvarchar(max)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ct49() As String
        Get
            Return Me._ct49
        End Get
    End Property

    ''' <summary>
    ''' cn00 to cn19 map money columns to Decimal?. money keeps four decimal places, so a value read
    ''' here never has more than four digits after the point.
    ''' </summary>
    <Column(Storage:="_cn00", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property cn00() As Decimal?
        Get
            Return Me._cn00
        End Get
    End Property

    <Column(Storage:="_cn01", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property cn01() As Decimal?
        Get
            Return Me._cn01
        End Get
    End Property

    <Column(Storage:="_cn02", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property cn02() As Decimal?
        Get
            Return Me._cn02
        End Get
    End Property

    <Column(Storage:="_cn03", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property cn03() As Decimal?
        Get
            Return Me._cn03
        End Get
    End Property

    <Column(Storage:="_cn04", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property cn04() As Decimal?
        Get
            Return Me._cn04
        End Get
    End Property

    <Column(Storage:="_cn05", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property cn05() As Decimal?
        Get
            Return Me._cn05
        End Get
    End Property

    <Column(Storage:="_cn06", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property cn06() As Decimal?
        Get
            Return Me._cn06
        End Get
    End Property

    <Column(Storage:="_cn07", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property cn07() As Decimal?
        Get
            Return Me._cn07
        End Get
    End Property

    <Column(Storage:="_cn08", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property cn08() As Decimal?
        Get
            Return Me._cn08
        End Get
    End Property

    <Column(Storage:="_cn09", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property cn09() As Decimal?
        Get
            Return Me._cn09
        End Get
    End Property

    ''' <summary>
    ''' Nothing when the money column is NULL. A stored 0 comes back as 0, not Nothing, so the two
    ''' stay distinguishable.
    ''' </summary>
    <Column(Storage:="_cn10", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property cn10() As Decimal?
        Get
            Return Me._cn10
        End Get
    End Property

    <Column(Storage:="_cn11", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property cn11() As Decimal?
        Get
            Return Me._cn11
        End Get
    End Property

    <Column(Storage:="_cn12", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property cn12() As Decimal?
        Get
            Return Me._cn12
        End Get
    End Property

    <Column(Storage:="_cn13", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property cn13() As Decimal?
        Get
            Return Me._cn13
        End Get
    End Property

    <Column(Storage:="_cn14", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property cn14() As Decimal?
        Get
            Return Me._cn14
        End Get
    End Property

    <Column(Storage:="_cn15", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property cn15() As Decimal?
        Get
            Return Me._cn15
        End Get
    End Property

    <Column(Storage:="_cn16", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property cn16() As Decimal?
        Get
            Return Me._cn16
        End Get
    End Property

    <Column(Storage:="_cn17", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property cn17() As Decimal?
        Get
            Return Me._cn17
        End Get
    End Property

    <Column(Storage:="_cn18", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property cn18() As Decimal?
        Get
            Return Me._cn18
        End Get
    End Property

    ''' <summary>
    ''' cn19 closes the read-only money series, and cn20 onward can be written.
    ''' </summary>
    <Column(Storage:="_cn19", DbType:="money", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property cn19() As Decimal?
        Get
            Return Me._cn19
        End Get
    End Property

    ''' <summary>
    ''' cd01 to cd09 are read-only datetime columns. cd00, mapped further down, belongs to the same
    ''' read-only group.
    ''' </summary>
    <Column(Storage:="_cd01", DbType:="datetime", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property cd01() As Date?
        Get
            Return Me._cd01
        End Get
    End Property

    <Column(Storage:="_cd02", DbType:="datetime", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property cd02() As Date?
        Get
            Return Me._cd02
        End Get
    End Property

    <Column(Storage:="_cd03", DbType:="datetime", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property cd03() As Date?
        Get
            Return Me._cd03
        End Get
    End Property

    <Column(Storage:="_cd04", DbType:="datetime", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property cd04() As Date?
        Get
            Return Me._cd04
        End Get
    End Property

    ''' <summary>
    ''' Each read-only date returns Nothing for a NULL column, and none of them pass through the
    ''' cached Contact.
    ''' </summary>
    <Column(Storage:="_cd05", DbType:="datetime", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property cd05() As Date?
        Get
            Return Me._cd05
        End Get
    End Property

    <Column(Storage:="_cd06", DbType:="datetime", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property cd06() As Date?
        Get
            Return Me._cd06
        End Get
    End Property

    <Column(Storage:="_cd07", DbType:="datetime", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property cd07() As Date?
        Get
            Return Me._cd07
        End Get
    End Property

    <Column(Storage:="_cd08", DbType:="datetime", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property cd08() As Date?
        Get
            Return Me._cd08
        End Get
    End Property

    ''' <summary>
    ''' Last of the read-only dates in this run; the writable cd10 starts after the account and name
    ''' columns.
    ''' </summary>
    <Column(Storage:="_cd09", DbType:="datetime", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property cd09() As Date?
        Get
            Return Me._cd09
        End Get
    End Property

    ''' <summary>
    ''' One of the few writable columns outside the numbered series. UpdateCheck.Never means its old
    ''' value is not compared when an update is submitted. varchar(50) is non-Unicode and limits it
    ''' to 50 characters.
    ''' </summary>
    <Column(Storage:="_AccountName", DbType:="varchar(50)", UpdateCheck:=UpdateCheck.Never)>
    Public Property AccountName() As String
        Get
            Return Me._AccountName
        End Get
        Set(ByVal value As String)
            ' String.Equals here is ordinal and case-sensitive and treats Nothing and empty as
            ' different. Replacing Nothing with an empty string, or abc with ABC, raises both
            ' events. Assigning the same text again raises none and leaves the tracker unaware of
            ' any change.
            If Not String.Equals(Me._AccountName, value) Then
                ' Must run before the assignment: LINQ to SQL's change tracker copies the original
                ' values when it sees this event. Raising it after the field changed would let the
                ' copy already hold the new value, and the edit would go unnoticed at
                ' SubmitChanges.
                Me.SendPropertyChanging()
                Me._AccountName = value
                ' The literal must match the property name exactly; otherwise bindings listening
                ' for AccountName would miss the update.
                Me.SendPropertyChanged("AccountName")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The view's own FullName, non-nullable per CanBeNull False and at most 50 varchar characters.
    ''' The Contact property above gives the cached business object's version.
    ''' </summary>
    <Column(Storage:="_FullName", DbType:="varchar(50)", CanBeNull:=False, UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property FullName() As String
        Get
            Return Me._FullName
        End Get
    End Property

    ''' <summary>
    ''' OwnerName is also non-nullable and allows 255 Unicode characters; Owner above reads the
    ''' Contact instead.
    ''' </summary>
    <Column(Storage:="_OwnerName", DbType:="nvarchar(255)", CanBeNull:=False, UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property OwnerName() As String
        Get
            Return Me._OwnerName
        End Get
    End Property

    ''' <summary>
    ''' Writable int column excluded from update checks. Integer? lets it hold no value at all,
    ''' distinct from 0.
    ''' </summary>
    <Column(Storage:="_SyncToOutlook", DbType:="int", UpdateCheck:=UpdateCheck.Never)>
    Public Property SyncToOutlook() As Integer?
        Get
            Return Me._SyncToOutlook
        End Get
        Set(ByVal value As Integer?)
            ' Nullable Equals compares presence first. Nothing against Nothing is equal and raises
            ' nothing, Nothing against 0 differs and raises both events, and 1 against 1 is equal.
            If Not Me._SyncToOutlook.Equals(value) Then
                Me.SendPropertyChanging()
                Me._SyncToOutlook = value
                Me.SendPropertyChanged("SyncToOutlook")
            End If
        End Set
    End Property

    ''' <summary>
    ''' LeadSourceName and ListName are read-only nvarchar(255) text columns of the view.
    ''' </summary>
    <Column(Storage:="_LeadSourceName", DbType:="nvarchar(255)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property LeadSourceName() As String
        Get
            Return Me._LeadSourceName
        End Get
    End Property

    <Column(Storage:="_ListName", DbType:="nvarchar(255)", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property ListName() As String
        Get
            Return Me._ListName
        End Get
    End Property

    ''' <summary>
    ''' cd00 is declared here, apart from cd01 to cd09, but maps the same way: a read-only datetime
    ''' with UpdateCheck.Never.
    ''' </summary>
    <Column(Storage:="_cd00", DbType:="datetime", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property cd00() As Date?
        Get
            Return Me._cd00
        End Get
    End Property

    ''' <summary>
    ''' Read-only nullable Guid column, returned as stored.
    ''' </summary>
    <Column(Storage:="_MVOwnerID", DbType:="UniqueIdentifier", UpdateCheck:=UpdateCheck.Never)>
    Public ReadOnly Property MVOwnerID() As Guid?
        Get
            Return Me._MVOwnerID
        End Get
    End Property

    ''' <summary>
    ''' First writable date column. With no UpdateCheck given, LINQ to SQL uses its default of
    ''' Always, so cd10's loaded value is compared in the WHERE clause of every update of this row.
    ''' If someone else changed it since loading, SubmitChanges reports a conflict.
    ''' </summary>
    <Column(Storage:="_cd10", DbType:="DateTime")>
    Public Property cd10() As Date?
        Get
            Return Me._cd10
        End Get
        Set(ByVal value As Date?)
            ' Setting a value with the same ticks as the stored one, or Nothing over Nothing, is
            ' treated as no change. Neither event fires and the tracker has nothing to write for
            ' cd10.
            If Not Me._cd10.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd10 = value
                Me.SendPropertyChanged("cd10")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Date equality looks only at ticks, not Kind. Assigning a Utc value whose ticks match a
    ''' stored Local value is not recorded as a change, even though the two mean different instants.
    ''' </summary>
    <Column(Storage:="_cd11", DbType:="DateTime")>
    Public Property cd11() As Date?
        Get
            Return Me._cd11
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd11.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd11 = value
                Me.SendPropertyChanged("cd11")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Date.MinValue passes this setter like any other value, but it lies below the smallest
    ''' datetime SQL Server accepts, so the failure only surfaces when SubmitChanges sends it.
    ''' </summary>
    <Column(Storage:="_cd12", DbType:="DateTime")>
    Public Property cd12() As Date?
        Get
            Return Me._cd12
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd12.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd12 = value
                Me.SendPropertyChanged("cd12")
            End If
        End Set
    End Property

    ''' <summary>
    ''' datetime stores time in steps of about 3.33 milliseconds, rounding to .000, .003 or .007. A
    ''' time ending in .001 seconds is saved as .000, so the in-memory and stored values can differ
    ''' after a submit.
    ''' </summary>
    <Column(Storage:="_cd13", DbType:="DateTime")>
    Public Property cd13() As Date?
        Get
            Return Me._cd13
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd13.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd13 = value
                Me.SendPropertyChanged("cd13")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Assigning the same value twice raises the events only on the first assignment; the second
    ''' finds the field already equal and returns without notifying.
    ''' </summary>
    <Column(Storage:="_cd14", DbType:="DateTime")>
    Public Property cd14() As Date?
        Get
            Return Me._cd14
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd14.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd14 = value
                Me.SendPropertyChanged("cd14")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The changing event carries the shared empty-name args, so a listener sees that something is
    ''' about to change, but only the PropertyChanged that follows names cd15.
    ''' </summary>
    <Column(Storage:="_cd15", DbType:="DateTime")>
    Public Property cd15() As Date?
        Get
            Return Me._cd15
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd15.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd15 = value
                Me.SendPropertyChanged("cd15")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each of these blocks hard-codes its own field and its own name in SendPropertyChanged. A
    ''' copied block that keeps an old name would store into one field while notifying for another
    ''' property.
    ''' </summary>
    <Column(Storage:="_cd16", DbType:="DateTime")>
    Public Property cd16() As Date?
        Get
            Return Me._cd16
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd16.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd16 = value
                Me.SendPropertyChanged("cd16")
            End If
        End Set
    End Property

    ''' <summary>
    ''' cd17 behaves like every writable date: compare, notify, assign, notify, with nothing else in
    ''' between.
    ''' </summary>
    <Column(Storage:="_cd17", DbType:="DateTime")>
    Public Property cd17() As Date?
        Get
            Return Me._cd17
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd17.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd17 = value
                Me.SendPropertyChanged("cd17")
            End If
        End Set
    End Property

    <Column(Storage:="_cd18", DbType:="DateTime")>
    Public Property cd18() As Date?
        Get
            Return Me._cd18
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd18.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd18 = value
                Me.SendPropertyChanged("cd18")
            End If
        End Set
    End Property

    <Column(Storage:="_cd19", DbType:="DateTime")>
    Public Property cd19() As Date?
        Get
            Return Me._cd19
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd19.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd19 = value
                Me.SendPropertyChanged("cd19")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Setting a value to Nothing when one is stored counts as a change, and LINQ to SQL writes
    ''' NULL to the cd20 column on the next submit.
    ''' </summary>
    <Column(Storage:="_cd20", DbType:="DateTime")>
    Public Property cd20() As Date?
        Get
            Return Me._cd20
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd20.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd20 = value
                Me.SendPropertyChanged("cd20")
            End If
        End Set
    End Property

    <Column(Storage:="_cd21", DbType:="DateTime")>
    Public Property cd21() As Date?
        Get
            Return Me._cd21
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd21.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd21 = value
                Me.SendPropertyChanged("cd21")
            End If
        End Set
    End Property

    <Column(Storage:="_cd22", DbType:="DateTime")>
    Public Property cd22() As Date?
        Get
            Return Me._cd22
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd22.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd22 = value
                Me.SendPropertyChanged("cd22")
            End If
        End Set
    End Property

    <Column(Storage:="_cd23", DbType:="DateTime")>
    Public Property cd23() As Date?
        Get
            Return Me._cd23
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd23.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd23 = value
                Me.SendPropertyChanged("cd23")
            End If
        End Set
    End Property

    <Column(Storage:="_cd24", DbType:="DateTime")>
    Public Property cd24() As Date?
        Get
            Return Me._cd24
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd24.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd24 = value
                Me.SendPropertyChanged("cd24")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reading cd25 right after construction returns Nothing, because _cd25 has no initializer and
    ''' VB's default for Date? is no value.
    ''' </summary>
    <Column(Storage:="_cd25", DbType:="DateTime")>
    Public Property cd25() As Date?
        Get
            Return Me._cd25
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd25.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd25 = value
                Me.SendPropertyChanged("cd25")
            End If
        End Set
    End Property

    <Column(Storage:="_cd26", DbType:="DateTime")>
    Public Property cd26() As Date?
        Get
            Return Me._cd26
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd26.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd26 = value
                Me.SendPropertyChanged("cd26")
            End If
        End Set
    End Property

    <Column(Storage:="_cd27", DbType:="DateTime")>
    Public Property cd27() As Date?
        Get
            Return Me._cd27
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd27.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd27 = value
                Me.SendPropertyChanged("cd27")
            End If
        End Set
    End Property

    <Column(Storage:="_cd28", DbType:="DateTime")>
    Public Property cd28() As Date?
        Get
            Return Me._cd28
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd28.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd28 = value
                Me.SendPropertyChanged("cd28")
            End If
        End Set
    End Property

    <Column(Storage:="_cd29", DbType:="DateTime")>
    Public Property cd29() As Date?
        Get
            Return Me._cd29
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd29.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd29 = value
                Me.SendPropertyChanged("cd29")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Because cd30 uses the default update check, even an edit to AccountName alone puts cd30's
    ''' loaded value into the UPDATE's WHERE clause.
    ''' </summary>
    <Column(Storage:="_cd30", DbType:="DateTime")>
    Public Property cd30() As Date?
        Get
            Return Me._cd30
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd30.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd30 = value
                Me.SendPropertyChanged("cd30")
            End If
        End Set
    End Property

    <Column(Storage:="_cd31", DbType:="DateTime")>
    Public Property cd31() As Date?
        Get
            Return Me._cd31
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd31.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd31 = value
                Me.SendPropertyChanged("cd31")
            End If
        End Set
    End Property

    <Column(Storage:="_cd32", DbType:="DateTime")>
    Public Property cd32() As Date?
        Get
            Return Me._cd32
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd32.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd32 = value
                Me.SendPropertyChanged("cd32")
            End If
        End Set
    End Property

    <Column(Storage:="_cd33", DbType:="DateTime")>
    Public Property cd33() As Date?
        Get
            Return Me._cd33
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd33.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd33 = value
                Me.SendPropertyChanged("cd33")
            End If
        End Set
    End Property

    <Column(Storage:="_cd34", DbType:="DateTime")>
    Public Property cd34() As Date?
        Get
            Return Me._cd34
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd34.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd34 = value
                Me.SendPropertyChanged("cd34")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Setting cd35 on an instance no DataContext tracks still raises both events; whether anything
    ''' is saved depends on the instance being attached.
    ''' </summary>
    <Column(Storage:="_cd35", DbType:="DateTime")>
    Public Property cd35() As Date?
        Get
            Return Me._cd35
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd35.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd35 = value
                Me.SendPropertyChanged("cd35")
            End If
        End Set
    End Property

    <Column(Storage:="_cd36", DbType:="DateTime")>
    Public Property cd36() As Date?
        Get
            Return Me._cd36
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd36.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd36 = value
                Me.SendPropertyChanged("cd36")
            End If
        End Set
    End Property

    <Column(Storage:="_cd37", DbType:="DateTime")>
    Public Property cd37() As Date?
        Get
            Return Me._cd37
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd37.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd37 = value
                Me.SendPropertyChanged("cd37")
            End If
        End Set
    End Property

    <Column(Storage:="_cd38", DbType:="DateTime")>
    Public Property cd38() As Date?
        Get
            Return Me._cd38
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd38.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd38 = value
                Me.SendPropertyChanged("cd38")
            End If
        End Set
    End Property

    <Column(Storage:="_cd39", DbType:="DateTime")>
    Public Property cd39() As Date?
        Get
            Return Me._cd39
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd39.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd39 = value
                Me.SendPropertyChanged("cd39")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Every writable date from cd10 to cd99 follows the same order of compare, notify, assign,
    ''' notify. Changing that order in one block alone would make that column behave differently
    ''' from the other 89.
    ''' </summary>
    <Column(Storage:="_cd40", DbType:="DateTime")>
    Public Property cd40() As Date?
        Get
            Return Me._cd40
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd40.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd40 = value
                Me.SendPropertyChanged("cd40")
            End If
        End Set
    End Property

    <Column(Storage:="_cd41", DbType:="DateTime")>
    Public Property cd41() As Date?
        Get
            Return Me._cd41
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd41.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd41 = value
                Me.SendPropertyChanged("cd41")
            End If
        End Set
    End Property

    <Column(Storage:="_cd42", DbType:="DateTime")>
    Public Property cd42() As Date?
        Get
            Return Me._cd42
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd42.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd42 = value
                Me.SendPropertyChanged("cd42")
            End If
        End Set
    End Property

    <Column(Storage:="_cd43", DbType:="DateTime")>
    Public Property cd43() As Date?
        Get
            Return Me._cd43
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd43.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd43 = value
                Me.SendPropertyChanged("cd43")
            End If
        End Set
    End Property

    <Column(Storage:="_cd44", DbType:="DateTime")>
    Public Property cd44() As Date?
        Get
            Return Me._cd44
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd44.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd44 = value
                Me.SendPropertyChanged("cd44")
            End If
        End Set
    End Property

    ''' <summary>
    ''' A Date carrying a time of day is compared including the time, so changing only the hour is a
    ''' change and is written.
    ''' </summary>
    <Column(Storage:="_cd45", DbType:="DateTime")>
    Public Property cd45() As Date?
        Get
            Return Me._cd45
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd45.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd45 = value
                Me.SendPropertyChanged("cd45")
            End If
        End Set
    End Property

    <Column(Storage:="_cd46", DbType:="DateTime")>
    Public Property cd46() As Date?
        Get
            Return Me._cd46
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd46.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd46 = value
                Me.SendPropertyChanged("cd46")
            End If
        End Set
    End Property

    <Column(Storage:="_cd47", DbType:="DateTime")>
    Public Property cd47() As Date?
        Get
            Return Me._cd47
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd47.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd47 = value
                Me.SendPropertyChanged("cd47")
            End If
        End Set
    End Property

    <Column(Storage:="_cd48", DbType:="DateTime")>
    Public Property cd48() As Date?
        Get
            Return Me._cd48
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd48.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd48 = value
                Me.SendPropertyChanged("cd48")
            End If
        End Set
    End Property

    <Column(Storage:="_cd49", DbType:="DateTime")>
    Public Property cd49() As Date?
        Get
            Return Me._cd49
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd49.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd49 = value
                Me.SendPropertyChanged("cd49")
            End If
        End Set
    End Property

    ''' <summary>
    ''' An update of this row compares 220 columns with UpdateCheck.Always: 90 dates from cd10 to
    ''' cd99, 50 text columns from ct50 to ct99 and 80 money columns from cn20 to cn99.
    ''' </summary>
    <Column(Storage:="_cd50", DbType:="DateTime")>
    Public Property cd50() As Date?
        Get
            Return Me._cd50
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd50.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd50 = value
                Me.SendPropertyChanged("cd50")
            End If
        End Set
    End Property

    <Column(Storage:="_cd51", DbType:="DateTime")>
    Public Property cd51() As Date?
        Get
            Return Me._cd51
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd51.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd51 = value
                Me.SendPropertyChanged("cd51")
            End If
        End Set
    End Property

    <Column(Storage:="_cd52", DbType:="DateTime")>
    Public Property cd52() As Date?
        Get
            Return Me._cd52
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd52.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd52 = value
                Me.SendPropertyChanged("cd52")
            End If
        End Set
    End Property

    <Column(Storage:="_cd53", DbType:="DateTime")>
    Public Property cd53() As Date?
        Get
            Return Me._cd53
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd53.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd53 = value
                Me.SendPropertyChanged("cd53")
            End If
        End Set
    End Property

    <Column(Storage:="_cd54", DbType:="DateTime")>
    Public Property cd54() As Date?
        Get
            Return Me._cd54
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd54.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd54 = value
                Me.SendPropertyChanged("cd54")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike cd00 to cd09, which carry UpdateCheck.Never, this column's loaded value is compared
    ''' on update.
    ''' </summary>
    <Column(Storage:="_cd55", DbType:="DateTime")>
    Public Property cd55() As Date?
        Get
            Return Me._cd55
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd55.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd55 = value
                Me.SendPropertyChanged("cd55")
            End If
        End Set
    End Property

    <Column(Storage:="_cd56", DbType:="DateTime")>
    Public Property cd56() As Date?
        Get
            Return Me._cd56
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd56.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd56 = value
                Me.SendPropertyChanged("cd56")
            End If
        End Set
    End Property

    <Column(Storage:="_cd57", DbType:="DateTime")>
    Public Property cd57() As Date?
        Get
            Return Me._cd57
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd57.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd57 = value
                Me.SendPropertyChanged("cd57")
            End If
        End Set
    End Property

    <Column(Storage:="_cd58", DbType:="DateTime")>
    Public Property cd58() As Date?
        Get
            Return Me._cd58
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd58.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd58 = value
                Me.SendPropertyChanged("cd58")
            End If
        End Set
    End Property

    <Column(Storage:="_cd59", DbType:="DateTime")>
    Public Property cd59() As Date?
        Get
            Return Me._cd59
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd59.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd59 = value
                Me.SendPropertyChanged("cd59")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Equals boxes the incoming Date?, and a Date? with no value boxes to Nothing. That is why an
    ''' empty incoming value compares equal only to an empty field.
    ''' </summary>
    <Column(Storage:="_cd60", DbType:="DateTime")>
    Public Property cd60() As Date?
        Get
            Return Me._cd60
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd60.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd60 = value
                Me.SendPropertyChanged("cd60")
            End If
        End Set
    End Property

    <Column(Storage:="_cd61", DbType:="DateTime")>
    Public Property cd61() As Date?
        Get
            Return Me._cd61
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd61.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd61 = value
                Me.SendPropertyChanged("cd61")
            End If
        End Set
    End Property

    <Column(Storage:="_cd62", DbType:="DateTime")>
    Public Property cd62() As Date?
        Get
            Return Me._cd62
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd62.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd62 = value
                Me.SendPropertyChanged("cd62")
            End If
        End Set
    End Property

    <Column(Storage:="_cd63", DbType:="DateTime")>
    Public Property cd63() As Date?
        Get
            Return Me._cd63
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd63.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd63 = value
                Me.SendPropertyChanged("cd63")
            End If
        End Set
    End Property

    <Column(Storage:="_cd64", DbType:="DateTime")>
    Public Property cd64() As Date?
        Get
            Return Me._cd64
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd64.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd64 = value
                Me.SendPropertyChanged("cd64")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The PropertyChanging raised here also serves LINQ to SQL's snapshot of the whole row. The
    ''' first edit of any writable column triggers the copy, and later edits reuse it.
    ''' </summary>
    <Column(Storage:="_cd65", DbType:="DateTime")>
    Public Property cd65() As Date?
        Get
            Return Me._cd65
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd65.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd65 = value
                Me.SendPropertyChanged("cd65")
            End If
        End Set
    End Property

    <Column(Storage:="_cd66", DbType:="DateTime")>
    Public Property cd66() As Date?
        Get
            Return Me._cd66
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd66.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd66 = value
                Me.SendPropertyChanged("cd66")
            End If
        End Set
    End Property

    <Column(Storage:="_cd67", DbType:="DateTime")>
    Public Property cd67() As Date?
        Get
            Return Me._cd67
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd67.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd67 = value
                Me.SendPropertyChanged("cd67")
            End If
        End Set
    End Property

    <Column(Storage:="_cd68", DbType:="DateTime")>
    Public Property cd68() As Date?
        Get
            Return Me._cd68
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd68.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd68 = value
                Me.SendPropertyChanged("cd68")
            End If
        End Set
    End Property

    <Column(Storage:="_cd69", DbType:="DateTime")>
    Public Property cd69() As Date?
        Get
            Return Me._cd69
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd69.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd69 = value
                Me.SendPropertyChanged("cd69")
            End If
        End Set
    End Property

    ''' <summary>
    ''' PropertyChanged is raised after the field holds the new value, so a handler reading cd70
    ''' inside the event sees the updated date.
    ''' </summary>
    <Column(Storage:="_cd70", DbType:="DateTime")>
    Public Property cd70() As Date?
        Get
            Return Me._cd70
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd70.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd70 = value
                Me.SendPropertyChanged("cd70")
            End If
        End Set
    End Property

    <Column(Storage:="_cd71", DbType:="DateTime")>
    Public Property cd71() As Date?
        Get
            Return Me._cd71
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd71.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd71 = value
                Me.SendPropertyChanged("cd71")
            End If
        End Set
    End Property

    <Column(Storage:="_cd72", DbType:="DateTime")>
    Public Property cd72() As Date?
        Get
            Return Me._cd72
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd72.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd72 = value
                Me.SendPropertyChanged("cd72")
            End If
        End Set
    End Property

    <Column(Storage:="_cd73", DbType:="DateTime")>
    Public Property cd73() As Date?
        Get
            Return Me._cd73
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd73.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd73 = value
                Me.SendPropertyChanged("cd73")
            End If
        End Set
    End Property

    <Column(Storage:="_cd74", DbType:="DateTime")>
    Public Property cd74() As Date?
        Get
            Return Me._cd74
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd74.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd74 = value
                Me.SendPropertyChanged("cd74")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nullable Equals does not throw on Nothing, so clearing a field or filling an empty one needs
    ''' no special case here.
    ''' </summary>
    <Column(Storage:="_cd75", DbType:="DateTime")>
    Public Property cd75() As Date?
        Get
            Return Me._cd75
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd75.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd75 = value
                Me.SendPropertyChanged("cd75")
            End If
        End Set
    End Property

    <Column(Storage:="_cd76", DbType:="DateTime")>
    Public Property cd76() As Date?
        Get
            Return Me._cd76
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd76.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd76 = value
                Me.SendPropertyChanged("cd76")
            End If
        End Set
    End Property

    <Column(Storage:="_cd77", DbType:="DateTime")>
    Public Property cd77() As Date?
        Get
            Return Me._cd77
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd77.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd77 = value
                Me.SendPropertyChanged("cd77")
            End If
        End Set
    End Property

    <Column(Storage:="_cd78", DbType:="DateTime")>
    Public Property cd78() As Date?
        Get
            Return Me._cd78
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd78.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd78 = value
                Me.SendPropertyChanged("cd78")
            End If
        End Set
    End Property

    <Column(Storage:="_cd79", DbType:="DateTime")>
    Public Property cd79() As Date?
        Get
            Return Me._cd79
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd79.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd79 = value
                Me.SendPropertyChanged("cd79")
            End If
        End Set
    End Property

    ''' <summary>
    ''' No range or validity check happens here. Any Date? the caller supplies is stored and
    ''' notified, and the database rejects values outside datetime's range.
    ''' </summary>
    <Column(Storage:="_cd80", DbType:="DateTime")>
    Public Property cd80() As Date?
        Get
            Return Me._cd80
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd80.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd80 = value
                Me.SendPropertyChanged("cd80")
            End If
        End Set
    End Property

    <Column(Storage:="_cd81", DbType:="DateTime")>
    Public Property cd81() As Date?
        Get
            Return Me._cd81
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd81.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd81 = value
                Me.SendPropertyChanged("cd81")
            End If
        End Set
    End Property

    <Column(Storage:="_cd82", DbType:="DateTime")>
    Public Property cd82() As Date?
        Get
            Return Me._cd82
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd82.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd82 = value
                Me.SendPropertyChanged("cd82")
            End If
        End Set
    End Property

    <Column(Storage:="_cd83", DbType:="DateTime")>
    Public Property cd83() As Date?
        Get
            Return Me._cd83
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd83.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd83 = value
                Me.SendPropertyChanged("cd83")
            End If
        End Set
    End Property

    <Column(Storage:="_cd84", DbType:="DateTime")>
    Public Property cd84() As Date?
        Get
            Return Me._cd84
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd84.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd84 = value
                Me.SendPropertyChanged("cd84")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Changes stay only in this instance until a submit; discarding the instance discards the
    ''' edit.
    ''' </summary>
    <Column(Storage:="_cd85", DbType:="DateTime")>
    Public Property cd85() As Date?
        Get
            Return Me._cd85
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd85.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd85 = value
                Me.SendPropertyChanged("cd85")
            End If
        End Set
    End Property

    <Column(Storage:="_cd86", DbType:="DateTime")>
    Public Property cd86() As Date?
        Get
            Return Me._cd86
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd86.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd86 = value
                Me.SendPropertyChanged("cd86")
            End If
        End Set
    End Property

    <Column(Storage:="_cd87", DbType:="DateTime")>
    Public Property cd87() As Date?
        Get
            Return Me._cd87
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd87.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd87 = value
                Me.SendPropertyChanged("cd87")
            End If
        End Set
    End Property

    <Column(Storage:="_cd88", DbType:="DateTime")>
    Public Property cd88() As Date?
        Get
            Return Me._cd88
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd88.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd88 = value
                Me.SendPropertyChanged("cd88")
            End If
        End Set
    End Property

    <Column(Storage:="_cd89", DbType:="DateTime")>
    Public Property cd89() As Date?
        Get
            Return Me._cd89
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd89.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd89 = value
                Me.SendPropertyChanged("cd89")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The DbType spelling DateTime used from cd10 onward and the lower-case datetime on cd00 to
    ''' cd09 name the same SQL Server type.
    ''' </summary>
    <Column(Storage:="_cd90", DbType:="DateTime")>
    Public Property cd90() As Date?
        Get
            Return Me._cd90
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd90.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd90 = value
                Me.SendPropertyChanged("cd90")
            End If
        End Set
    End Property

    <Column(Storage:="_cd91", DbType:="DateTime")>
    Public Property cd91() As Date?
        Get
            Return Me._cd91
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd91.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd91 = value
                Me.SendPropertyChanged("cd91")
            End If
        End Set
    End Property

    <Column(Storage:="_cd92", DbType:="DateTime")>
    Public Property cd92() As Date?
        Get
            Return Me._cd92
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd92.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd92 = value
                Me.SendPropertyChanged("cd92")
            End If
        End Set
    End Property

    <Column(Storage:="_cd93", DbType:="DateTime")>
    Public Property cd93() As Date?
        Get
            Return Me._cd93
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd93.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd93 = value
                Me.SendPropertyChanged("cd93")
            End If
        End Set
    End Property

    <Column(Storage:="_cd94", DbType:="DateTime")>
    Public Property cd94() As Date?
        Get
            Return Me._cd94
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd94.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd94 = value
                Me.SendPropertyChanged("cd94")
            End If
        End Set
    End Property

    ''' <summary>
    ''' cd95 through cd99 are the last five writable dates and follow the same steps exactly.
    ''' </summary>
    <Column(Storage:="_cd95", DbType:="DateTime")>
    Public Property cd95() As Date?
        Get
            Return Me._cd95
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd95.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd95 = value
                Me.SendPropertyChanged("cd95")
            End If
        End Set
    End Property

    <Column(Storage:="_cd96", DbType:="DateTime")>
    Public Property cd96() As Date?
        Get
            Return Me._cd96
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd96.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd96 = value
                Me.SendPropertyChanged("cd96")
            End If
        End Set
    End Property

    <Column(Storage:="_cd97", DbType:="DateTime")>
    Public Property cd97() As Date?
        Get
            Return Me._cd97
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd97.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd97 = value
                Me.SendPropertyChanged("cd97")
            End If
        End Set
    End Property

    <Column(Storage:="_cd98", DbType:="DateTime")>
    Public Property cd98() As Date?
        Get
            Return Me._cd98
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd98.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd98 = value
                Me.SendPropertyChanged("cd98")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Last writable date. ct50 onward repeat the pattern for text, with String.Equals in place of
    ''' Nullable Equals.
    ''' </summary>
    <Column(Storage:="_cd99", DbType:="DateTime")>
    Public Property cd99() As Date?
        Get
            Return Me._cd99
        End Get
        Set(ByVal value As Date?)
            If Not Me._cd99.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cd99 = value
                Me.SendPropertyChanged("cd99")
            End If
        End Set
    End Property

    ''' <summary>
    ''' First writable text column. NVarChar(MAX) means its length is not limited by the type, and
    ''' with no UpdateCheck its loaded value takes part in the conflict check on every update.
    ''' </summary>
    <Column(Storage:="_ct50", DbType:="NVarChar(MAX)")>
    Public Property ct50() As String
        Get
            Return Me._ct50
        End Get
        Set(ByVal value As String)
            ' Ordinal comparison: abc and abc followed by a space differ, so trailing whitespace
            ' alone is recorded as a change and written on submit.
            If Not String.Equals(Me._ct50, value) Then
                Me.SendPropertyChanging()
                Me._ct50 = value
                Me.SendPropertyChanged("ct50")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Comparison is per UTF-16 code unit. An accented letter stored precomposed and the same
    ''' letter written as base plus combining mark are different strings here and raise both events,
    ''' even if a database collation would treat them as equal.
    ''' </summary>
    <Column(Storage:="_ct51", DbType:="NVarChar(MAX)")>
    Public Property ct51() As String
        Get
            Return Me._ct51
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct51, value) Then
                Me.SendPropertyChanging()
                Me._ct51 = value
                Me.SendPropertyChanged("ct51")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Assigning Nothing over an empty string, or an empty string over Nothing, counts as a change,
    ''' and the submit writes NULL or empty accordingly.
    ''' </summary>
    <Column(Storage:="_ct52", DbType:="NVarChar(MAX)")>
    Public Property ct52() As String
        Get
            Return Me._ct52
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct52, value) Then
                Me.SendPropertyChanging()
                Me._ct52 = value
                Me.SendPropertyChanged("ct52")
            End If
        End Set
    End Property

    <Column(Storage:="_ct53", DbType:="NVarChar(MAX)")>
    Public Property ct53() As String
        Get
            Return Me._ct53
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct53, value) Then
                Me.SendPropertyChanging()
                Me._ct53 = value
                Me.SendPropertyChanged("ct53")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nothing over Nothing is equal under String.Equals and raises nothing.
    ''' </summary>
    <Column(Storage:="_ct54", DbType:="NVarChar(MAX)")>
    Public Property ct54() As String
        Get
            Return Me._ct54
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct54, value) Then
                Me.SendPropertyChanging()
                Me._ct54 = value
                Me.SendPropertyChanged("ct54")
            End If
        End Set
    End Property

    <Column(Storage:="_ct55", DbType:="NVarChar(MAX)")>
    Public Property ct55() As String
        Get
            Return Me._ct55
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct55, value) Then
                Me.SendPropertyChanging()
                Me._ct55 = value
                Me.SendPropertyChanged("ct55")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter stores the reference it is given. .NET strings are immutable, so later code
    ''' cannot alter the stored text through that reference.
    ''' </summary>
    <Column(Storage:="_ct56", DbType:="NVarChar(MAX)")>
    Public Property ct56() As String
        Get
            Return Me._ct56
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct56, value) Then
                Me.SendPropertyChanging()
                Me._ct56 = value
                Me.SendPropertyChanged("ct56")
            End If
        End Set
    End Property

    <Column(Storage:="_ct57", DbType:="NVarChar(MAX)")>
    Public Property ct57() As String
        Get
            Return Me._ct57
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct57, value) Then
                Me.SendPropertyChanging()
                Me._ct57 = value
                Me.SendPropertyChanged("ct57")
            End If
        End Set
    End Property

    <Column(Storage:="_ct58", DbType:="NVarChar(MAX)")>
    Public Property ct58() As String
        Get
            Return Me._ct58
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct58, value) Then
                Me.SendPropertyChanging()
                Me._ct58 = value
                Me.SendPropertyChanged("ct58")
            End If
        End Set
    End Property

    <Column(Storage:="_ct59", DbType:="NVarChar(MAX)")>
    Public Property ct59() As String
        Get
            Return Me._ct59
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct59, value) Then
                Me.SendPropertyChanging()
                Me._ct59 = value
                Me.SendPropertyChanged("ct59")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Like every writable text column, ct60 raises PropertyChanging with the shared empty-name
    ''' args before the assignment; the name ct60 travels only in the PropertyChanged that follows.
    ''' </summary>
    <Column(Storage:="_ct60", DbType:="NVarChar(MAX)")>
    Public Property ct60() As String
        Get
            Return Me._ct60
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct60, value) Then
                Me.SendPropertyChanging()
                Me._ct60 = value
                Me.SendPropertyChanged("ct60")
            End If
        End Set
    End Property

    <Column(Storage:="_ct61", DbType:="NVarChar(MAX)")>
    Public Property ct61() As String
        Get
            Return Me._ct61
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct61, value) Then
                Me.SendPropertyChanging()
                Me._ct61 = value
                Me.SendPropertyChanged("ct61")
            End If
        End Set
    End Property

    <Column(Storage:="_ct62", DbType:="NVarChar(MAX)")>
    Public Property ct62() As String
        Get
            Return Me._ct62
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct62, value) Then
                Me.SendPropertyChanging()
                Me._ct62 = value
                Me.SendPropertyChanged("ct62")
            End If
        End Set
    End Property

    <Column(Storage:="_ct63", DbType:="NVarChar(MAX)")>
    Public Property ct63() As String
        Get
            Return Me._ct63
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct63, value) Then
                Me.SendPropertyChanging()
                Me._ct63 = value
                Me.SendPropertyChanged("ct63")
            End If
        End Set
    End Property

    ''' <summary>
    ''' String.Equals compares length and characters only; the culture settings of the running
    ''' thread play no part.
    ''' </summary>
    <Column(Storage:="_ct64", DbType:="NVarChar(MAX)")>
    Public Property ct64() As String
        Get
            Return Me._ct64
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct64, value) Then
                Me.SendPropertyChanging()
                Me._ct64 = value
                Me.SendPropertyChanged("ct64")
            End If
        End Set
    End Property

    <Column(Storage:="_ct65", DbType:="NVarChar(MAX)")>
    Public Property ct65() As String
        Get
            Return Me._ct65
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct65, value) Then
                Me.SendPropertyChanging()
                Me._ct65 = value
                Me.SendPropertyChanged("ct65")
            End If
        End Set
    End Property

    <Column(Storage:="_ct66", DbType:="NVarChar(MAX)")>
    Public Property ct66() As String
        Get
            Return Me._ct66
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct66, value) Then
                Me.SendPropertyChanging()
                Me._ct66 = value
                Me.SendPropertyChanged("ct66")
            End If
        End Set
    End Property

    <Column(Storage:="_ct67", DbType:="NVarChar(MAX)")>
    Public Property ct67() As String
        Get
            Return Me._ct67
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct67, value) Then
                Me.SendPropertyChanging()
                Me._ct67 = value
                Me.SendPropertyChanged("ct67")
            End If
        End Set
    End Property

    <Column(Storage:="_ct68", DbType:="NVarChar(MAX)")>
    Public Property ct68() As String
        Get
            Return Me._ct68
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct68, value) Then
                Me.SendPropertyChanging()
                Me._ct68 = value
                Me.SendPropertyChanged("ct68")
            End If
        End Set
    End Property

    <Column(Storage:="_ct69", DbType:="NVarChar(MAX)")>
    Public Property ct69() As String
        Get
            Return Me._ct69
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct69, value) Then
                Me.SendPropertyChanging()
                Me._ct69 = value
                Me.SendPropertyChanged("ct69")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Case changes alone count: abc to ABC differs ordinally, so it notifies and is written.
    ''' </summary>
    <Column(Storage:="_ct70", DbType:="NVarChar(MAX)")>
    Public Property ct70() As String
        Get
            Return Me._ct70
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct70, value) Then
                Me.SendPropertyChanging()
                Me._ct70 = value
                Me.SendPropertyChanged("ct70")
            End If
        End Set
    End Property

    <Column(Storage:="_ct71", DbType:="NVarChar(MAX)")>
    Public Property ct71() As String
        Get
            Return Me._ct71
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct71, value) Then
                Me.SendPropertyChanging()
                Me._ct71 = value
                Me.SendPropertyChanged("ct71")
            End If
        End Set
    End Property

    <Column(Storage:="_ct72", DbType:="NVarChar(MAX)")>
    Public Property ct72() As String
        Get
            Return Me._ct72
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct72, value) Then
                Me.SendPropertyChanging()
                Me._ct72 = value
                Me.SendPropertyChanged("ct72")
            End If
        End Set
    End Property

    <Column(Storage:="_ct73", DbType:="NVarChar(MAX)")>
    Public Property ct73() As String
        Get
            Return Me._ct73
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct73, value) Then
                Me.SendPropertyChanging()
                Me._ct73 = value
                Me.SendPropertyChanged("ct73")
            End If
        End Set
    End Property

    <Column(Storage:="_ct74", DbType:="NVarChar(MAX)")>
    Public Property ct74() As String
        Get
            Return Me._ct74
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct74, value) Then
                Me.SendPropertyChanging()
                Me._ct74 = value
                Me.SendPropertyChanged("ct74")
            End If
        End Set
    End Property

    <Column(Storage:="_ct75", DbType:="NVarChar(MAX)")>
    Public Property ct75() As String
        Get
            Return Me._ct75
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct75, value) Then
                Me.SendPropertyChanging()
                Me._ct75 = value
                Me.SendPropertyChanged("ct75")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Long texts are compared in full on every assignment. Replacing a long value with an
    ''' identical copy costs a full comparison but still raises nothing.
    ''' </summary>
    <Column(Storage:="_ct76", DbType:="NVarChar(MAX)")>
    Public Property ct76() As String
        Get
            Return Me._ct76
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct76, value) Then
                Me.SendPropertyChanging()
                Me._ct76 = value
                Me.SendPropertyChanged("ct76")
            End If
        End Set
    End Property

    <Column(Storage:="_ct77", DbType:="NVarChar(MAX)")>
    Public Property ct77() As String
        Get
            Return Me._ct77
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct77, value) Then
                Me.SendPropertyChanging()
                Me._ct77 = value
                Me.SendPropertyChanged("ct77")
            End If
        End Set
    End Property

    <Column(Storage:="_ct78", DbType:="NVarChar(MAX)")>
    Public Property ct78() As String
        Get
            Return Me._ct78
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct78, value) Then
                Me.SendPropertyChanging()
                Me._ct78 = value
                Me.SendPropertyChanged("ct78")
            End If
        End Set
    End Property

    <Column(Storage:="_ct79", DbType:="NVarChar(MAX)")>
    Public Property ct79() As String
        Get
            Return Me._ct79
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct79, value) Then
                Me.SendPropertyChanging()
                Me._ct79 = value
                Me.SendPropertyChanged("ct79")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Because ct80 is checked on update, a concurrent edit of ct80 in another session makes this
    ''' object's next SubmitChanges report a conflict, even if this code changed a different column.
    ''' </summary>
    <Column(Storage:="_ct80", DbType:="NVarChar(MAX)")>
    Public Property ct80() As String
        Get
            Return Me._ct80
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct80, value) Then
                Me.SendPropertyChanging()
                Me._ct80 = value
                Me.SendPropertyChanged("ct80")
            End If
        End Set
    End Property

    <Column(Storage:="_ct81", DbType:="NVarChar(MAX)")>
    Public Property ct81() As String
        Get
            Return Me._ct81
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct81, value) Then
                Me.SendPropertyChanging()
                Me._ct81 = value
                Me.SendPropertyChanged("ct81")
            End If
        End Set
    End Property

    <Column(Storage:="_ct82", DbType:="NVarChar(MAX)")>
    Public Property ct82() As String
        Get
            Return Me._ct82
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct82, value) Then
                Me.SendPropertyChanging()
                Me._ct82 = value
                Me.SendPropertyChanged("ct82")
            End If
        End Set
    End Property

    <Column(Storage:="_ct83", DbType:="NVarChar(MAX)")>
    Public Property ct83() As String
        Get
            Return Me._ct83
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct83, value) Then
                Me.SendPropertyChanging()
                Me._ct83 = value
                Me.SendPropertyChanged("ct83")
            End If
        End Set
    End Property

    <Column(Storage:="_ct84", DbType:="NVarChar(MAX)")>
    Public Property ct84() As String
        Get
            Return Me._ct84
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct84, value) Then
                Me.SendPropertyChanging()
                Me._ct84 = value
                Me.SendPropertyChanged("ct84")
            End If
        End Set
    End Property

    <Column(Storage:="_ct85", DbType:="NVarChar(MAX)")>
    Public Property ct85() As String
        Get
            Return Me._ct85
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct85, value) Then
                Me.SendPropertyChanging()
                Me._ct85 = value
                Me.SendPropertyChanged("ct85")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Because the column is NVarChar, any UTF-16 text the caller passes can be stored.
    ''' </summary>
    <Column(Storage:="_ct86", DbType:="NVarChar(MAX)")>
    Public Property ct86() As String
        Get
            Return Me._ct86
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct86, value) Then
                Me.SendPropertyChanging()
                Me._ct86 = value
                Me.SendPropertyChanged("ct86")
            End If
        End Set
    End Property

    <Column(Storage:="_ct87", DbType:="NVarChar(MAX)")>
    Public Property ct87() As String
        Get
            Return Me._ct87
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct87, value) Then
                Me.SendPropertyChanging()
                Me._ct87 = value
                Me.SendPropertyChanged("ct87")
            End If
        End Set
    End Property

    <Column(Storage:="_ct88", DbType:="NVarChar(MAX)")>
    Public Property ct88() As String
        Get
            Return Me._ct88
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct88, value) Then
                Me.SendPropertyChanging()
                Me._ct88 = value
                Me.SendPropertyChanged("ct88")
            End If
        End Set
    End Property

    <Column(Storage:="_ct89", DbType:="NVarChar(MAX)")>
    Public Property ct89() As String
        Get
            Return Me._ct89
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct89, value) Then
                Me.SendPropertyChanging()
                Me._ct89 = value
                Me.SendPropertyChanged("ct89")
            End If
        End Set
    End Property

    ''' <summary>
    ''' No length or content check happens here; NVarChar(MAX) leaves size limits to the server.
    ''' </summary>
    <Column(Storage:="_ct90", DbType:="NVarChar(MAX)")>
    Public Property ct90() As String
        Get
            Return Me._ct90
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct90, value) Then
                Me.SendPropertyChanging()
                Me._ct90 = value
                Me.SendPropertyChanged("ct90")
            End If
        End Set
    End Property

    <Column(Storage:="_ct91", DbType:="NVarChar(MAX)")>
    Public Property ct91() As String
        Get
            Return Me._ct91
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct91, value) Then
                Me.SendPropertyChanging()
                Me._ct91 = value
                Me.SendPropertyChanged("ct91")
            End If
        End Set
    End Property

    <Column(Storage:="_ct92", DbType:="NVarChar(MAX)")>
    Public Property ct92() As String
        Get
            Return Me._ct92
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct92, value) Then
                Me.SendPropertyChanging()
                Me._ct92 = value
                Me.SendPropertyChanged("ct92")
            End If
        End Set
    End Property

    <Column(Storage:="_ct93", DbType:="NVarChar(MAX)")>
    Public Property ct93() As String
        Get
            Return Me._ct93
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct93, value) Then
                Me.SendPropertyChanging()
                Me._ct93 = value
                Me.SendPropertyChanged("ct93")
            End If
        End Set
    End Property

    <Column(Storage:="_ct94", DbType:="NVarChar(MAX)")>
    Public Property ct94() As String
        Get
            Return Me._ct94
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct94, value) Then
                Me.SendPropertyChanging()
                Me._ct94 = value
                Me.SendPropertyChanged("ct94")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The last five text columns, ct95 to ct99, share the setter shape exactly.
    ''' </summary>
    <Column(Storage:="_ct95", DbType:="NVarChar(MAX)")>
    Public Property ct95() As String
        Get
            Return Me._ct95
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct95, value) Then
                Me.SendPropertyChanging()
                Me._ct95 = value
                Me.SendPropertyChanged("ct95")
            End If
        End Set
    End Property

    <Column(Storage:="_ct96", DbType:="NVarChar(MAX)")>
    Public Property ct96() As String
        Get
            Return Me._ct96
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct96, value) Then
                Me.SendPropertyChanging()
                Me._ct96 = value
                Me.SendPropertyChanged("ct96")
            End If
        End Set
    End Property

    <Column(Storage:="_ct97", DbType:="NVarChar(MAX)")>
    Public Property ct97() As String
        Get
            Return Me._ct97
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct97, value) Then
                Me.SendPropertyChanging()
                Me._ct97 = value
                Me.SendPropertyChanged("ct97")
            End If
        End Set
    End Property

    <Column(Storage:="_ct98", DbType:="NVarChar(MAX)")>
    Public Property ct98() As String
        Get
            Return Me._ct98
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct98, value) Then
                Me.SendPropertyChanging()
                Me._ct98 = value
                Me.SendPropertyChanged("ct98")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Closes the writable text series; cn20 onward apply the same steps to money values.
    ''' </summary>
    <Column(Storage:="_ct99", DbType:="NVarChar(MAX)")>
    Public Property ct99() As String
        Get
            Return Me._ct99
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._ct99, value) Then
                Me.SendPropertyChanging()
                Me._ct99 = value
                Me.SendPropertyChanged("ct99")
            End If
        End Set
    End Property

    ''' <summary>
    ''' First writable money column. It is nullable and is compared on update because no UpdateCheck
    ''' is set.
    ''' </summary>
    <Column(Storage:="_cn20", DbType:="money")>
    Public Property cn20() As Decimal?
        Get
            Return Me._cn20
        End Get
        Set(ByVal value As Decimal?)
            ' Decimal equality ignores trailing zeros: with 2.5 stored, assigning 2.50 raises
            ' nothing, and the field keeps the 2.5 it already held.
            If Not Me._cn20.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn20 = value
                Me.SendPropertyChanged("cn20")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Negative zero and zero are equal as Decimal, so assigning -0.0 over 0 is not treated as a
    ''' change.
    ''' </summary>
    <Column(Storage:="_cn21", DbType:="money")>
    Public Property cn21() As Decimal?
        Get
            Return Me._cn21
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn21.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn21 = value
                Me.SendPropertyChanged("cn21")
            End If
        End Set
    End Property

    ''' <summary>
    ''' money keeps four decimal places. An assigned 1.23456 is notified and stored in memory as
    ''' given, but the column cannot hold the fifth decimal.
    ''' </summary>
    <Column(Storage:="_cn22", DbType:="money")>
    Public Property cn22() As Decimal?
        Get
            Return Me._cn22
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn22.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn22 = value
                Me.SendPropertyChanged("cn22")
            End If
        End Set
    End Property

    ''' <summary>
    ''' money tops out a little above 922 trillion. A Decimal of 1,000,000,000,000,000 passes this
    ''' setter and fails only when the update reaches the server.
    ''' </summary>
    <Column(Storage:="_cn23", DbType:="money")>
    Public Property cn23() As Decimal?
        Get
            Return Me._cn23
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn23.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn23 = value
                Me.SendPropertyChanged("cn23")
            End If
        End Set
    End Property

    <Column(Storage:="_cn24", DbType:="money")>
    Public Property cn24() As Decimal?
        Get
            Return Me._cn24
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn24.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn24 = value
                Me.SendPropertyChanged("cn24")
            End If
        End Set
    End Property

    <Column(Storage:="_cn25", DbType:="money")>
    Public Property cn25() As Decimal?
        Get
            Return Me._cn25
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn25.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn25 = value
                Me.SendPropertyChanged("cn25")
            End If
        End Set
    End Property

    <Column(Storage:="_cn26", DbType:="money")>
    Public Property cn26() As Decimal?
        Get
            Return Me._cn26
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn26.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn26 = value
                Me.SendPropertyChanged("cn26")
            End If
        End Set
    End Property

    <Column(Storage:="_cn27", DbType:="money")>
    Public Property cn27() As Decimal?
        Get
            Return Me._cn27
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn27.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn27 = value
                Me.SendPropertyChanged("cn27")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nothing to 0 is a change: the field moves from no value to a value, both events fire, and
    ''' the submit writes 0 rather than NULL.
    ''' </summary>
    <Column(Storage:="_cn28", DbType:="money")>
    Public Property cn28() As Decimal?
        Get
            Return Me._cn28
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn28.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn28 = value
                Me.SendPropertyChanged("cn28")
            End If
        End Set
    End Property

    <Column(Storage:="_cn29", DbType:="money")>
    Public Property cn29() As Decimal?
        Get
            Return Me._cn29
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn29.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn29 = value
                Me.SendPropertyChanged("cn29")
            End If
        End Set
    End Property

    <Column(Storage:="_cn30", DbType:="money")>
    Public Property cn30() As Decimal?
        Get
            Return Me._cn30
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn30.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn30 = value
                Me.SendPropertyChanged("cn30")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Digits beyond money's four decimals stay in memory until the entity's values are refreshed
    ''' from the database, so reads before and after a refresh can differ.
    ''' </summary>
    <Column(Storage:="_cn31", DbType:="money")>
    Public Property cn31() As Decimal?
        Get
            Return Me._cn31
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn31.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn31 = value
                Me.SendPropertyChanged("cn31")
            End If
        End Set
    End Property

    <Column(Storage:="_cn32", DbType:="money")>
    Public Property cn32() As Decimal?
        Get
            Return Me._cn32
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn32.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn32 = value
                Me.SendPropertyChanged("cn32")
            End If
        End Set
    End Property

    <Column(Storage:="_cn33", DbType:="money")>
    Public Property cn33() As Decimal?
        Get
            Return Me._cn33
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn33.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn33 = value
                Me.SendPropertyChanged("cn33")
            End If
        End Set
    End Property

    <Column(Storage:="_cn34", DbType:="money")>
    Public Property cn34() As Decimal?
        Get
            Return Me._cn34
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn34.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn34 = value
                Me.SendPropertyChanged("cn34")
            End If
        End Set
    End Property

    <Column(Storage:="_cn35", DbType:="money")>
    Public Property cn35() As Decimal?
        Get
            Return Me._cn35
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn35.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn35 = value
                Me.SendPropertyChanged("cn35")
            End If
        End Set
    End Property

    <Column(Storage:="_cn36", DbType:="money")>
    Public Property cn36() As Decimal?
        Get
            Return Me._cn36
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn36.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn36 = value
                Me.SendPropertyChanged("cn36")
            End If
        End Set
    End Property

    <Column(Storage:="_cn37", DbType:="money")>
    Public Property cn37() As Decimal?
        Get
            Return Me._cn37
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn37.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn37 = value
                Me.SendPropertyChanged("cn37")
            End If
        End Set
    End Property

    ''' <summary>
    ''' A stored 100 and an incoming 1E2 converted to Decimal are the same value, so nothing fires.
    ''' </summary>
    <Column(Storage:="_cn38", DbType:="money")>
    Public Property cn38() As Decimal?
        Get
            Return Me._cn38
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn38.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn38 = value
                Me.SendPropertyChanged("cn38")
            End If
        End Set
    End Property

    <Column(Storage:="_cn39", DbType:="money")>
    Public Property cn39() As Decimal?
        Get
            Return Me._cn39
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn39.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn39 = value
                Me.SendPropertyChanged("cn39")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Assigning the stored value back, for instance after an edit is undone in the UI, produces no
    ''' events, so nothing marks cn40 as modified.
    ''' </summary>
    <Column(Storage:="_cn40", DbType:="money")>
    Public Property cn40() As Decimal?
        Get
            Return Me._cn40
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn40.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn40 = value
                Me.SendPropertyChanged("cn40")
            End If
        End Set
    End Property

    <Column(Storage:="_cn41", DbType:="money")>
    Public Property cn41() As Decimal?
        Get
            Return Me._cn41
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn41.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn41 = value
                Me.SendPropertyChanged("cn41")
            End If
        End Set
    End Property

    <Column(Storage:="_cn42", DbType:="money")>
    Public Property cn42() As Decimal?
        Get
            Return Me._cn42
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn42.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn42 = value
                Me.SendPropertyChanged("cn42")
            End If
        End Set
    End Property

    <Column(Storage:="_cn43", DbType:="money")>
    Public Property cn43() As Decimal?
        Get
            Return Me._cn43
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn43.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn43 = value
                Me.SendPropertyChanged("cn43")
            End If
        End Set
    End Property

    <Column(Storage:="_cn44", DbType:="money")>
    Public Property cn44() As Decimal?
        Get
            Return Me._cn44
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn44.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn44 = value
                Me.SendPropertyChanged("cn44")
            End If
        End Set
    End Property

    <Column(Storage:="_cn45", DbType:="money")>
    Public Property cn45() As Decimal?
        Get
            Return Me._cn45
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn45.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn45 = value
                Me.SendPropertyChanged("cn45")
            End If
        End Set
    End Property

    <Column(Storage:="_cn46", DbType:="money")>
    Public Property cn46() As Decimal?
        Get
            Return Me._cn46
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn46.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn46 = value
                Me.SendPropertyChanged("cn46")
            End If
        End Set
    End Property

    <Column(Storage:="_cn47", DbType:="money")>
    Public Property cn47() As Decimal?
        Get
            Return Me._cn47
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn47.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn47 = value
                Me.SendPropertyChanged("cn47")
            End If
        End Set
    End Property

    <Column(Storage:="_cn48", DbType:="money")>
    Public Property cn48() As Decimal?
        Get
            Return Me._cn48
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn48.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn48 = value
                Me.SendPropertyChanged("cn48")
            End If
        End Set
    End Property

    <Column(Storage:="_cn49", DbType:="money")>
    Public Property cn49() As Decimal?
        Get
            Return Me._cn49
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn49.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn49 = value
                Me.SendPropertyChanged("cn49")
            End If
        End Set
    End Property

    ''' <summary>
    ''' An update that changes only cn50 still lists the original values of all 220 checked columns
    ''' in its WHERE clause. A mismatch on any of them, not only on cn50, fails the update.
    ''' </summary>
    <Column(Storage:="_cn50", DbType:="money")>
    Public Property cn50() As Decimal?
        Get
            Return Me._cn50
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn50.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn50 = value
                Me.SendPropertyChanged("cn50")
            End If
        End Set
    End Property

    <Column(Storage:="_cn51", DbType:="money")>
    Public Property cn51() As Decimal?
        Get
            Return Me._cn51
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn51.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn51 = value
                Me.SendPropertyChanged("cn51")
            End If
        End Set
    End Property

    <Column(Storage:="_cn52", DbType:="money")>
    Public Property cn52() As Decimal?
        Get
            Return Me._cn52
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn52.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn52 = value
                Me.SendPropertyChanged("cn52")
            End If
        End Set
    End Property

    <Column(Storage:="_cn53", DbType:="money")>
    Public Property cn53() As Decimal?
        Get
            Return Me._cn53
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn53.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn53 = value
                Me.SendPropertyChanged("cn53")
            End If
        End Set
    End Property

    ''' <summary>
    ''' If two DataContexts each load this ContactId and both change cn54, the later submit finds
    ''' cn54 no longer matching its loaded value and reports a conflict.
    ''' </summary>
    <Column(Storage:="_cn54", DbType:="money")>
    Public Property cn54() As Decimal?
        Get
            Return Me._cn54
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn54.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn54 = value
                Me.SendPropertyChanged("cn54")
            End If
        End Set
    End Property

    <Column(Storage:="_cn55", DbType:="money")>
    Public Property cn55() As Decimal?
        Get
            Return Me._cn55
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn55.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn55 = value
                Me.SendPropertyChanged("cn55")
            End If
        End Set
    End Property

    <Column(Storage:="_cn56", DbType:="money")>
    Public Property cn56() As Decimal?
        Get
            Return Me._cn56
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn56.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn56 = value
                Me.SendPropertyChanged("cn56")
            End If
        End Set
    End Property

    <Column(Storage:="_cn57", DbType:="money")>
    Public Property cn57() As Decimal?
        Get
            Return Me._cn57
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn57.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn57 = value
                Me.SendPropertyChanged("cn57")
            End If
        End Set
    End Property

    <Column(Storage:="_cn58", DbType:="money")>
    Public Property cn58() As Decimal?
        Get
            Return Me._cn58
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn58.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn58 = value
                Me.SendPropertyChanged("cn58")
            End If
        End Set
    End Property

    <Column(Storage:="_cn59", DbType:="money")>
    Public Property cn59() As Decimal?
        Get
            Return Me._cn59
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn59.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn59 = value
                Me.SendPropertyChanged("cn59")
            End If
        End Set
    End Property

    ''' <summary>
    ''' A PropertyChanged handler for cn60 reads the new Decimal, since the assignment precedes the
    ''' event.
    ''' </summary>
    <Column(Storage:="_cn60", DbType:="money")>
    Public Property cn60() As Decimal?
        Get
            Return Me._cn60
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn60.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn60 = value
                Me.SendPropertyChanged("cn60")
            End If
        End Set
    End Property

    <Column(Storage:="_cn61", DbType:="money")>
    Public Property cn61() As Decimal?
        Get
            Return Me._cn61
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn61.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn61 = value
                Me.SendPropertyChanged("cn61")
            End If
        End Set
    End Property

    <Column(Storage:="_cn62", DbType:="money")>
    Public Property cn62() As Decimal?
        Get
            Return Me._cn62
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn62.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn62 = value
                Me.SendPropertyChanged("cn62")
            End If
        End Set
    End Property

    <Column(Storage:="_cn63", DbType:="money")>
    Public Property cn63() As Decimal?
        Get
            Return Me._cn63
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn63.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn63 = value
                Me.SendPropertyChanged("cn63")
            End If
        End Set
    End Property

    <Column(Storage:="_cn64", DbType:="money")>
    Public Property cn64() As Decimal?
        Get
            Return Me._cn64
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn64.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn64 = value
                Me.SendPropertyChanged("cn64")
            End If
        End Set
    End Property

    <Column(Storage:="_cn65", DbType:="money")>
    Public Property cn65() As Decimal?
        Get
            Return Me._cn65
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn65.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn65 = value
                Me.SendPropertyChanged("cn65")
            End If
        End Set
    End Property

    <Column(Storage:="_cn66", DbType:="money")>
    Public Property cn66() As Decimal?
        Get
            Return Me._cn66
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn66.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn66 = value
                Me.SendPropertyChanged("cn66")
            End If
        End Set
    End Property

    ''' <summary>
    ''' No rounding is applied before the comparison, so 1.23449 and 1.2345 differ here even though
    ''' both round to the same four-decimal money value.
    ''' </summary>
    <Column(Storage:="_cn67", DbType:="money")>
    Public Property cn67() As Decimal?
        Get
            Return Me._cn67
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn67.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn67 = value
                Me.SendPropertyChanged("cn67")
            End If
        End Set
    End Property

    <Column(Storage:="_cn68", DbType:="money")>
    Public Property cn68() As Decimal?
        Get
            Return Me._cn68
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn68.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn68 = value
                Me.SendPropertyChanged("cn68")
            End If
        End Set
    End Property

    <Column(Storage:="_cn69", DbType:="money")>
    Public Property cn69() As Decimal?
        Get
            Return Me._cn69
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn69.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn69 = value
                Me.SendPropertyChanged("cn69")
            End If
        End Set
    End Property

    ''' <summary>
    ''' money rounds at four decimals but the setter compares full precision: 0.12341 over 0.1234 is
    ''' a change and is notified, though the column can hold only one of them.
    ''' </summary>
    <Column(Storage:="_cn70", DbType:="money")>
    Public Property cn70() As Decimal?
        Get
            Return Me._cn70
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn70.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn70 = value
                Me.SendPropertyChanged("cn70")
            End If
        End Set
    End Property

    <Column(Storage:="_cn71", DbType:="money")>
    Public Property cn71() As Decimal?
        Get
            Return Me._cn71
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn71.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn71 = value
                Me.SendPropertyChanged("cn71")
            End If
        End Set
    End Property

    <Column(Storage:="_cn72", DbType:="money")>
    Public Property cn72() As Decimal?
        Get
            Return Me._cn72
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn72.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn72 = value
                Me.SendPropertyChanged("cn72")
            End If
        End Set
    End Property

    <Column(Storage:="_cn73", DbType:="money")>
    Public Property cn73() As Decimal?
        Get
            Return Me._cn73
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn73.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn73 = value
                Me.SendPropertyChanged("cn73")
            End If
        End Set
    End Property

    <Column(Storage:="_cn74", DbType:="money")>
    Public Property cn74() As Decimal?
        Get
            Return Me._cn74
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn74.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn74 = value
                Me.SendPropertyChanged("cn74")
            End If
        End Set
    End Property

    <Column(Storage:="_cn75", DbType:="money")>
    Public Property cn75() As Decimal?
        Get
            Return Me._cn75
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn75.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn75 = value
                Me.SendPropertyChanged("cn75")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Both events are raised synchronously, in subscription order, before the setter returns.
    ''' </summary>
    <Column(Storage:="_cn76", DbType:="money")>
    Public Property cn76() As Decimal?
        Get
            Return Me._cn76
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn76.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn76 = value
                Me.SendPropertyChanged("cn76")
            End If
        End Set
    End Property

    <Column(Storage:="_cn77", DbType:="money")>
    Public Property cn77() As Decimal?
        Get
            Return Me._cn77
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn77.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn77 = value
                Me.SendPropertyChanged("cn77")
            End If
        End Set
    End Property

    <Column(Storage:="_cn78", DbType:="money")>
    Public Property cn78() As Decimal?
        Get
            Return Me._cn78
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn78.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn78 = value
                Me.SendPropertyChanged("cn78")
            End If
        End Set
    End Property

    <Column(Storage:="_cn79", DbType:="money")>
    Public Property cn79() As Decimal?
        Get
            Return Me._cn79
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn79.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn79 = value
                Me.SendPropertyChanged("cn79")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Writes happen only through SubmitChanges on a DataContext that tracks this instance; the
    ''' setter alone changes memory and raises events.
    ''' </summary>
    <Column(Storage:="_cn80", DbType:="money")>
    Public Property cn80() As Decimal?
        Get
            Return Me._cn80
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn80.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn80 = value
                Me.SendPropertyChanged("cn80")
            End If
        End Set
    End Property

    <Column(Storage:="_cn81", DbType:="money")>
    Public Property cn81() As Decimal?
        Get
            Return Me._cn81
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn81.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn81 = value
                Me.SendPropertyChanged("cn81")
            End If
        End Set
    End Property

    <Column(Storage:="_cn82", DbType:="money")>
    Public Property cn82() As Decimal?
        Get
            Return Me._cn82
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn82.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn82 = value
                Me.SendPropertyChanged("cn82")
            End If
        End Set
    End Property

    <Column(Storage:="_cn83", DbType:="money")>
    Public Property cn83() As Decimal?
        Get
            Return Me._cn83
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn83.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn83 = value
                Me.SendPropertyChanged("cn83")
            End If
        End Set
    End Property

    <Column(Storage:="_cn84", DbType:="money")>
    Public Property cn84() As Decimal?
        Get
            Return Me._cn84
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn84.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn84 = value
                Me.SendPropertyChanged("cn84")
            End If
        End Set
    End Property

    ''' <summary>
    ''' As with the other writable members, the name literal is the only link between the event and
    ''' this property, and bindings rely on it.
    ''' </summary>
    <Column(Storage:="_cn85", DbType:="money")>
    Public Property cn85() As Decimal?
        Get
            Return Me._cn85
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn85.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn85 = value
                Me.SendPropertyChanged("cn85")
            End If
        End Set
    End Property

    <Column(Storage:="_cn86", DbType:="money")>
    Public Property cn86() As Decimal?
        Get
            Return Me._cn86
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn86.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn86 = value
                Me.SendPropertyChanged("cn86")
            End If
        End Set
    End Property

    <Column(Storage:="_cn87", DbType:="money")>
    Public Property cn87() As Decimal?
        Get
            Return Me._cn87
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn87.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn87 = value
                Me.SendPropertyChanged("cn87")
            End If
        End Set
    End Property

    <Column(Storage:="_cn88", DbType:="money")>
    Public Property cn88() As Decimal?
        Get
            Return Me._cn88
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn88.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn88 = value
                Me.SendPropertyChanged("cn88")
            End If
        End Set
    End Property

    <Column(Storage:="_cn89", DbType:="money")>
    Public Property cn89() As Decimal?
        Get
            Return Me._cn89
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn89.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn89 = value
                Me.SendPropertyChanged("cn89")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Negative values pass unchanged; money accepts them down to about minus 922 trillion.
    ''' </summary>
    <Column(Storage:="_cn90", DbType:="money")>
    Public Property cn90() As Decimal?
        Get
            Return Me._cn90
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn90.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn90 = value
                Me.SendPropertyChanged("cn90")
            End If
        End Set
    End Property

    <Column(Storage:="_cn91", DbType:="money")>
    Public Property cn91() As Decimal?
        Get
            Return Me._cn91
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn91.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn91 = value
                Me.SendPropertyChanged("cn91")
            End If
        End Set
    End Property

    <Column(Storage:="_cn92", DbType:="money")>
    Public Property cn92() As Decimal?
        Get
            Return Me._cn92
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn92.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn92 = value
                Me.SendPropertyChanged("cn92")
            End If
        End Set
    End Property

    <Column(Storage:="_cn93", DbType:="money")>
    Public Property cn93() As Decimal?
        Get
            Return Me._cn93
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn93.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn93 = value
                Me.SendPropertyChanged("cn93")
            End If
        End Set
    End Property

    <Column(Storage:="_cn94", DbType:="money")>
    Public Property cn94() As Decimal?
        Get
            Return Me._cn94
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn94.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn94 = value
                Me.SendPropertyChanged("cn94")
            End If
        End Set
    End Property

    ''' <summary>
    ''' cn95 to cn99 finish the money series; after them only AccountNumber and the associations
    ''' remain.
    ''' </summary>
    <Column(Storage:="_cn95", DbType:="money")>
    Public Property cn95() As Decimal?
        Get
            Return Me._cn95
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn95.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn95 = value
                Me.SendPropertyChanged("cn95")
            End If
        End Set
    End Property

    <Column(Storage:="_cn96", DbType:="money")>
    Public Property cn96() As Decimal?
        Get
            Return Me._cn96
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn96.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn96 = value
                Me.SendPropertyChanged("cn96")
            End If
        End Set
    End Property

    <Column(Storage:="_cn97", DbType:="money")>
    Public Property cn97() As Decimal?
        Get
            Return Me._cn97
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn97.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn97 = value
                Me.SendPropertyChanged("cn97")
            End If
        End Set
    End Property

    <Column(Storage:="_cn98", DbType:="money")>
    Public Property cn98() As Decimal?
        Get
            Return Me._cn98
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn98.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn98 = value
                Me.SendPropertyChanged("cn98")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Last writable money column. AccountNumber follows with the text pattern but with
    ''' UpdateCheck.Never.
    ''' </summary>
    <Column(Storage:="_cn99", DbType:="money")>
    Public Property cn99() As Decimal?
        Get
            Return Me._cn99
        End Get
        Set(ByVal value As Decimal?)
            If Not Me._cn99.Equals(value) Then
                Me.SendPropertyChanging()
                Me._cn99 = value
                Me.SendPropertyChanged("cn99")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Writable varchar(50) excluded from concurrency checks, so a competing edit to it elsewhere
    ''' does not stop this object's updates. String.Equals decides whether an assignment counts as a
    ''' change.
    ''' </summary>
    <Column(Storage:="_AccountNumber", DbType:="varchar(50)", UpdateCheck:=UpdateCheck.Never)>
    Public Property AccountNumber() As String
        Get
            Return Me._AccountNumber
        End Get
        Set(ByVal value As String)
            If Not String.Equals(Me._AccountNumber, value) Then
                Me.SendPropertyChanging()
                Me._AccountNumber = value
                Me.SendPropertyChanged("AccountNumber")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Association over Coord rows whose ObjectID equals this ContactId. Reads return the one
    ''' EntitySet made in the constructor, which LINQ to SQL can fill on first enumeration when
    ''' deferred loading is on.
    ''' </summary>
    <Association(Name:="ContactsView_Coord", Storage:="_DbCoords", ThisKey:="ContactId", OtherKey:="ObjectID")>
    Public Property DbCoords() As EntitySet(Of Coord)
        Get
            Return Me._DbCoords
        End Get
        Set(ByVal value As EntitySet(Of Coord))
            ' Assign copies the contents of value into the existing set rather than replacing the
            ' field. The attach and detach callbacks wired in the constructor therefore keep
            ' running for entities moved in or out.
            Me._DbCoords.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' Association to ContactDetailData on matching ContactId, unrelated to ReflectedDetailDatas,
    ''' which reads from the cached Contact.
    ''' </summary>
    <Association(Name:="ContactsView_ContactDetailData", Storage:="_DbDetailDatas", ThisKey:="ContactId", OtherKey:="ContactId")>
    Public Property DbDetailDatas() As EntitySet(Of ContactDetailData)
        Get
            Return Me._DbDetailDatas
        End Get
        Set(ByVal value As EntitySet(Of ContactDetailData))
            Me._DbDetailDatas.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' Links ContactContactProduct rows by ContactId; added entities get their ContactsView set
    ''' through attach_DbProducts.
    ''' </summary>
    <Association(Name:="ContactsView_ContactContactProduct", Storage:="_DbProducts", ThisKey:="ContactId", OtherKey:="ContactId")>
    Public Property DbProducts() As EntitySet(Of ContactContactProduct)
        Get
            Return Me._DbProducts
        End Get
        Set(ByVal value As EntitySet(Of ContactContactProduct))
            Me._DbProducts.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' Links ContactContactType rows by ContactId, separate from Types1 and Types2, which come from
    ''' the cached Contact.
    ''' </summary>
    <Association(Name:="ContactsView_ContactContactType", Storage:="_DbTypes", ThisKey:="ContactId", OtherKey:="ContactId")>
    Public Property DbTypes() As EntitySet(Of ContactContactType)
        Get
            Return Me._DbTypes
        End Get
        Set(ByVal value As EntitySet(Of ContactContactType))
            Me._DbTypes.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' Raised with the shared empty-name args before any tracked change, including association adds
    ''' and removes.
    ''' </summary>
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging

    ''' <summary>
    ''' Raised after a writable column changes, carrying that column's property name; association
    ''' callbacks do not raise it.
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Overridable so a derived class can add work. The check on PropertyChangingEvent, the hidden
    ''' delegate field VB generates for the event, skips the raise when nothing is subscribed.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If (Me.PropertyChangingEvent IsNot Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' A new PropertyChangedEventArgs is allocated only here, and only when a handler is attached,
    ''' because the check on PropertyChangedEvent runs before the New.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If (Me.PropertyChangedEvent IsNot Nothing) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub

    ''' <summary>
    ''' EntitySet calls this when a Coord joins DbCoords. Raising PropertyChanging first lets the
    ''' tracker copy this row's state; then the Coord's back-reference, named Contact on Coord, is
    ''' pointed here.
    ''' </summary>
    Private Sub attach_DbCoords(ByVal entity As Coord)
        Me.SendPropertyChanging()
        entity.Contact = Me
    End Sub

    ''' <summary>
    ''' Reverse of the attach step: notifies first, then clears the Coord's Contact reference so the
    ''' removed entity no longer points at this row.
    ''' </summary>
    Private Sub detach_DbCoords(ByVal entity As Coord)
        Me.SendPropertyChanging()
        entity.Contact = Nothing
    End Sub

    ''' <summary>
    ''' For ContactDetailData the back-reference is named ContactsView, and the same
    ''' notify-then-link order applies.
    ''' </summary>
    Private Sub attach_DbDetailDatas(ByVal entity As ContactDetailData)
        Me.SendPropertyChanging()
        entity.ContactsView = Me
    End Sub

    ''' <summary>
    ''' Clears ContactsView on a detail row leaving DbDetailDatas, after notifying.
    ''' </summary>
    Private Sub detach_DbDetailDatas(ByVal entity As ContactDetailData)
        Me.SendPropertyChanging()
        entity.ContactsView = Nothing
    End Sub

    ''' <summary>
    ''' A product joining DbProducts gets ContactsView set to this row once the changing event has
    ''' fired.
    ''' </summary>
    Private Sub attach_DbProducts(ByVal entity As ContactContactProduct)
        Me.SendPropertyChanging()
        entity.ContactsView = Me
    End Sub

    ''' <summary>
    ''' Removing a product from DbProducts sets its ContactsView to Nothing after the notification.
    ''' </summary>
    Private Sub detach_DbProducts(ByVal entity As ContactContactProduct)
        Me.SendPropertyChanging()
        entity.ContactsView = Nothing
    End Sub

    ''' <summary>
    ''' Same pattern for DbTypes: notify, then link the ContactContactType back to this row.
    ''' </summary>
    Private Sub attach_DbTypes(ByVal entity As ContactContactType)
        Me.SendPropertyChanging()
        entity.ContactsView = Me
    End Sub

    ''' <summary>
    ''' Last of the callbacks: notifies, then sets the removed type's ContactsView to Nothing.
    ''' </summary>
    Private Sub detach_DbTypes(ByVal entity As ContactContactType)
        Me.SendPropertyChanging()
        entity.ContactsView = Nothing
    End Sub
End Class
End Namespace
#End If
