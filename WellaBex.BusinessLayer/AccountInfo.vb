' Read-only account summary: id, name, owner, core and branch names, an optional country and a
' postal address. GetAccountInfo loads one account through DataPortal_Fetch with its country and
' the address of its branch row. Other code builds instances from reader rows, from an editable
' Account, or from just an id and owner. The address is either assigned eagerly through
' ReadAddressFromBranch or AssignAddress, or looked up on first read of Address. The
' addressAssigned flag makes sure that lookup happens at most once.
Imports Csla
Imports Csla.Data
Imports WellaBex.CommonData
Imports WellaBex.DataLayer

#Region " Account Info class "
<Serializable()> _
Partial Public Class AccountInfo
    Inherits ReadOnlyBase(Of AccountInfo)
    Implements IHasId
    Implements IAccountInfo

    <[Serializable]()> _
    Private Class Criteria
        Public ReadOnly AccountId As Guid

        Public Sub New(ByVal accountId As Guid)
            Me.AccountId = accountId
        End Sub

    End Class
    Private _accountId As Guid = Guid.Empty
    Private _name As String = String.Empty
    Private _coreName As String = String.Empty
    Private _branchName As String = String.Empty
    Private _ownerId As Guid = Guid.Empty

    Public ReadOnly Property CoreName() As String
        Get
            Return _coreName
        End Get
    End Property

    Public ReadOnly Property BranchName() As String
        Get
            Return _branchName
        End Get
    End Property

    ''' <summary>
    ''' Returns a new instance on every call, with Guid.Empty as id and empty strings.
    ''' </summary>
    Public Shared ReadOnly Property Empty() As AccountInfo
        Get
            Return New AccountInfo()
        End Get
    End Property


    Public ReadOnly Property AccountId() As Guid Implements IAccountInfo.AccountId, IHasId.Id
        Get
            Return _accountId
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return _name
        End Get
    End Property

    ''' <summary>
    ''' Matches against the name only.
    ''' </summary>
    Public Function ContainsText(ByVal text As String) As Boolean
        Return BizUtils.ContainsText(text, _name)
    End Function


    Protected Overrides Function GetIdValue() As Object
        Return _accountId
    End Function

    ''' <summary>
    ''' Partial instance with empty names and no country; reading Address on it triggers the lazy
    ''' lookup for the given id.
    ''' </summary>
    Public Shared Function FromIdAndOwner(ByVal id As Guid, ByVal ownerId As Guid) As AccountInfo
        Dim aInfo As New AccountInfo
        aInfo._accountId = id
        aInfo._ownerId = ownerId
        Return aInfo
    End Function

    Public ReadOnly Property OwnerId() As Guid
        Get
            Return _ownerId
        End Get
    End Property

    Public Shared Function GetAccountInfo(ByVal accountId As Guid) As AccountInfo
        ' Guid.Empty returns Nothing without touching the database.
        If accountId.Equals(Guid.Empty) Then
            Return Nothing
        End If

        Dim accInfo As AccountInfo = DataPortal.Fetch(Of AccountInfo)(New Criteria(accountId))

        ' When no account row exists, DataPortal_Fetch leaves the id at Guid.Empty. That differs
        ' from the requested id, so the caller gets Nothing instead of a blank object.
        If accInfo.AccountId <> accountId Then
            Return Nothing
        Else
            Return accInfo
        End If
    End Function

    Friend Sub New(ByVal dr As SafeDataReader)
        FetchObject(dr)
    End Sub

    Private Sub New()
        ' static creator
    End Sub

    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
        ' The account row is read with country columns; the branch query below runs whether or not
        ' the account row was found.
        Using reader As New SafeExclusiveDataReader(TAccounts.SelectOne(criteria.AccountId))
            If reader.Read() Then
                FetchObject(reader, "", AccountInfoFields.Country)
            End If
        End Using

        Using dr2 As New SafeExclusiveDataReader(TBranches.SelectByAccount(criteria.AccountId, True))
            ' Only the first branch row is used. With no branch, an empty address is assigned so
            ' Address does not query again.
            If (dr2.Read()) Then
                ReadAddressFromBranch(dr2)
            Else
                ReadAddressFromBranch(Nothing)
            End If
        End Using
    End Sub

    Private _address As ContactAddress
    Private addressAssigned As Boolean
    Public ReadOnly Property Address() As ContactAddress
        Get
            ' Looks up the address only when none is held and none was assigned, passing a single
            ' id and taking the first result or the default. The flag is then set, so an empty
            ' result is not retried.
            If (Not _address.HasValue AndAlso addressAssigned = False) Then
                _address = Accounts.ReadAddressesForAccounts(New Guid() {AccountId}). _
                    Select(Function(x) x.Value).FirstOrDefault()
                addressAssigned = True
            End If
            Return _address
        End Get
    End Property

    ''' <summary>
    ''' Setting the flag stops the Address getter from running its own lookup.
    ''' </summary>
    Friend Sub AssignAddress(ByVal address As ContactAddress)
        _address = address
        addressAssigned = True
    End Sub

    ''' <summary>
    ''' Takes the address of the branch row dr is on (branch rows keep the postal code in
    ''' "ZipCode"); with no row the account has no address, and Address does not look it up.
    ''' </summary>
    Friend Sub ReadAddressFromBranch(ByVal dr As SafeDataReader)
        If dr Is Nothing Then
            AssignAddress(New ContactAddress())
        Else
            AssignAddress(New ContactAddress(TAddress.Read(dr, "", True, AddressFormatVersion.Version0)))
        End If
    End Sub

    ''' <summary>
    ''' Copies the summary fields from an editable Account. The address is not copied, so it is
    ''' looked up on the first read of Address.
    ''' </summary>
    Public Sub New(ByVal acc As Account)
        _accountId = acc.AccountId
        _name = acc.Name
        _ownerId = acc.OwnerId
        _coreName = acc.CoreName
        _branchName = acc.BranchName
        _countryInfo = acc.CountryInfo
    End Sub

    Private Overloads Sub FetchObject(ByVal dr As SafeDataReader)
        ' Minimal fields: no country columns are read, so CountryInfo stays at its default.
        FetchObject(dr, "", AccountInfoFields.Minimal)
    End Sub
    Private _countryInfo As CountryInfo
    Public ReadOnly Property CountryInfo() As CountryInfo
        Get
            Return _countryInfo
        End Get
    End Property
    ''' <summary>
    ''' AccountId is read without the prefix while the other columns use it. Fields is tested as bit
    ''' flags, so passing Country, alone or combined with other flags, adds the Country and
    ''' CountryName columns. A Nothing name becomes "", and AccountClassInfo.ReadCoreName is handed
    ''' the reader, the prefix and the core and branch name fields.
    ''' </summary>
    Private Overloads Sub FetchObject(ByVal dr As SafeDataReader, ByVal prefix As String, ByVal fields As AccountInfoFields)
        _accountId = dr.GetGuid("AccountId")
        _name = dr.GetString(prefix & "Name")
        _ownerId = dr.GetGuid(prefix & "OwnerId")
        If (fields And AccountInfoFields.Country) = AccountInfoFields.Country Then
            _countryInfo = New CountryInfo With {
            .Code = dr.GetString(prefix & "Country"),
            .Name = dr.GetString(prefix & "CountryName")
            }
        End If
        If (_name Is Nothing) Then
            _name = ""
        End If
        AccountClassInfo.ReadCoreName(dr, prefix, _coreName, _branchName)
    End Sub

    Public Sub New(ByVal dr As SafeDataReader, ByVal prefix As String)
        Me.New(dr, prefix, AccountInfoFields.Minimal)
    End Sub
    Public Sub New(ByVal dr As SafeDataReader, ByVal prefix As String, ByVal fields As AccountInfoFields)
        FetchObject(dr, prefix, fields)
    End Sub


    Public Overrides Function ToString() As String
        Return _name
    End Function


End Class
#End Region
