Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping

Namespace Linq
	<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.AccountsView")>  _
	Partial Public Class AccountsView
		Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

		Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

		Private _AccountId As Guid

		Private _Name As String

		Private _CompanyPhone As String

		Private _Website As String

		Private _Description As String

		Private _OwnershipId As System.Nullable(Of Guid)

		Private _IndustryId As System.Nullable(Of Guid)

		Private _ParentId As System.Nullable(Of Guid)

		Private _OwnerId As Guid

		Private _IsPrivate As System.Nullable(Of Boolean)

		Private _LastEditDate As System.Nullable(Of Date)

		Private _CreationDate As System.Nullable(Of Date)

		Private _Country As String

		Private _CoreName As String

		Private _BranchName As String

		Private _CountryName As String

		Private _DetailsStamp As System.Nullable(Of Date)

		Private _HasShippingAddress As Boolean

		Private _FormID As System.Nullable(Of Guid)

		Private _LeadID As System.Nullable(Of Guid)

		Private _LeadSourceID As System.Nullable(Of Guid)

		Private _ct00 As String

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

		Private _cn00 As System.Nullable(Of Decimal)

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

		Private _cd00 As System.Nullable(Of Date)

		Private _cd01 As System.Nullable(Of Date)

		Private _cd02 As System.Nullable(Of Date)

		Private _cd03 As System.Nullable(Of Date)

		Private _cd04 As System.Nullable(Of Date)

		Private _cd05 As System.Nullable(Of Date)

		Private _cd06 As System.Nullable(Of Date)

		Private _cd07 As System.Nullable(Of Date)

		Private _cd08 As System.Nullable(Of Date)

		Private _cd09 As System.Nullable(Of Date)

		Private _Address1 As String = Nothing

		Private _Address2 As String = Nothing

		Private _City As String = Nothing

		Private _State As String = Nothing

		Private _Zipcode As String = Nothing

		Private _LeadSourceName As String = Nothing

		Private _OwnerName As String = Nothing

		Private _AccountNumber As String = Nothing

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

		Private _DbCoords As EntitySet(Of Coord)

		Private _DbProducts As EntitySet(Of AccountAccountProduct)

		Private _DbTypes As EntitySet(Of AccountAccountType)

		Private _DbDetailDatas As EntitySet(Of AccountDetailData)

		Private _AccountPermissions As EntitySet(Of AccountPermissions)

		Public Sub New()
			MyBase.New
			Me._DbCoords = New EntitySet(Of Coord)(AddressOf Me.attach_DbCoords, AddressOf Me.detach_DbCoords)
			Me._DbProducts = New EntitySet(Of AccountAccountProduct)(AddressOf Me.attach_DbProducts, AddressOf Me.detach_DbProducts)
			Me._DbTypes = New EntitySet(Of AccountAccountType)(AddressOf Me.attach_DbTypes, AddressOf Me.detach_DbTypes)
			Me._DbDetailDatas = New EntitySet(Of AccountDetailData)(AddressOf Me.attach_DbDetailDatas, AddressOf Me.detach_DbDetailDatas)
			Me._AccountPermissions = New EntitySet(Of AccountPermissions)(AddressOf Me.attach_AccountPermissions, AddressOf Me.detach_AccountPermissions)
		End Sub

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AccountId", DbType:="UniqueIdentifier NOT NULL", IsPrimaryKey:=true)>  _
		Public Property AccountId() As Guid Implements WellaBex.CommonData.IAccountRefObject.AccountId
			Get
				Return Me._AccountId
			End Get
			Set(value As Guid)
				If ((Me._AccountId = value)  _
							= false) Then
					Me.SendPropertyChanging
					Me._AccountId = value
					Me.SendPropertyChanged("AccountId")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Name", DbType:="NVarChar(64) NOT NULL", CanBeNull:=false)>  _
		Public Property Name() As String
			Get
				Return Me._Name
			End Get
			Set(value As String)
				If (String.Equals(Me._Name, value) = false) Then
					Me.SendPropertyChanging
					Me._Name = value
					Me.SendPropertyChanged("Name")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CompanyPhone", DbType:="NVarChar(32)")>  _
		Public Property CompanyPhone() As String
			Get
				Return Me._CompanyPhone
			End Get
			Set(value As String)
				If (String.Equals(Me._CompanyPhone, value) = false) Then
					Me.SendPropertyChanging
					Me._CompanyPhone = value
					Me.SendPropertyChanged("CompanyPhone")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Website", DbType:="NVarChar(255)")>  _
		Public Property Website() As String
			Get
				Return Me._Website
			End Get
			Set(value As String)
				If (String.Equals(Me._Website, value) = false) Then
					Me.SendPropertyChanging
					Me._Website = value
					Me.SendPropertyChanged("Website")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Description", DbType:="NVarChar(2048)")>  _
		Public Property Description() As String
			Get
				Return Me._Description
			End Get
			Set(value As String)
				If (String.Equals(Me._Description, value) = false) Then
					Me.SendPropertyChanging
					Me._Description = value
					Me.SendPropertyChanged("Description")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="OwnershipId", Storage:="_OwnershipId", DbType:="UniqueIdentifier")>  _
		Public Property OwnershipID() As System.Nullable(Of Guid)
			Get
				Return Me._OwnershipId
			End Get
			Set(value As System.Nullable(Of Guid))
				If (Me._OwnershipId.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._OwnershipId = value
					Me.SendPropertyChanged("OwnershipID")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="IndustryId", Storage:="_IndustryId", DbType:="UniqueIdentifier")>  _
		Public Property IndustryID() As System.Nullable(Of Guid)
			Get
				Return Me._IndustryId
			End Get
			Set(value As System.Nullable(Of Guid))
				If (Me._IndustryId.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._IndustryId = value
					Me.SendPropertyChanged("IndustryID")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="ParentId", Storage:="_ParentId", DbType:="UniqueIdentifier")>  _
		Public Property ParentID() As System.Nullable(Of Guid)
			Get
				Return Me._ParentId
			End Get
			Set(value As System.Nullable(Of Guid))
				If (Me._ParentId.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._ParentId = value
					Me.SendPropertyChanged("ParentID")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="OwnerId", Storage:="_OwnerId", DbType:="UniqueIdentifier NOT NULL")>  _
		Public Property OwnerID() As Guid
			Get
				Return Me._OwnerId
			End Get
			Set(value As Guid)
				If ((Me._OwnerId = value)  _
							= false) Then
					Me.SendPropertyChanging
					Me._OwnerId = value
					Me.SendPropertyChanged("OwnerID")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IsPrivate", DbType:="Bit")>  _
		Public Property IsPrivate() As System.Nullable(Of Boolean)
			Get
				Return Me._IsPrivate
			End Get
			Set(value As System.Nullable(Of Boolean))
				If (Me._IsPrivate.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._IsPrivate = value
					Me.SendPropertyChanged("IsPrivate")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LastEditDate", DbType:="DateTime")>  _
		Public Property LastEditDate() As System.Nullable(Of Date)
			Get
				Return Me._LastEditDate
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._LastEditDate.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._LastEditDate = value
					Me.SendPropertyChanged("LastEditDate")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CreationDate", DbType:="DateTime")>  _
		Public Property CreationDate() As System.Nullable(Of Date)
			Get
				Return Me._CreationDate
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._CreationDate.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._CreationDate = value
					Me.SendPropertyChanged("CreationDate")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Country", DbType:="NVarChar(2)")>  _
		Public Property Country() As String
			Get
				Return Me._Country
			End Get
			Set(value As String)
				If (String.Equals(Me._Country, value) = false) Then
					Me.SendPropertyChanging
					Me._Country = value
					Me.SendPropertyChanged("Country")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CoreName", DbType:="NVarChar(48)")>  _
		Public Property CoreName() As String
			Get
				Return Me._CoreName
			End Get
			Set(value As String)
				If (String.Equals(Me._CoreName, value) = false) Then
					Me.SendPropertyChanging
					Me._CoreName = value
					Me.SendPropertyChanged("CoreName")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_BranchName", DbType:="NVarChar(16)")>  _
		Public Property BranchName() As String
			Get
				Return Me._BranchName
			End Get
			Set(value As String)
				If (String.Equals(Me._BranchName, value) = false) Then
					Me.SendPropertyChanging
					Me._BranchName = value
					Me.SendPropertyChanged("BranchName")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_CountryName", DbType:="NVarChar(64)")>  _
		Public Property CountryName() As String
			Get
				Return Me._CountryName
			End Get
			Set(value As String)
				If (String.Equals(Me._CountryName, value) = false) Then
					Me.SendPropertyChanging
					Me._CountryName = value
					Me.SendPropertyChanged("CountryName")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DetailsStamp", DbType:="DateTime")>  _
		Public Property DetailsStamp() As System.Nullable(Of Date)
			Get
				Return Me._DetailsStamp
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._DetailsStamp.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._DetailsStamp = value
					Me.SendPropertyChanged("DetailsStamp")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_HasShippingAddress", DbType:="Bit NOT NULL")>  _
		Public Property HasShippingAddress() As Boolean
			Get
				Return Me._HasShippingAddress
			End Get
			Set(value As Boolean)
				If ((Me._HasShippingAddress = value)  _
							= false) Then
					Me.SendPropertyChanging
					Me._HasShippingAddress = value
					Me.SendPropertyChanged("HasShippingAddress")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_FormID", DbType:="UniqueIdentifier")>  _
		Public Property FormID() As System.Nullable(Of Guid)
			Get
				Return Me._FormID
			End Get
			Set(value As System.Nullable(Of Guid))
				If (Me._FormID.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._FormID = value
					Me.SendPropertyChanged("FormID")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LeadID", DbType:="UniqueIdentifier")>  _
		Public Property LeadID() As System.Nullable(Of Guid)
			Get
				Return Me._LeadID
			End Get
			Set(value As System.Nullable(Of Guid))
				If (Me._LeadID.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._LeadID = value
					Me.SendPropertyChanged("LeadID")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LeadSourceID", DbType:="UniqueIdentifier")>  _
		Public Property LeadSourceID() As System.Nullable(Of Guid)
			Get
				Return Me._LeadSourceID
			End Get
			Set(value As System.Nullable(Of Guid))
				If (Me._LeadSourceID.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._LeadSourceID = value
					Me.SendPropertyChanged("LeadSourceID")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct00", DbType:="NVarChar(MAX)")>  _
		Public Property ct00() As String
			Get
				Return Me._ct00
			End Get
			Set(value As String)
				If (String.Equals(Me._ct00, value) = false) Then
					Me.SendPropertyChanging
					Me._ct00 = value
					Me.SendPropertyChanged("ct00")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct01", DbType:="NVarChar(MAX)")>  _
		Public Property ct01() As String
			Get
				Return Me._ct01
			End Get
			Set(value As String)
				If (String.Equals(Me._ct01, value) = false) Then
					Me.SendPropertyChanging
					Me._ct01 = value
					Me.SendPropertyChanged("ct01")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct02", DbType:="NVarChar(MAX)")>  _
		Public Property ct02() As String
			Get
				Return Me._ct02
			End Get
			Set(value As String)
				If (String.Equals(Me._ct02, value) = false) Then
					Me.SendPropertyChanging
					Me._ct02 = value
					Me.SendPropertyChanged("ct02")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct03", DbType:="NVarChar(MAX)")>  _
		Public Property ct03() As String
			Get
				Return Me._ct03
			End Get
			Set(value As String)
				If (String.Equals(Me._ct03, value) = false) Then
					Me.SendPropertyChanging
					Me._ct03 = value
					Me.SendPropertyChanged("ct03")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct04", DbType:="NVarChar(MAX)")>  _
		Public Property ct04() As String
			Get
				Return Me._ct04
			End Get
			Set(value As String)
				If (String.Equals(Me._ct04, value) = false) Then
					Me.SendPropertyChanging
					Me._ct04 = value
					Me.SendPropertyChanged("ct04")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct05", DbType:="NVarChar(MAX)")>  _
		Public Property ct05() As String
			Get
				Return Me._ct05
			End Get
			Set(value As String)
				If (String.Equals(Me._ct05, value) = false) Then
					Me.SendPropertyChanging
					Me._ct05 = value
					Me.SendPropertyChanged("ct05")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct06", DbType:="NVarChar(MAX)")>  _
		Public Property ct06() As String
			Get
				Return Me._ct06
			End Get
			Set(value As String)
				If (String.Equals(Me._ct06, value) = false) Then
					Me.SendPropertyChanging
					Me._ct06 = value
					Me.SendPropertyChanged("ct06")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct07", DbType:="NVarChar(MAX)")>  _
		Public Property ct07() As String
			Get
				Return Me._ct07
			End Get
			Set(value As String)
				If (String.Equals(Me._ct07, value) = false) Then
					Me.SendPropertyChanging
					Me._ct07 = value
					Me.SendPropertyChanged("ct07")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct08", DbType:="NVarChar(MAX)")>  _
		Public Property ct08() As String
			Get
				Return Me._ct08
			End Get
			Set(value As String)
				If (String.Equals(Me._ct08, value) = false) Then
					Me.SendPropertyChanging
					Me._ct08 = value
					Me.SendPropertyChanged("ct08")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct09", DbType:="NVarChar(MAX)")>  _
		Public Property ct09() As String
			Get
				Return Me._ct09
			End Get
			Set(value As String)
				If (String.Equals(Me._ct09, value) = false) Then
					Me.SendPropertyChanging
					Me._ct09 = value
					Me.SendPropertyChanged("ct09")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct10", DbType:="NVarChar(MAX)")>  _
		Public Property ct10() As String
			Get
				Return Me._ct10
			End Get
			Set(value As String)
				If (String.Equals(Me._ct10, value) = false) Then
					Me.SendPropertyChanging
					Me._ct10 = value
					Me.SendPropertyChanged("ct10")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct11", DbType:="NVarChar(MAX)")>  _
		Public Property ct11() As String
			Get
				Return Me._ct11
			End Get
			Set(value As String)
				If (String.Equals(Me._ct11, value) = false) Then
					Me.SendPropertyChanging
					Me._ct11 = value
					Me.SendPropertyChanged("ct11")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct12", DbType:="NVarChar(MAX)")>  _
		Public Property ct12() As String
			Get
				Return Me._ct12
			End Get
			Set(value As String)
				If (String.Equals(Me._ct12, value) = false) Then
					Me.SendPropertyChanging
					Me._ct12 = value
					Me.SendPropertyChanged("ct12")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct13", DbType:="NVarChar(MAX)")>  _
		Public Property ct13() As String
			Get
				Return Me._ct13
			End Get
			Set(value As String)
				If (String.Equals(Me._ct13, value) = false) Then
					Me.SendPropertyChanging
					Me._ct13 = value
					Me.SendPropertyChanged("ct13")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct14", DbType:="NVarChar(MAX)")>  _
		Public Property ct14() As String
			Get
				Return Me._ct14
			End Get
			Set(value As String)
				If (String.Equals(Me._ct14, value) = false) Then
					Me.SendPropertyChanging
					Me._ct14 = value
					Me.SendPropertyChanged("ct14")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct15", DbType:="NVarChar(MAX)")>  _
		Public Property ct15() As String
			Get
				Return Me._ct15
			End Get
			Set(value As String)
				If (String.Equals(Me._ct15, value) = false) Then
					Me.SendPropertyChanging
					Me._ct15 = value
					Me.SendPropertyChanged("ct15")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct16", DbType:="NVarChar(MAX)")>  _
		Public Property ct16() As String
			Get
				Return Me._ct16
			End Get
			Set(value As String)
				If (String.Equals(Me._ct16, value) = false) Then
					Me.SendPropertyChanging
					Me._ct16 = value
					Me.SendPropertyChanged("ct16")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct17", DbType:="NVarChar(MAX)")>  _
		Public Property ct17() As String
			Get
				Return Me._ct17
			End Get
			Set(value As String)
				If (String.Equals(Me._ct17, value) = false) Then
					Me.SendPropertyChanging
					Me._ct17 = value
					Me.SendPropertyChanged("ct17")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct18", DbType:="NVarChar(MAX)")>  _
		Public Property ct18() As String
			Get
				Return Me._ct18
			End Get
			Set(value As String)
				If (String.Equals(Me._ct18, value) = false) Then
					Me.SendPropertyChanging
					Me._ct18 = value
					Me.SendPropertyChanged("ct18")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct19", DbType:="NVarChar(MAX)")>  _
		Public Property ct19() As String
			Get
				Return Me._ct19
			End Get
			Set(value As String)
				If (String.Equals(Me._ct19, value) = false) Then
					Me.SendPropertyChanging
					Me._ct19 = value
					Me.SendPropertyChanged("ct19")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct20", DbType:="NVarChar(MAX)")>  _
		Public Property ct20() As String
			Get
				Return Me._ct20
			End Get
			Set(value As String)
				If (String.Equals(Me._ct20, value) = false) Then
					Me.SendPropertyChanging
					Me._ct20 = value
					Me.SendPropertyChanged("ct20")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct21", DbType:="NVarChar(MAX)")>  _
		Public Property ct21() As String
			Get
				Return Me._ct21
			End Get
			Set(value As String)
				If (String.Equals(Me._ct21, value) = false) Then
					Me.SendPropertyChanging
					Me._ct21 = value
					Me.SendPropertyChanged("ct21")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct22", DbType:="NVarChar(MAX)")>  _
		Public Property ct22() As String
			Get
				Return Me._ct22
			End Get
			Set(value As String)
				If (String.Equals(Me._ct22, value) = false) Then
					Me.SendPropertyChanging
					Me._ct22 = value
					Me.SendPropertyChanged("ct22")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct23", DbType:="NVarChar(MAX)")>  _
		Public Property ct23() As String
			Get
				Return Me._ct23
			End Get
			Set(value As String)
				If (String.Equals(Me._ct23, value) = false) Then
					Me.SendPropertyChanging
					Me._ct23 = value
					Me.SendPropertyChanged("ct23")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct24", DbType:="NVarChar(MAX)")>  _
		Public Property ct24() As String
			Get
				Return Me._ct24
			End Get
			Set(value As String)
				If (String.Equals(Me._ct24, value) = false) Then
					Me.SendPropertyChanging
					Me._ct24 = value
					Me.SendPropertyChanged("ct24")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct25", DbType:="NVarChar(MAX)")>  _
		Public Property ct25() As String
			Get
				Return Me._ct25
			End Get
			Set(value As String)
				If (String.Equals(Me._ct25, value) = false) Then
					Me.SendPropertyChanging
					Me._ct25 = value
					Me.SendPropertyChanged("ct25")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct26", DbType:="NVarChar(MAX)")>  _
		Public Property ct26() As String
			Get
				Return Me._ct26
			End Get
			Set(value As String)
				If (String.Equals(Me._ct26, value) = false) Then
					Me.SendPropertyChanging
					Me._ct26 = value
					Me.SendPropertyChanged("ct26")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct27", DbType:="NVarChar(MAX)")>  _
		Public Property ct27() As String
			Get
				Return Me._ct27
			End Get
			Set(value As String)
				If (String.Equals(Me._ct27, value) = false) Then
					Me.SendPropertyChanging
					Me._ct27 = value
					Me.SendPropertyChanged("ct27")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct28", DbType:="NVarChar(MAX)")>  _
		Public Property ct28() As String
			Get
				Return Me._ct28
			End Get
			Set(value As String)
				If (String.Equals(Me._ct28, value) = false) Then
					Me.SendPropertyChanging
					Me._ct28 = value
					Me.SendPropertyChanged("ct28")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct29", DbType:="NVarChar(MAX)")>  _
		Public Property ct29() As String
			Get
				Return Me._ct29
			End Get
			Set(value As String)
				If (String.Equals(Me._ct29, value) = false) Then
					Me.SendPropertyChanging
					Me._ct29 = value
					Me.SendPropertyChanged("ct29")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct30", DbType:="NVarChar(MAX)")>  _
		Public Property ct30() As String
			Get
				Return Me._ct30
			End Get
			Set(value As String)
				If (String.Equals(Me._ct30, value) = false) Then
					Me.SendPropertyChanging
					Me._ct30 = value
					Me.SendPropertyChanged("ct30")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct31", DbType:="NVarChar(MAX)")>  _
		Public Property ct31() As String
			Get
				Return Me._ct31
			End Get
			Set(value As String)
				If (String.Equals(Me._ct31, value) = false) Then
					Me.SendPropertyChanging
					Me._ct31 = value
					Me.SendPropertyChanged("ct31")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct32", DbType:="NVarChar(MAX)")>  _
		Public Property ct32() As String
			Get
				Return Me._ct32
			End Get
			Set(value As String)
				If (String.Equals(Me._ct32, value) = false) Then
					Me.SendPropertyChanging
					Me._ct32 = value
					Me.SendPropertyChanged("ct32")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct33", DbType:="NVarChar(MAX)")>  _
		Public Property ct33() As String
			Get
				Return Me._ct33
			End Get
			Set(value As String)
				If (String.Equals(Me._ct33, value) = false) Then
					Me.SendPropertyChanging
					Me._ct33 = value
					Me.SendPropertyChanged("ct33")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct34", DbType:="NVarChar(MAX)")>  _
		Public Property ct34() As String
			Get
				Return Me._ct34
			End Get
			Set(value As String)
				If (String.Equals(Me._ct34, value) = false) Then
					Me.SendPropertyChanging
					Me._ct34 = value
					Me.SendPropertyChanged("ct34")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct35", DbType:="NVarChar(MAX)")>  _
		Public Property ct35() As String
			Get
				Return Me._ct35
			End Get
			Set(value As String)
				If (String.Equals(Me._ct35, value) = false) Then
					Me.SendPropertyChanging
					Me._ct35 = value
					Me.SendPropertyChanged("ct35")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct36", DbType:="NVarChar(MAX)")>  _
		Public Property ct36() As String
			Get
				Return Me._ct36
			End Get
			Set(value As String)
				If (String.Equals(Me._ct36, value) = false) Then
					Me.SendPropertyChanging
					Me._ct36 = value
					Me.SendPropertyChanged("ct36")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct37", DbType:="NVarChar(MAX)")>  _
		Public Property ct37() As String
			Get
				Return Me._ct37
			End Get
			Set(value As String)
				If (String.Equals(Me._ct37, value) = false) Then
					Me.SendPropertyChanging
					Me._ct37 = value
					Me.SendPropertyChanged("ct37")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct38", DbType:="NVarChar(MAX)")>  _
		Public Property ct38() As String
			Get
				Return Me._ct38
			End Get
			Set(value As String)
				If (String.Equals(Me._ct38, value) = false) Then
					Me.SendPropertyChanging
					Me._ct38 = value
					Me.SendPropertyChanged("ct38")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct39", DbType:="NVarChar(MAX)")>  _
		Public Property ct39() As String
			Get
				Return Me._ct39
			End Get
			Set(value As String)
				If (String.Equals(Me._ct39, value) = false) Then
					Me.SendPropertyChanging
					Me._ct39 = value
					Me.SendPropertyChanged("ct39")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct40", DbType:="NVarChar(MAX)")>  _
		Public Property ct40() As String
			Get
				Return Me._ct40
			End Get
			Set(value As String)
				If (String.Equals(Me._ct40, value) = false) Then
					Me.SendPropertyChanging
					Me._ct40 = value
					Me.SendPropertyChanged("ct40")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct41", DbType:="NVarChar(MAX)")>  _
		Public Property ct41() As String
			Get
				Return Me._ct41
			End Get
			Set(value As String)
				If (String.Equals(Me._ct41, value) = false) Then
					Me.SendPropertyChanging
					Me._ct41 = value
					Me.SendPropertyChanged("ct41")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct42", DbType:="NVarChar(MAX)")>  _
		Public Property ct42() As String
			Get
				Return Me._ct42
			End Get
			Set(value As String)
				If (String.Equals(Me._ct42, value) = false) Then
					Me.SendPropertyChanging
					Me._ct42 = value
					Me.SendPropertyChanged("ct42")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct43", DbType:="NVarChar(MAX)")>  _
		Public Property ct43() As String
			Get
				Return Me._ct43
			End Get
			Set(value As String)
				If (String.Equals(Me._ct43, value) = false) Then
					Me.SendPropertyChanging
					Me._ct43 = value
					Me.SendPropertyChanged("ct43")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct44", DbType:="NVarChar(MAX)")>  _
		Public Property ct44() As String
			Get
				Return Me._ct44
			End Get
			Set(value As String)
				If (String.Equals(Me._ct44, value) = false) Then
					Me.SendPropertyChanging
					Me._ct44 = value
					Me.SendPropertyChanged("ct44")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct45", DbType:="NVarChar(MAX)")>  _
		Public Property ct45() As String
			Get
				Return Me._ct45
			End Get
			Set(value As String)
				If (String.Equals(Me._ct45, value) = false) Then
					Me.SendPropertyChanging
					Me._ct45 = value
					Me.SendPropertyChanged("ct45")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct46", DbType:="NVarChar(MAX)")>  _
		Public Property ct46() As String
			Get
				Return Me._ct46
			End Get
			Set(value As String)
				If (String.Equals(Me._ct46, value) = false) Then
					Me.SendPropertyChanging
					Me._ct46 = value
					Me.SendPropertyChanged("ct46")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct47", DbType:="NVarChar(MAX)")>  _
		Public Property ct47() As String
			Get
				Return Me._ct47
			End Get
			Set(value As String)
				If (String.Equals(Me._ct47, value) = false) Then
					Me.SendPropertyChanging
					Me._ct47 = value
					Me.SendPropertyChanged("ct47")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct48", DbType:="NVarChar(MAX)")>  _
		Public Property ct48() As String
			Get
				Return Me._ct48
			End Get
			Set(value As String)
				If (String.Equals(Me._ct48, value) = false) Then
					Me.SendPropertyChanging
					Me._ct48 = value
					Me.SendPropertyChanged("ct48")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct49", DbType:="NVarChar(MAX)")>  _
		Public Property ct49() As String
			Get
				Return Me._ct49
			End Get
			Set(value As String)
				If (String.Equals(Me._ct49, value) = false) Then
					Me.SendPropertyChanging
					Me._ct49 = value
					Me.SendPropertyChanged("ct49")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn00", DbType:="money")>  _
		Public Property cn00() As System.Nullable(Of Decimal)
			Get
				Return Me._cn00
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn00.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn00 = value
					Me.SendPropertyChanged("cn00")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn01", DbType:="money")>  _
		Public Property cn01() As System.Nullable(Of Decimal)
			Get
				Return Me._cn01
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn01.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn01 = value
					Me.SendPropertyChanged("cn01")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn02", DbType:="money")>  _
		Public Property cn02() As System.Nullable(Of Decimal)
			Get
				Return Me._cn02
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn02.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn02 = value
					Me.SendPropertyChanged("cn02")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn03", DbType:="money")>  _
		Public Property cn03() As System.Nullable(Of Decimal)
			Get
				Return Me._cn03
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn03.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn03 = value
					Me.SendPropertyChanged("cn03")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn04", DbType:="money")>  _
		Public Property cn04() As System.Nullable(Of Decimal)
			Get
				Return Me._cn04
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn04.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn04 = value
					Me.SendPropertyChanged("cn04")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn05", DbType:="money")>  _
		Public Property cn05() As System.Nullable(Of Decimal)
			Get
				Return Me._cn05
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn05.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn05 = value
					Me.SendPropertyChanged("cn05")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn06", DbType:="money")>  _
		Public Property cn06() As System.Nullable(Of Decimal)
			Get
				Return Me._cn06
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn06.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn06 = value
					Me.SendPropertyChanged("cn06")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn07", DbType:="money")>  _
		Public Property cn07() As System.Nullable(Of Decimal)
			Get
				Return Me._cn07
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn07.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn07 = value
					Me.SendPropertyChanged("cn07")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn08", DbType:="money")>  _
		Public Property cn08() As System.Nullable(Of Decimal)
			Get
				Return Me._cn08
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn08.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn08 = value
					Me.SendPropertyChanged("cn08")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn09", DbType:="money")>  _
		Public Property cn09() As System.Nullable(Of Decimal)
			Get
				Return Me._cn09
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn09.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn09 = value
					Me.SendPropertyChanged("cn09")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn10", DbType:="money")>  _
		Public Property cn10() As System.Nullable(Of Decimal)
			Get
				Return Me._cn10
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn10.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn10 = value
					Me.SendPropertyChanged("cn10")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn11", DbType:="money")>  _
		Public Property cn11() As System.Nullable(Of Decimal)
			Get
				Return Me._cn11
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn11.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn11 = value
					Me.SendPropertyChanged("cn11")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn12", DbType:="money")>  _
		Public Property cn12() As System.Nullable(Of Decimal)
			Get
				Return Me._cn12
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn12.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn12 = value
					Me.SendPropertyChanged("cn12")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn13", DbType:="money")>  _
		Public Property cn13() As System.Nullable(Of Decimal)
			Get
				Return Me._cn13
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn13.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn13 = value
					Me.SendPropertyChanged("cn13")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn14", DbType:="money")>  _
		Public Property cn14() As System.Nullable(Of Decimal)
			Get
				Return Me._cn14
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn14.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn14 = value
					Me.SendPropertyChanged("cn14")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn15", DbType:="money")>  _
		Public Property cn15() As System.Nullable(Of Decimal)
			Get
				Return Me._cn15
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn15.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn15 = value
					Me.SendPropertyChanged("cn15")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn16", DbType:="money")>  _
		Public Property cn16() As System.Nullable(Of Decimal)
			Get
				Return Me._cn16
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn16.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn16 = value
					Me.SendPropertyChanged("cn16")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn17", DbType:="money")>  _
		Public Property cn17() As System.Nullable(Of Decimal)
			Get
				Return Me._cn17
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn17.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn17 = value
					Me.SendPropertyChanged("cn17")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn18", DbType:="money")>  _
		Public Property cn18() As System.Nullable(Of Decimal)
			Get
				Return Me._cn18
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn18.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn18 = value
					Me.SendPropertyChanged("cn18")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn19", DbType:="money")>  _
		Public Property cn19() As System.Nullable(Of Decimal)
			Get
				Return Me._cn19
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn19.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn19 = value
					Me.SendPropertyChanged("cn19")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd00", DbType:="DateTime")>  _
		Public Property cd00() As System.Nullable(Of Date)
			Get
				Return Me._cd00
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd00.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd00 = value
					Me.SendPropertyChanged("cd00")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd01", DbType:="DateTime")>  _
		Public Property cd01() As System.Nullable(Of Date)
			Get
				Return Me._cd01
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd01.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd01 = value
					Me.SendPropertyChanged("cd01")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd02", DbType:="DateTime")>  _
		Public Property cd02() As System.Nullable(Of Date)
			Get
				Return Me._cd02
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd02.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd02 = value
					Me.SendPropertyChanged("cd02")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd03", DbType:="DateTime")>  _
		Public Property cd03() As System.Nullable(Of Date)
			Get
				Return Me._cd03
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd03.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd03 = value
					Me.SendPropertyChanged("cd03")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd04", DbType:="DateTime")>  _
		Public Property cd04() As System.Nullable(Of Date)
			Get
				Return Me._cd04
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd04.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd04 = value
					Me.SendPropertyChanged("cd04")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd05", DbType:="DateTime")>  _
		Public Property cd05() As System.Nullable(Of Date)
			Get
				Return Me._cd05
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd05.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd05 = value
					Me.SendPropertyChanged("cd05")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd06", DbType:="DateTime")>  _
		Public Property cd06() As System.Nullable(Of Date)
			Get
				Return Me._cd06
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd06.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd06 = value
					Me.SendPropertyChanged("cd06")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd07", DbType:="DateTime")>  _
		Public Property cd07() As System.Nullable(Of Date)
			Get
				Return Me._cd07
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd07.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd07 = value
					Me.SendPropertyChanged("cd07")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd08", DbType:="DateTime")>  _
		Public Property cd08() As System.Nullable(Of Date)
			Get
				Return Me._cd08
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd08.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd08 = value
					Me.SendPropertyChanged("cd08")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd09", DbType:="DateTime")>  _
		Public Property cd09() As System.Nullable(Of Date)
			Get
				Return Me._cd09
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd09.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd09 = value
					Me.SendPropertyChanged("cd09")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Address1", DbType:="nvarchar(64)", UpdateCheck:=UpdateCheck.Never)>  _
		Public ReadOnly Property Address1() As String
			Get
				Return Me._Address1
			End Get
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Address2", DbType:="nvarchar(64)", UpdateCheck:=UpdateCheck.Never)>  _
		Public ReadOnly Property Address2() As String
			Get
				Return Me._Address2
			End Get
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_City", DbType:="nvarchar(64)", UpdateCheck:=UpdateCheck.Never)>  _
		Public ReadOnly Property City() As String
			Get
				Return Me._City
			End Get
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_State", DbType:="nvarchar(64)", UpdateCheck:=UpdateCheck.Never)>  _
		Public ReadOnly Property State() As String
			Get
				Return Me._State
			End Get
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Zipcode", DbType:="nvarchar(10)", UpdateCheck:=UpdateCheck.Never)>  _
		Public ReadOnly Property ZipCode() As String
			Get
				Return Me._Zipcode
			End Get
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_LeadSourceName", DbType:="nvarchar(255)", CanBeNull:=false, UpdateCheck:=UpdateCheck.Never)>  _
		Public ReadOnly Property LeadSourceName() As String
			Get
				Return Me._LeadSourceName
			End Get
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_OwnerName", DbType:="nvarchar(255)", UpdateCheck:=UpdateCheck.Never)>  _
		Public ReadOnly Property OwnerName() As String
			Get
				Return Me._OwnerName
			End Get
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_AccountNumber", DbType:="nvarchar(32)", UpdateCheck:=UpdateCheck.Never)>  _
		Public ReadOnly Property AccountNumber() As String
			Get
				Return Me._AccountNumber
			End Get
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd10", DbType:="DateTime")>  _
		Public Property cd10() As System.Nullable(Of Date)
			Get
				Return Me._cd10
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd10.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd10 = value
					Me.SendPropertyChanged("cd10")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd11", DbType:="DateTime")>  _
		Public Property cd11() As System.Nullable(Of Date)
			Get
				Return Me._cd11
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd11.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd11 = value
					Me.SendPropertyChanged("cd11")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd12", DbType:="DateTime")>  _
		Public Property cd12() As System.Nullable(Of Date)
			Get
				Return Me._cd12
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd12.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd12 = value
					Me.SendPropertyChanged("cd12")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd13", DbType:="DateTime")>  _
		Public Property cd13() As System.Nullable(Of Date)
			Get
				Return Me._cd13
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd13.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd13 = value
					Me.SendPropertyChanged("cd13")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd14", DbType:="DateTime")>  _
		Public Property cd14() As System.Nullable(Of Date)
			Get
				Return Me._cd14
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd14.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd14 = value
					Me.SendPropertyChanged("cd14")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd15", DbType:="DateTime")>  _
		Public Property cd15() As System.Nullable(Of Date)
			Get
				Return Me._cd15
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd15.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd15 = value
					Me.SendPropertyChanged("cd15")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd16", DbType:="DateTime")>  _
		Public Property cd16() As System.Nullable(Of Date)
			Get
				Return Me._cd16
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd16.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd16 = value
					Me.SendPropertyChanged("cd16")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd17", DbType:="DateTime")>  _
		Public Property cd17() As System.Nullable(Of Date)
			Get
				Return Me._cd17
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd17.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd17 = value
					Me.SendPropertyChanged("cd17")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd18", DbType:="DateTime")>  _
		Public Property cd18() As System.Nullable(Of Date)
			Get
				Return Me._cd18
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd18.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd18 = value
					Me.SendPropertyChanged("cd18")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd19", DbType:="DateTime")>  _
		Public Property cd19() As System.Nullable(Of Date)
			Get
				Return Me._cd19
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd19.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd19 = value
					Me.SendPropertyChanged("cd19")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd20", DbType:="DateTime")>  _
		Public Property cd20() As System.Nullable(Of Date)
			Get
				Return Me._cd20
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd20.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd20 = value
					Me.SendPropertyChanged("cd20")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd21", DbType:="DateTime")>  _
		Public Property cd21() As System.Nullable(Of Date)
			Get
				Return Me._cd21
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd21.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd21 = value
					Me.SendPropertyChanged("cd21")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd22", DbType:="DateTime")>  _
		Public Property cd22() As System.Nullable(Of Date)
			Get
				Return Me._cd22
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd22.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd22 = value
					Me.SendPropertyChanged("cd22")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd23", DbType:="DateTime")>  _
		Public Property cd23() As System.Nullable(Of Date)
			Get
				Return Me._cd23
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd23.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd23 = value
					Me.SendPropertyChanged("cd23")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd24", DbType:="DateTime")>  _
		Public Property cd24() As System.Nullable(Of Date)
			Get
				Return Me._cd24
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd24.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd24 = value
					Me.SendPropertyChanged("cd24")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd25", DbType:="DateTime")>  _
		Public Property cd25() As System.Nullable(Of Date)
			Get
				Return Me._cd25
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd25.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd25 = value
					Me.SendPropertyChanged("cd25")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd26", DbType:="DateTime")>  _
		Public Property cd26() As System.Nullable(Of Date)
			Get
				Return Me._cd26
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd26.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd26 = value
					Me.SendPropertyChanged("cd26")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd27", DbType:="DateTime")>  _
		Public Property cd27() As System.Nullable(Of Date)
			Get
				Return Me._cd27
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd27.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd27 = value
					Me.SendPropertyChanged("cd27")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd28", DbType:="DateTime")>  _
		Public Property cd28() As System.Nullable(Of Date)
			Get
				Return Me._cd28
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd28.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd28 = value
					Me.SendPropertyChanged("cd28")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd29", DbType:="DateTime")>  _
		Public Property cd29() As System.Nullable(Of Date)
			Get
				Return Me._cd29
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd29.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd29 = value
					Me.SendPropertyChanged("cd29")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd30", DbType:="DateTime")>  _
		Public Property cd30() As System.Nullable(Of Date)
			Get
				Return Me._cd30
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd30.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd30 = value
					Me.SendPropertyChanged("cd30")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd31", DbType:="DateTime")>  _
		Public Property cd31() As System.Nullable(Of Date)
			Get
				Return Me._cd31
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd31.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd31 = value
					Me.SendPropertyChanged("cd31")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd32", DbType:="DateTime")>  _
		Public Property cd32() As System.Nullable(Of Date)
			Get
				Return Me._cd32
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd32.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd32 = value
					Me.SendPropertyChanged("cd32")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd33", DbType:="DateTime")>  _
		Public Property cd33() As System.Nullable(Of Date)
			Get
				Return Me._cd33
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd33.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd33 = value
					Me.SendPropertyChanged("cd33")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd34", DbType:="DateTime")>  _
		Public Property cd34() As System.Nullable(Of Date)
			Get
				Return Me._cd34
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd34.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd34 = value
					Me.SendPropertyChanged("cd34")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd35", DbType:="DateTime")>  _
		Public Property cd35() As System.Nullable(Of Date)
			Get
				Return Me._cd35
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd35.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd35 = value
					Me.SendPropertyChanged("cd35")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd36", DbType:="DateTime")>  _
		Public Property cd36() As System.Nullable(Of Date)
			Get
				Return Me._cd36
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd36.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd36 = value
					Me.SendPropertyChanged("cd36")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd37", DbType:="DateTime")>  _
		Public Property cd37() As System.Nullable(Of Date)
			Get
				Return Me._cd37
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd37.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd37 = value
					Me.SendPropertyChanged("cd37")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd38", DbType:="DateTime")>  _
		Public Property cd38() As System.Nullable(Of Date)
			Get
				Return Me._cd38
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd38.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd38 = value
					Me.SendPropertyChanged("cd38")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd39", DbType:="DateTime")>  _
		Public Property cd39() As System.Nullable(Of Date)
			Get
				Return Me._cd39
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd39.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd39 = value
					Me.SendPropertyChanged("cd39")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd40", DbType:="DateTime")>  _
		Public Property cd40() As System.Nullable(Of Date)
			Get
				Return Me._cd40
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd40.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd40 = value
					Me.SendPropertyChanged("cd40")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd41", DbType:="DateTime")>  _
		Public Property cd41() As System.Nullable(Of Date)
			Get
				Return Me._cd41
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd41.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd41 = value
					Me.SendPropertyChanged("cd41")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd42", DbType:="DateTime")>  _
		Public Property cd42() As System.Nullable(Of Date)
			Get
				Return Me._cd42
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd42.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd42 = value
					Me.SendPropertyChanged("cd42")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd43", DbType:="DateTime")>  _
		Public Property cd43() As System.Nullable(Of Date)
			Get
				Return Me._cd43
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd43.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd43 = value
					Me.SendPropertyChanged("cd43")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd44", DbType:="DateTime")>  _
		Public Property cd44() As System.Nullable(Of Date)
			Get
				Return Me._cd44
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd44.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd44 = value
					Me.SendPropertyChanged("cd44")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd45", DbType:="DateTime")>  _
		Public Property cd45() As System.Nullable(Of Date)
			Get
				Return Me._cd45
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd45.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd45 = value
					Me.SendPropertyChanged("cd45")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd46", DbType:="DateTime")>  _
		Public Property cd46() As System.Nullable(Of Date)
			Get
				Return Me._cd46
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd46.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd46 = value
					Me.SendPropertyChanged("cd46")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd47", DbType:="DateTime")>  _
		Public Property cd47() As System.Nullable(Of Date)
			Get
				Return Me._cd47
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd47.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd47 = value
					Me.SendPropertyChanged("cd47")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd48", DbType:="DateTime")>  _
		Public Property cd48() As System.Nullable(Of Date)
			Get
				Return Me._cd48
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd48.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd48 = value
					Me.SendPropertyChanged("cd48")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd49", DbType:="DateTime")>  _
		Public Property cd49() As System.Nullable(Of Date)
			Get
				Return Me._cd49
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd49.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd49 = value
					Me.SendPropertyChanged("cd49")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd50", DbType:="DateTime")>  _
		Public Property cd50() As System.Nullable(Of Date)
			Get
				Return Me._cd50
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd50.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd50 = value
					Me.SendPropertyChanged("cd50")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd51", DbType:="DateTime")>  _
		Public Property cd51() As System.Nullable(Of Date)
			Get
				Return Me._cd51
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd51.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd51 = value
					Me.SendPropertyChanged("cd51")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd52", DbType:="DateTime")>  _
		Public Property cd52() As System.Nullable(Of Date)
			Get
				Return Me._cd52
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd52.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd52 = value
					Me.SendPropertyChanged("cd52")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd53", DbType:="DateTime")>  _
		Public Property cd53() As System.Nullable(Of Date)
			Get
				Return Me._cd53
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd53.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd53 = value
					Me.SendPropertyChanged("cd53")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd54", DbType:="DateTime")>  _
		Public Property cd54() As System.Nullable(Of Date)
			Get
				Return Me._cd54
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd54.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd54 = value
					Me.SendPropertyChanged("cd54")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd55", DbType:="DateTime")>  _
		Public Property cd55() As System.Nullable(Of Date)
			Get
				Return Me._cd55
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd55.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd55 = value
					Me.SendPropertyChanged("cd55")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd56", DbType:="DateTime")>  _
		Public Property cd56() As System.Nullable(Of Date)
			Get
				Return Me._cd56
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd56.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd56 = value
					Me.SendPropertyChanged("cd56")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd57", DbType:="DateTime")>  _
		Public Property cd57() As System.Nullable(Of Date)
			Get
				Return Me._cd57
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd57.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd57 = value
					Me.SendPropertyChanged("cd57")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd58", DbType:="DateTime")>  _
		Public Property cd58() As System.Nullable(Of Date)
			Get
				Return Me._cd58
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd58.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd58 = value
					Me.SendPropertyChanged("cd58")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd59", DbType:="DateTime")>  _
		Public Property cd59() As System.Nullable(Of Date)
			Get
				Return Me._cd59
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd59.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd59 = value
					Me.SendPropertyChanged("cd59")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd60", DbType:="DateTime")>  _
		Public Property cd60() As System.Nullable(Of Date)
			Get
				Return Me._cd60
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd60.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd60 = value
					Me.SendPropertyChanged("cd60")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd61", DbType:="DateTime")>  _
		Public Property cd61() As System.Nullable(Of Date)
			Get
				Return Me._cd61
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd61.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd61 = value
					Me.SendPropertyChanged("cd61")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd62", DbType:="DateTime")>  _
		Public Property cd62() As System.Nullable(Of Date)
			Get
				Return Me._cd62
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd62.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd62 = value
					Me.SendPropertyChanged("cd62")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd63", DbType:="DateTime")>  _
		Public Property cd63() As System.Nullable(Of Date)
			Get
				Return Me._cd63
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd63.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd63 = value
					Me.SendPropertyChanged("cd63")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd64", DbType:="DateTime")>  _
		Public Property cd64() As System.Nullable(Of Date)
			Get
				Return Me._cd64
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd64.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd64 = value
					Me.SendPropertyChanged("cd64")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd65", DbType:="DateTime")>  _
		Public Property cd65() As System.Nullable(Of Date)
			Get
				Return Me._cd65
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd65.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd65 = value
					Me.SendPropertyChanged("cd65")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd66", DbType:="DateTime")>  _
		Public Property cd66() As System.Nullable(Of Date)
			Get
				Return Me._cd66
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd66.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd66 = value
					Me.SendPropertyChanged("cd66")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd67", DbType:="DateTime")>  _
		Public Property cd67() As System.Nullable(Of Date)
			Get
				Return Me._cd67
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd67.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd67 = value
					Me.SendPropertyChanged("cd67")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd68", DbType:="DateTime")>  _
		Public Property cd68() As System.Nullable(Of Date)
			Get
				Return Me._cd68
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd68.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd68 = value
					Me.SendPropertyChanged("cd68")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd69", DbType:="DateTime")>  _
		Public Property cd69() As System.Nullable(Of Date)
			Get
				Return Me._cd69
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd69.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd69 = value
					Me.SendPropertyChanged("cd69")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd70", DbType:="DateTime")>  _
		Public Property cd70() As System.Nullable(Of Date)
			Get
				Return Me._cd70
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd70.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd70 = value
					Me.SendPropertyChanged("cd70")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd71", DbType:="DateTime")>  _
		Public Property cd71() As System.Nullable(Of Date)
			Get
				Return Me._cd71
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd71.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd71 = value
					Me.SendPropertyChanged("cd71")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd72", DbType:="DateTime")>  _
		Public Property cd72() As System.Nullable(Of Date)
			Get
				Return Me._cd72
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd72.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd72 = value
					Me.SendPropertyChanged("cd72")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd73", DbType:="DateTime")>  _
		Public Property cd73() As System.Nullable(Of Date)
			Get
				Return Me._cd73
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd73.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd73 = value
					Me.SendPropertyChanged("cd73")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd74", DbType:="DateTime")>  _
		Public Property cd74() As System.Nullable(Of Date)
			Get
				Return Me._cd74
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd74.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd74 = value
					Me.SendPropertyChanged("cd74")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd75", DbType:="DateTime")>  _
		Public Property cd75() As System.Nullable(Of Date)
			Get
				Return Me._cd75
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd75.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd75 = value
					Me.SendPropertyChanged("cd75")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd76", DbType:="DateTime")>  _
		Public Property cd76() As System.Nullable(Of Date)
			Get
				Return Me._cd76
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd76.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd76 = value
					Me.SendPropertyChanged("cd76")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd77", DbType:="DateTime")>  _
		Public Property cd77() As System.Nullable(Of Date)
			Get
				Return Me._cd77
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd77.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd77 = value
					Me.SendPropertyChanged("cd77")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd78", DbType:="DateTime")>  _
		Public Property cd78() As System.Nullable(Of Date)
			Get
				Return Me._cd78
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd78.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd78 = value
					Me.SendPropertyChanged("cd78")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd79", DbType:="DateTime")>  _
		Public Property cd79() As System.Nullable(Of Date)
			Get
				Return Me._cd79
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd79.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd79 = value
					Me.SendPropertyChanged("cd79")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd80", DbType:="DateTime")>  _
		Public Property cd80() As System.Nullable(Of Date)
			Get
				Return Me._cd80
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd80.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd80 = value
					Me.SendPropertyChanged("cd80")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd81", DbType:="DateTime")>  _
		Public Property cd81() As System.Nullable(Of Date)
			Get
				Return Me._cd81
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd81.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd81 = value
					Me.SendPropertyChanged("cd81")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd82", DbType:="DateTime")>  _
		Public Property cd82() As System.Nullable(Of Date)
			Get
				Return Me._cd82
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd82.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd82 = value
					Me.SendPropertyChanged("cd82")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd83", DbType:="DateTime")>  _
		Public Property cd83() As System.Nullable(Of Date)
			Get
				Return Me._cd83
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd83.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd83 = value
					Me.SendPropertyChanged("cd83")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd84", DbType:="DateTime")>  _
		Public Property cd84() As System.Nullable(Of Date)
			Get
				Return Me._cd84
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd84.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd84 = value
					Me.SendPropertyChanged("cd84")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd85", DbType:="DateTime")>  _
		Public Property cd85() As System.Nullable(Of Date)
			Get
				Return Me._cd85
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd85.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd85 = value
					Me.SendPropertyChanged("cd85")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd86", DbType:="DateTime")>  _
		Public Property cd86() As System.Nullable(Of Date)
			Get
				Return Me._cd86
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd86.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd86 = value
					Me.SendPropertyChanged("cd86")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd87", DbType:="DateTime")>  _
		Public Property cd87() As System.Nullable(Of Date)
			Get
				Return Me._cd87
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd87.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd87 = value
					Me.SendPropertyChanged("cd87")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd88", DbType:="DateTime")>  _
		Public Property cd88() As System.Nullable(Of Date)
			Get
				Return Me._cd88
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd88.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd88 = value
					Me.SendPropertyChanged("cd88")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd89", DbType:="DateTime")>  _
		Public Property cd89() As System.Nullable(Of Date)
			Get
				Return Me._cd89
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd89.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd89 = value
					Me.SendPropertyChanged("cd89")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd90", DbType:="DateTime")>  _
		Public Property cd90() As System.Nullable(Of Date)
			Get
				Return Me._cd90
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd90.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd90 = value
					Me.SendPropertyChanged("cd90")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd91", DbType:="DateTime")>  _
		Public Property cd91() As System.Nullable(Of Date)
			Get
				Return Me._cd91
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd91.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd91 = value
					Me.SendPropertyChanged("cd91")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd92", DbType:="DateTime")>  _
		Public Property cd92() As System.Nullable(Of Date)
			Get
				Return Me._cd92
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd92.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd92 = value
					Me.SendPropertyChanged("cd92")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd93", DbType:="DateTime")>  _
		Public Property cd93() As System.Nullable(Of Date)
			Get
				Return Me._cd93
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd93.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd93 = value
					Me.SendPropertyChanged("cd93")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd94", DbType:="DateTime")>  _
		Public Property cd94() As System.Nullable(Of Date)
			Get
				Return Me._cd94
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd94.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd94 = value
					Me.SendPropertyChanged("cd94")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd95", DbType:="DateTime")>  _
		Public Property cd95() As System.Nullable(Of Date)
			Get
				Return Me._cd95
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd95.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd95 = value
					Me.SendPropertyChanged("cd95")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd96", DbType:="DateTime")>  _
		Public Property cd96() As System.Nullable(Of Date)
			Get
				Return Me._cd96
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd96.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd96 = value
					Me.SendPropertyChanged("cd96")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd97", DbType:="DateTime")>  _
		Public Property cd97() As System.Nullable(Of Date)
			Get
				Return Me._cd97
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd97.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd97 = value
					Me.SendPropertyChanged("cd97")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd98", DbType:="DateTime")>  _
		Public Property cd98() As System.Nullable(Of Date)
			Get
				Return Me._cd98
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd98.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd98 = value
					Me.SendPropertyChanged("cd98")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cd99", DbType:="DateTime")>  _
		Public Property cd99() As System.Nullable(Of Date)
			Get
				Return Me._cd99
			End Get
			Set(value As System.Nullable(Of Date))
				If (Me._cd99.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cd99 = value
					Me.SendPropertyChanged("cd99")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct50", DbType:="NVarChar(MAX)")>  _
		Public Property ct50() As String
			Get
				Return Me._ct50
			End Get
			Set(value As String)
				If (String.Equals(Me._ct50, value) = false) Then
					Me.SendPropertyChanging
					Me._ct50 = value
					Me.SendPropertyChanged("ct50")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct51", DbType:="NVarChar(MAX)")>  _
		Public Property ct51() As String
			Get
				Return Me._ct51
			End Get
			Set(value As String)
				If (String.Equals(Me._ct51, value) = false) Then
					Me.SendPropertyChanging
					Me._ct51 = value
					Me.SendPropertyChanged("ct51")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct52", DbType:="NVarChar(MAX)")>  _
		Public Property ct52() As String
			Get
				Return Me._ct52
			End Get
			Set(value As String)
				If (String.Equals(Me._ct52, value) = false) Then
					Me.SendPropertyChanging
					Me._ct52 = value
					Me.SendPropertyChanged("ct52")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct53", DbType:="NVarChar(MAX)")>  _
		Public Property ct53() As String
			Get
				Return Me._ct53
			End Get
			Set(value As String)
				If (String.Equals(Me._ct53, value) = false) Then
					Me.SendPropertyChanging
					Me._ct53 = value
					Me.SendPropertyChanged("ct53")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct54", DbType:="NVarChar(MAX)")>  _
		Public Property ct54() As String
			Get
				Return Me._ct54
			End Get
			Set(value As String)
				If (String.Equals(Me._ct54, value) = false) Then
					Me.SendPropertyChanging
					Me._ct54 = value
					Me.SendPropertyChanged("ct54")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct55", DbType:="NVarChar(MAX)")>  _
		Public Property ct55() As String
			Get
				Return Me._ct55
			End Get
			Set(value As String)
				If (String.Equals(Me._ct55, value) = false) Then
					Me.SendPropertyChanging
					Me._ct55 = value
					Me.SendPropertyChanged("ct55")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct56", DbType:="NVarChar(MAX)")>  _
		Public Property ct56() As String
			Get
				Return Me._ct56
			End Get
			Set(value As String)
				If (String.Equals(Me._ct56, value) = false) Then
					Me.SendPropertyChanging
					Me._ct56 = value
					Me.SendPropertyChanged("ct56")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct57", DbType:="NVarChar(MAX)")>  _
		Public Property ct57() As String
			Get
				Return Me._ct57
			End Get
			Set(value As String)
				If (String.Equals(Me._ct57, value) = false) Then
					Me.SendPropertyChanging
					Me._ct57 = value
					Me.SendPropertyChanged("ct57")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct58", DbType:="NVarChar(MAX)")>  _
		Public Property ct58() As String
			Get
				Return Me._ct58
			End Get
			Set(value As String)
				If (String.Equals(Me._ct58, value) = false) Then
					Me.SendPropertyChanging
					Me._ct58 = value
					Me.SendPropertyChanged("ct58")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct59", DbType:="NVarChar(MAX)")>  _
		Public Property ct59() As String
			Get
				Return Me._ct59
			End Get
			Set(value As String)
				If (String.Equals(Me._ct59, value) = false) Then
					Me.SendPropertyChanging
					Me._ct59 = value
					Me.SendPropertyChanged("ct59")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct60", DbType:="NVarChar(MAX)")>  _
		Public Property ct60() As String
			Get
				Return Me._ct60
			End Get
			Set(value As String)
				If (String.Equals(Me._ct60, value) = false) Then
					Me.SendPropertyChanging
					Me._ct60 = value
					Me.SendPropertyChanged("ct60")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct61", DbType:="NVarChar(MAX)")>  _
		Public Property ct61() As String
			Get
				Return Me._ct61
			End Get
			Set(value As String)
				If (String.Equals(Me._ct61, value) = false) Then
					Me.SendPropertyChanging
					Me._ct61 = value
					Me.SendPropertyChanged("ct61")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct62", DbType:="NVarChar(MAX)")>  _
		Public Property ct62() As String
			Get
				Return Me._ct62
			End Get
			Set(value As String)
				If (String.Equals(Me._ct62, value) = false) Then
					Me.SendPropertyChanging
					Me._ct62 = value
					Me.SendPropertyChanged("ct62")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct63", DbType:="NVarChar(MAX)")>  _
		Public Property ct63() As String
			Get
				Return Me._ct63
			End Get
			Set(value As String)
				If (String.Equals(Me._ct63, value) = false) Then
					Me.SendPropertyChanging
					Me._ct63 = value
					Me.SendPropertyChanged("ct63")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct64", DbType:="NVarChar(MAX)")>  _
		Public Property ct64() As String
			Get
				Return Me._ct64
			End Get
			Set(value As String)
				If (String.Equals(Me._ct64, value) = false) Then
					Me.SendPropertyChanging
					Me._ct64 = value
					Me.SendPropertyChanged("ct64")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct65", DbType:="NVarChar(MAX)")>  _
		Public Property ct65() As String
			Get
				Return Me._ct65
			End Get
			Set(value As String)
				If (String.Equals(Me._ct65, value) = false) Then
					Me.SendPropertyChanging
					Me._ct65 = value
					Me.SendPropertyChanged("ct65")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct66", DbType:="NVarChar(MAX)")>  _
		Public Property ct66() As String
			Get
				Return Me._ct66
			End Get
			Set(value As String)
				If (String.Equals(Me._ct66, value) = false) Then
					Me.SendPropertyChanging
					Me._ct66 = value
					Me.SendPropertyChanged("ct66")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct67", DbType:="NVarChar(MAX)")>  _
		Public Property ct67() As String
			Get
				Return Me._ct67
			End Get
			Set(value As String)
				If (String.Equals(Me._ct67, value) = false) Then
					Me.SendPropertyChanging
					Me._ct67 = value
					Me.SendPropertyChanged("ct67")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct68", DbType:="NVarChar(MAX)")>  _
		Public Property ct68() As String
			Get
				Return Me._ct68
			End Get
			Set(value As String)
				If (String.Equals(Me._ct68, value) = false) Then
					Me.SendPropertyChanging
					Me._ct68 = value
					Me.SendPropertyChanged("ct68")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct69", DbType:="NVarChar(MAX)")>  _
		Public Property ct69() As String
			Get
				Return Me._ct69
			End Get
			Set(value As String)
				If (String.Equals(Me._ct69, value) = false) Then
					Me.SendPropertyChanging
					Me._ct69 = value
					Me.SendPropertyChanged("ct69")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct70", DbType:="NVarChar(MAX)")>  _
		Public Property ct70() As String
			Get
				Return Me._ct70
			End Get
			Set(value As String)
				If (String.Equals(Me._ct70, value) = false) Then
					Me.SendPropertyChanging
					Me._ct70 = value
					Me.SendPropertyChanged("ct70")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct71", DbType:="NVarChar(MAX)")>  _
		Public Property ct71() As String
			Get
				Return Me._ct71
			End Get
			Set(value As String)
				If (String.Equals(Me._ct71, value) = false) Then
					Me.SendPropertyChanging
					Me._ct71 = value
					Me.SendPropertyChanged("ct71")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct72", DbType:="NVarChar(MAX)")>  _
		Public Property ct72() As String
			Get
				Return Me._ct72
			End Get
			Set(value As String)
				If (String.Equals(Me._ct72, value) = false) Then
					Me.SendPropertyChanging
					Me._ct72 = value
					Me.SendPropertyChanged("ct72")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct73", DbType:="NVarChar(MAX)")>  _
		Public Property ct73() As String
			Get
				Return Me._ct73
			End Get
			Set(value As String)
				If (String.Equals(Me._ct73, value) = false) Then
					Me.SendPropertyChanging
					Me._ct73 = value
					Me.SendPropertyChanged("ct73")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct74", DbType:="NVarChar(MAX)")>  _
		Public Property ct74() As String
			Get
				Return Me._ct74
			End Get
			Set(value As String)
				If (String.Equals(Me._ct74, value) = false) Then
					Me.SendPropertyChanging
					Me._ct74 = value
					Me.SendPropertyChanged("ct74")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct75", DbType:="NVarChar(MAX)")>  _
		Public Property ct75() As String
			Get
				Return Me._ct75
			End Get
			Set(value As String)
				If (String.Equals(Me._ct75, value) = false) Then
					Me.SendPropertyChanging
					Me._ct75 = value
					Me.SendPropertyChanged("ct75")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct76", DbType:="NVarChar(MAX)")>  _
		Public Property ct76() As String
			Get
				Return Me._ct76
			End Get
			Set(value As String)
				If (String.Equals(Me._ct76, value) = false) Then
					Me.SendPropertyChanging
					Me._ct76 = value
					Me.SendPropertyChanged("ct76")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct77", DbType:="NVarChar(MAX)")>  _
		Public Property ct77() As String
			Get
				Return Me._ct77
			End Get
			Set(value As String)
				If (String.Equals(Me._ct77, value) = false) Then
					Me.SendPropertyChanging
					Me._ct77 = value
					Me.SendPropertyChanged("ct77")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct78", DbType:="NVarChar(MAX)")>  _
		Public Property ct78() As String
			Get
				Return Me._ct78
			End Get
			Set(value As String)
				If (String.Equals(Me._ct78, value) = false) Then
					Me.SendPropertyChanging
					Me._ct78 = value
					Me.SendPropertyChanged("ct78")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct79", DbType:="NVarChar(MAX)")>  _
		Public Property ct79() As String
			Get
				Return Me._ct79
			End Get
			Set(value As String)
				If (String.Equals(Me._ct79, value) = false) Then
					Me.SendPropertyChanging
					Me._ct79 = value
					Me.SendPropertyChanged("ct79")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct80", DbType:="NVarChar(MAX)")>  _
		Public Property ct80() As String
			Get
				Return Me._ct80
			End Get
			Set(value As String)
				If (String.Equals(Me._ct80, value) = false) Then
					Me.SendPropertyChanging
					Me._ct80 = value
					Me.SendPropertyChanged("ct80")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct81", DbType:="NVarChar(MAX)")>  _
		Public Property ct81() As String
			Get
				Return Me._ct81
			End Get
			Set(value As String)
				If (String.Equals(Me._ct81, value) = false) Then
					Me.SendPropertyChanging
					Me._ct81 = value
					Me.SendPropertyChanged("ct81")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct82", DbType:="NVarChar(MAX)")>  _
		Public Property ct82() As String
			Get
				Return Me._ct82
			End Get
			Set(value As String)
				If (String.Equals(Me._ct82, value) = false) Then
					Me.SendPropertyChanging
					Me._ct82 = value
					Me.SendPropertyChanged("ct82")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct83", DbType:="NVarChar(MAX)")>  _
		Public Property ct83() As String
			Get
				Return Me._ct83
			End Get
			Set(value As String)
				If (String.Equals(Me._ct83, value) = false) Then
					Me.SendPropertyChanging
					Me._ct83 = value
					Me.SendPropertyChanged("ct83")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct84", DbType:="NVarChar(MAX)")>  _
		Public Property ct84() As String
			Get
				Return Me._ct84
			End Get
			Set(value As String)
				If (String.Equals(Me._ct84, value) = false) Then
					Me.SendPropertyChanging
					Me._ct84 = value
					Me.SendPropertyChanged("ct84")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct85", DbType:="NVarChar(MAX)")>  _
		Public Property ct85() As String
			Get
				Return Me._ct85
			End Get
			Set(value As String)
				If (String.Equals(Me._ct85, value) = false) Then
					Me.SendPropertyChanging
					Me._ct85 = value
					Me.SendPropertyChanged("ct85")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct86", DbType:="NVarChar(MAX)")>  _
		Public Property ct86() As String
			Get
				Return Me._ct86
			End Get
			Set(value As String)
				If (String.Equals(Me._ct86, value) = false) Then
					Me.SendPropertyChanging
					Me._ct86 = value
					Me.SendPropertyChanged("ct86")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct87", DbType:="NVarChar(MAX)")>  _
		Public Property ct87() As String
			Get
				Return Me._ct87
			End Get
			Set(value As String)
				If (String.Equals(Me._ct87, value) = false) Then
					Me.SendPropertyChanging
					Me._ct87 = value
					Me.SendPropertyChanged("ct87")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct88", DbType:="NVarChar(MAX)")>  _
		Public Property ct88() As String
			Get
				Return Me._ct88
			End Get
			Set(value As String)
				If (String.Equals(Me._ct88, value) = false) Then
					Me.SendPropertyChanging
					Me._ct88 = value
					Me.SendPropertyChanged("ct88")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct89", DbType:="NVarChar(MAX)")>  _
		Public Property ct89() As String
			Get
				Return Me._ct89
			End Get
			Set(value As String)
				If (String.Equals(Me._ct89, value) = false) Then
					Me.SendPropertyChanging
					Me._ct89 = value
					Me.SendPropertyChanged("ct89")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct90", DbType:="NVarChar(MAX)")>  _
		Public Property ct90() As String
			Get
				Return Me._ct90
			End Get
			Set(value As String)
				If (String.Equals(Me._ct90, value) = false) Then
					Me.SendPropertyChanging
					Me._ct90 = value
					Me.SendPropertyChanged("ct90")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct91", DbType:="NVarChar(MAX)")>  _
		Public Property ct91() As String
			Get
				Return Me._ct91
			End Get
			Set(value As String)
				If (String.Equals(Me._ct91, value) = false) Then
					Me.SendPropertyChanging
					Me._ct91 = value
					Me.SendPropertyChanged("ct91")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct92", DbType:="NVarChar(MAX)")>  _
		Public Property ct92() As String
			Get
				Return Me._ct92
			End Get
			Set(value As String)
				If (String.Equals(Me._ct92, value) = false) Then
					Me.SendPropertyChanging
					Me._ct92 = value
					Me.SendPropertyChanged("ct92")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct93", DbType:="NVarChar(MAX)")>  _
		Public Property ct93() As String
			Get
				Return Me._ct93
			End Get
			Set(value As String)
				If (String.Equals(Me._ct93, value) = false) Then
					Me.SendPropertyChanging
					Me._ct93 = value
					Me.SendPropertyChanged("ct93")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct94", DbType:="NVarChar(MAX)")>  _
		Public Property ct94() As String
			Get
				Return Me._ct94
			End Get
			Set(value As String)
				If (String.Equals(Me._ct94, value) = false) Then
					Me.SendPropertyChanging
					Me._ct94 = value
					Me.SendPropertyChanged("ct94")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct95", DbType:="NVarChar(MAX)")>  _
		Public Property ct95() As String
			Get
				Return Me._ct95
			End Get
			Set(value As String)
				If (String.Equals(Me._ct95, value) = false) Then
					Me.SendPropertyChanging
					Me._ct95 = value
					Me.SendPropertyChanged("ct95")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct96", DbType:="NVarChar(MAX)")>  _
		Public Property ct96() As String
			Get
				Return Me._ct96
			End Get
			Set(value As String)
				If (String.Equals(Me._ct96, value) = false) Then
					Me.SendPropertyChanging
					Me._ct96 = value
					Me.SendPropertyChanged("ct96")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct97", DbType:="NVarChar(MAX)")>  _
		Public Property ct97() As String
			Get
				Return Me._ct97
			End Get
			Set(value As String)
				If (String.Equals(Me._ct97, value) = false) Then
					Me.SendPropertyChanging
					Me._ct97 = value
					Me.SendPropertyChanged("ct97")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct98", DbType:="NVarChar(MAX)")>  _
		Public Property ct98() As String
			Get
				Return Me._ct98
			End Get
			Set(value As String)
				If (String.Equals(Me._ct98, value) = false) Then
					Me.SendPropertyChanging
					Me._ct98 = value
					Me.SendPropertyChanged("ct98")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_ct99", DbType:="NVarChar(MAX)")>  _
		Public Property ct99() As String
			Get
				Return Me._ct99
			End Get
			Set(value As String)
				If (String.Equals(Me._ct99, value) = false) Then
					Me.SendPropertyChanging
					Me._ct99 = value
					Me.SendPropertyChanged("ct99")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn20", DbType:="money")>  _
		Public Property cn20() As System.Nullable(Of Decimal)
			Get
				Return Me._cn20
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn20.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn20 = value
					Me.SendPropertyChanged("cn20")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn21", DbType:="money")>  _
		Public Property cn21() As System.Nullable(Of Decimal)
			Get
				Return Me._cn21
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn21.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn21 = value
					Me.SendPropertyChanged("cn21")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn22", DbType:="money")>  _
		Public Property cn22() As System.Nullable(Of Decimal)
			Get
				Return Me._cn22
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn22.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn22 = value
					Me.SendPropertyChanged("cn22")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn23", DbType:="money")>  _
		Public Property cn23() As System.Nullable(Of Decimal)
			Get
				Return Me._cn23
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn23.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn23 = value
					Me.SendPropertyChanged("cn23")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn24", DbType:="money")>  _
		Public Property cn24() As System.Nullable(Of Decimal)
			Get
				Return Me._cn24
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn24.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn24 = value
					Me.SendPropertyChanged("cn24")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn25", DbType:="money")>  _
		Public Property cn25() As System.Nullable(Of Decimal)
			Get
				Return Me._cn25
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn25.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn25 = value
					Me.SendPropertyChanged("cn25")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn26", DbType:="money")>  _
		Public Property cn26() As System.Nullable(Of Decimal)
			Get
				Return Me._cn26
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn26.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn26 = value
					Me.SendPropertyChanged("cn26")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn27", DbType:="money")>  _
		Public Property cn27() As System.Nullable(Of Decimal)
			Get
				Return Me._cn27
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn27.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn27 = value
					Me.SendPropertyChanged("cn27")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn28", DbType:="money")>  _
		Public Property cn28() As System.Nullable(Of Decimal)
			Get
				Return Me._cn28
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn28.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn28 = value
					Me.SendPropertyChanged("cn28")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn29", DbType:="money")>  _
		Public Property cn29() As System.Nullable(Of Decimal)
			Get
				Return Me._cn29
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn29.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn29 = value
					Me.SendPropertyChanged("cn29")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn30", DbType:="money")>  _
		Public Property cn30() As System.Nullable(Of Decimal)
			Get
				Return Me._cn30
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn30.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn30 = value
					Me.SendPropertyChanged("cn30")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn31", DbType:="money")>  _
		Public Property cn31() As System.Nullable(Of Decimal)
			Get
				Return Me._cn31
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn31.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn31 = value
					Me.SendPropertyChanged("cn31")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn32", DbType:="money")>  _
		Public Property cn32() As System.Nullable(Of Decimal)
			Get
				Return Me._cn32
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn32.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn32 = value
					Me.SendPropertyChanged("cn32")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn33", DbType:="money")>  _
		Public Property cn33() As System.Nullable(Of Decimal)
			Get
				Return Me._cn33
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn33.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn33 = value
					Me.SendPropertyChanged("cn33")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn34", DbType:="money")>  _
		Public Property cn34() As System.Nullable(Of Decimal)
			Get
				Return Me._cn34
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn34.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn34 = value
					Me.SendPropertyChanged("cn34")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn35", DbType:="money")>  _
		Public Property cn35() As System.Nullable(Of Decimal)
			Get
				Return Me._cn35
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn35.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn35 = value
					Me.SendPropertyChanged("cn35")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn36", DbType:="money")>  _
		Public Property cn36() As System.Nullable(Of Decimal)
			Get
				Return Me._cn36
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn36.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn36 = value
					Me.SendPropertyChanged("cn36")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn37", DbType:="money")>  _
		Public Property cn37() As System.Nullable(Of Decimal)
			Get
				Return Me._cn37
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn37.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn37 = value
					Me.SendPropertyChanged("cn37")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn38", DbType:="money")>  _
		Public Property cn38() As System.Nullable(Of Decimal)
			Get
				Return Me._cn38
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn38.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn38 = value
					Me.SendPropertyChanged("cn38")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn39", DbType:="money")>  _
		Public Property cn39() As System.Nullable(Of Decimal)
			Get
				Return Me._cn39
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn39.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn39 = value
					Me.SendPropertyChanged("cn39")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn40", DbType:="money")>  _
		Public Property cn40() As System.Nullable(Of Decimal)
			Get
				Return Me._cn40
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn40.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn40 = value
					Me.SendPropertyChanged("cn40")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn41", DbType:="money")>  _
		Public Property cn41() As System.Nullable(Of Decimal)
			Get
				Return Me._cn41
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn41.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn41 = value
					Me.SendPropertyChanged("cn41")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn42", DbType:="money")>  _
		Public Property cn42() As System.Nullable(Of Decimal)
			Get
				Return Me._cn42
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn42.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn42 = value
					Me.SendPropertyChanged("cn42")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn43", DbType:="money")>  _
		Public Property cn43() As System.Nullable(Of Decimal)
			Get
				Return Me._cn43
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn43.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn43 = value
					Me.SendPropertyChanged("cn43")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn44", DbType:="money")>  _
		Public Property cn44() As System.Nullable(Of Decimal)
			Get
				Return Me._cn44
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn44.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn44 = value
					Me.SendPropertyChanged("cn44")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn45", DbType:="money")>  _
		Public Property cn45() As System.Nullable(Of Decimal)
			Get
				Return Me._cn45
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn45.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn45 = value
					Me.SendPropertyChanged("cn45")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn46", DbType:="money")>  _
		Public Property cn46() As System.Nullable(Of Decimal)
			Get
				Return Me._cn46
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn46.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn46 = value
					Me.SendPropertyChanged("cn46")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn47", DbType:="money")>  _
		Public Property cn47() As System.Nullable(Of Decimal)
			Get
				Return Me._cn47
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn47.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn47 = value
					Me.SendPropertyChanged("cn47")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn48", DbType:="money")>  _
		Public Property cn48() As System.Nullable(Of Decimal)
			Get
				Return Me._cn48
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn48.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn48 = value
					Me.SendPropertyChanged("cn48")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn49", DbType:="money")>  _
		Public Property cn49() As System.Nullable(Of Decimal)
			Get
				Return Me._cn49
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn49.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn49 = value
					Me.SendPropertyChanged("cn49")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn50", DbType:="money")>  _
		Public Property cn50() As System.Nullable(Of Decimal)
			Get
				Return Me._cn50
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn50.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn50 = value
					Me.SendPropertyChanged("cn50")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn51", DbType:="money")>  _
		Public Property cn51() As System.Nullable(Of Decimal)
			Get
				Return Me._cn51
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn51.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn51 = value
					Me.SendPropertyChanged("cn51")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn52", DbType:="money")>  _
		Public Property cn52() As System.Nullable(Of Decimal)
			Get
				Return Me._cn52
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn52.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn52 = value
					Me.SendPropertyChanged("cn52")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn53", DbType:="money")>  _
		Public Property cn53() As System.Nullable(Of Decimal)
			Get
				Return Me._cn53
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn53.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn53 = value
					Me.SendPropertyChanged("cn53")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn54", DbType:="money")>  _
		Public Property cn54() As System.Nullable(Of Decimal)
			Get
				Return Me._cn54
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn54.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn54 = value
					Me.SendPropertyChanged("cn54")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn55", DbType:="money")>  _
		Public Property cn55() As System.Nullable(Of Decimal)
			Get
				Return Me._cn55
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn55.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn55 = value
					Me.SendPropertyChanged("cn55")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn56", DbType:="money")>  _
		Public Property cn56() As System.Nullable(Of Decimal)
			Get
				Return Me._cn56
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn56.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn56 = value
					Me.SendPropertyChanged("cn56")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn57", DbType:="money")>  _
		Public Property cn57() As System.Nullable(Of Decimal)
			Get
				Return Me._cn57
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn57.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn57 = value
					Me.SendPropertyChanged("cn57")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn58", DbType:="money")>  _
		Public Property cn58() As System.Nullable(Of Decimal)
			Get
				Return Me._cn58
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn58.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn58 = value
					Me.SendPropertyChanged("cn58")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn59", DbType:="money")>  _
		Public Property cn59() As System.Nullable(Of Decimal)
			Get
				Return Me._cn59
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn59.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn59 = value
					Me.SendPropertyChanged("cn59")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn60", DbType:="money")>  _
		Public Property cn60() As System.Nullable(Of Decimal)
			Get
				Return Me._cn60
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn60.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn60 = value
					Me.SendPropertyChanged("cn60")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn61", DbType:="money")>  _
		Public Property cn61() As System.Nullable(Of Decimal)
			Get
				Return Me._cn61
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn61.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn61 = value
					Me.SendPropertyChanged("cn61")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn62", DbType:="money")>  _
		Public Property cn62() As System.Nullable(Of Decimal)
			Get
				Return Me._cn62
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn62.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn62 = value
					Me.SendPropertyChanged("cn62")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn63", DbType:="money")>  _
		Public Property cn63() As System.Nullable(Of Decimal)
			Get
				Return Me._cn63
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn63.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn63 = value
					Me.SendPropertyChanged("cn63")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn64", DbType:="money")>  _
		Public Property cn64() As System.Nullable(Of Decimal)
			Get
				Return Me._cn64
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn64.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn64 = value
					Me.SendPropertyChanged("cn64")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn65", DbType:="money")>  _
		Public Property cn65() As System.Nullable(Of Decimal)
			Get
				Return Me._cn65
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn65.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn65 = value
					Me.SendPropertyChanged("cn65")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn66", DbType:="money")>  _
		Public Property cn66() As System.Nullable(Of Decimal)
			Get
				Return Me._cn66
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn66.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn66 = value
					Me.SendPropertyChanged("cn66")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn67", DbType:="money")>  _
		Public Property cn67() As System.Nullable(Of Decimal)
			Get
				Return Me._cn67
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn67.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn67 = value
					Me.SendPropertyChanged("cn67")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn68", DbType:="money")>  _
		Public Property cn68() As System.Nullable(Of Decimal)
			Get
				Return Me._cn68
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn68.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn68 = value
					Me.SendPropertyChanged("cn68")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn69", DbType:="money")>  _
		Public Property cn69() As System.Nullable(Of Decimal)
			Get
				Return Me._cn69
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn69.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn69 = value
					Me.SendPropertyChanged("cn69")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn70", DbType:="money")>  _
		Public Property cn70() As System.Nullable(Of Decimal)
			Get
				Return Me._cn70
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn70.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn70 = value
					Me.SendPropertyChanged("cn70")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn71", DbType:="money")>  _
		Public Property cn71() As System.Nullable(Of Decimal)
			Get
				Return Me._cn71
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn71.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn71 = value
					Me.SendPropertyChanged("cn71")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn72", DbType:="money")>  _
		Public Property cn72() As System.Nullable(Of Decimal)
			Get
				Return Me._cn72
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn72.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn72 = value
					Me.SendPropertyChanged("cn72")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn73", DbType:="money")>  _
		Public Property cn73() As System.Nullable(Of Decimal)
			Get
				Return Me._cn73
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn73.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn73 = value
					Me.SendPropertyChanged("cn73")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn74", DbType:="money")>  _
		Public Property cn74() As System.Nullable(Of Decimal)
			Get
				Return Me._cn74
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn74.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn74 = value
					Me.SendPropertyChanged("cn74")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn75", DbType:="money")>  _
		Public Property cn75() As System.Nullable(Of Decimal)
			Get
				Return Me._cn75
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn75.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn75 = value
					Me.SendPropertyChanged("cn75")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn76", DbType:="money")>  _
		Public Property cn76() As System.Nullable(Of Decimal)
			Get
				Return Me._cn76
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn76.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn76 = value
					Me.SendPropertyChanged("cn76")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn77", DbType:="money")>  _
		Public Property cn77() As System.Nullable(Of Decimal)
			Get
				Return Me._cn77
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn77.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn77 = value
					Me.SendPropertyChanged("cn77")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn78", DbType:="money")>  _
		Public Property cn78() As System.Nullable(Of Decimal)
			Get
				Return Me._cn78
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn78.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn78 = value
					Me.SendPropertyChanged("cn78")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn79", DbType:="money")>  _
		Public Property cn79() As System.Nullable(Of Decimal)
			Get
				Return Me._cn79
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn79.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn79 = value
					Me.SendPropertyChanged("cn79")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn80", DbType:="money")>  _
		Public Property cn80() As System.Nullable(Of Decimal)
			Get
				Return Me._cn80
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn80.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn80 = value
					Me.SendPropertyChanged("cn80")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn81", DbType:="money")>  _
		Public Property cn81() As System.Nullable(Of Decimal)
			Get
				Return Me._cn81
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn81.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn81 = value
					Me.SendPropertyChanged("cn81")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn82", DbType:="money")>  _
		Public Property cn82() As System.Nullable(Of Decimal)
			Get
				Return Me._cn82
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn82.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn82 = value
					Me.SendPropertyChanged("cn82")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn83", DbType:="money")>  _
		Public Property cn83() As System.Nullable(Of Decimal)
			Get
				Return Me._cn83
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn83.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn83 = value
					Me.SendPropertyChanged("cn83")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn84", DbType:="money")>  _
		Public Property cn84() As System.Nullable(Of Decimal)
			Get
				Return Me._cn84
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn84.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn84 = value
					Me.SendPropertyChanged("cn84")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn85", DbType:="money")>  _
		Public Property cn85() As System.Nullable(Of Decimal)
			Get
				Return Me._cn85
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn85.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn85 = value
					Me.SendPropertyChanged("cn85")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn86", DbType:="money")>  _
		Public Property cn86() As System.Nullable(Of Decimal)
			Get
				Return Me._cn86
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn86.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn86 = value
					Me.SendPropertyChanged("cn86")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn87", DbType:="money")>  _
		Public Property cn87() As System.Nullable(Of Decimal)
			Get
				Return Me._cn87
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn87.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn87 = value
					Me.SendPropertyChanged("cn87")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn88", DbType:="money")>  _
		Public Property cn88() As System.Nullable(Of Decimal)
			Get
				Return Me._cn88
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn88.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn88 = value
					Me.SendPropertyChanged("cn88")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn89", DbType:="money")>  _
		Public Property cn89() As System.Nullable(Of Decimal)
			Get
				Return Me._cn89
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn89.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn89 = value
					Me.SendPropertyChanged("cn89")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn90", DbType:="money")>  _
		Public Property cn90() As System.Nullable(Of Decimal)
			Get
				Return Me._cn90
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn90.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn90 = value
					Me.SendPropertyChanged("cn90")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn91", DbType:="money")>  _
		Public Property cn91() As System.Nullable(Of Decimal)
			Get
				Return Me._cn91
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn91.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn91 = value
					Me.SendPropertyChanged("cn91")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn92", DbType:="money")>  _
		Public Property cn92() As System.Nullable(Of Decimal)
			Get
				Return Me._cn92
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn92.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn92 = value
					Me.SendPropertyChanged("cn92")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn93", DbType:="money")>  _
		Public Property cn93() As System.Nullable(Of Decimal)
			Get
				Return Me._cn93
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn93.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn93 = value
					Me.SendPropertyChanged("cn93")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn94", DbType:="money")>  _
		Public Property cn94() As System.Nullable(Of Decimal)
			Get
				Return Me._cn94
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn94.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn94 = value
					Me.SendPropertyChanged("cn94")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn95", DbType:="money")>  _
		Public Property cn95() As System.Nullable(Of Decimal)
			Get
				Return Me._cn95
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn95.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn95 = value
					Me.SendPropertyChanged("cn95")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn96", DbType:="money")>  _
		Public Property cn96() As System.Nullable(Of Decimal)
			Get
				Return Me._cn96
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn96.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn96 = value
					Me.SendPropertyChanged("cn96")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn97", DbType:="money")>  _
		Public Property cn97() As System.Nullable(Of Decimal)
			Get
				Return Me._cn97
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn97.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn97 = value
					Me.SendPropertyChanged("cn97")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn98", DbType:="money")>  _
		Public Property cn98() As System.Nullable(Of Decimal)
			Get
				Return Me._cn98
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn98.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn98 = value
					Me.SendPropertyChanged("cn98")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cn99", DbType:="money")>  _
		Public Property cn99() As System.Nullable(Of Decimal)
			Get
				Return Me._cn99
			End Get
			Set(value As System.Nullable(Of Decimal))
				If (Me._cn99.Equals(value) = false) Then
					Me.SendPropertyChanging
					Me._cn99 = value
					Me.SendPropertyChanged("cn99")
				End If
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="AccountsView_Coord", Storage:="_DbCoords", ThisKey:="AccountId", OtherKey:="ObjectID")>  _
		Public Property DbCoords() As EntitySet(Of Coord)
			Get
				Return Me._DbCoords
			End Get
			Set
				Me._DbCoords.Assign(value)
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="AccountsView_AccountAccountProduct", Storage:="_DbProducts", ThisKey:="AccountId", OtherKey:="AccountId")>  _
		Public Property DbProducts() As EntitySet(Of AccountAccountProduct)
			Get
				Return Me._DbProducts
			End Get
			Set
				Me._DbProducts.Assign(value)
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="AccountsView_AccountAccountType", Storage:="_DbTypes", ThisKey:="AccountId", OtherKey:="AccountId")>  _
		Public Property DbTypes() As EntitySet(Of AccountAccountType)
			Get
				Return Me._DbTypes
			End Get
			Set
				Me._DbTypes.Assign(value)
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="AccountsView_AccountDetailData", Storage:="_DbDetailDatas", ThisKey:="AccountId", OtherKey:="AccountId")>  _
		Public Property DbDetailDatas() As EntitySet(Of AccountDetailData)
			Get
				Return Me._DbDetailDatas
			End Get
			Set
				Me._DbDetailDatas.Assign(value)
			End Set
		End Property

		<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="AccountsView_AccountPermissions", Storage:="_AccountPermissions", ThisKey:="AccountId", OtherKey:="AccountID")>  _
		Public Property AccountPermissions() As EntitySet(Of AccountPermissions)
			Get
				Return Me._AccountPermissions
			End Get
			Set
				Me._AccountPermissions.Assign(value)
			End Set
		End Property

		Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

		Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

		Protected Overridable Sub SendPropertyChanging()
			If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
						= true) Then
				RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
			End If
		End Sub

		Protected Overridable Sub SendPropertyChanged(propertyName As String)
			If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
						= true) Then
				RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
			End If
		End Sub

		Private Sub attach_DbCoords(entity As Coord)
			Me.SendPropertyChanging
			entity.AccountsView = Me
		End Sub

		Private Sub detach_DbCoords(entity As Coord)
			Me.SendPropertyChanging
			entity.AccountsView = Nothing
		End Sub

		Private Sub attach_DbProducts(entity As AccountAccountProduct)
			Me.SendPropertyChanging
			entity.AccountsView = Me
		End Sub

		Private Sub detach_DbProducts(entity As AccountAccountProduct)
			Me.SendPropertyChanging
			entity.AccountsView = Nothing
		End Sub

		Private Sub attach_DbTypes(entity As AccountAccountType)
			Me.SendPropertyChanging
			entity.AccountsView = Me
		End Sub

		Private Sub detach_DbTypes(entity As AccountAccountType)
			Me.SendPropertyChanging
			entity.AccountsView = Nothing
		End Sub

		Private Sub attach_DbDetailDatas(entity As AccountDetailData)
			Me.SendPropertyChanging
			entity.AccountsView = Me
		End Sub

		Private Sub detach_DbDetailDatas(entity As AccountDetailData)
			Me.SendPropertyChanging
			entity.AccountsView = Nothing
		End Sub

		Private Sub attach_AccountPermissions(entity As AccountPermissions)
			Me.SendPropertyChanging
			entity.AccountsView = Me
		End Sub

		Private Sub detach_AccountPermissions(entity As AccountPermissions)
			Me.SendPropertyChanging
			entity.AccountsView = Nothing
		End Sub
	End Class
End Namespace
