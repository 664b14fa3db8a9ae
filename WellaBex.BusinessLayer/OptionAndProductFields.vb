' Defines the CSLA business objects for account products and account option fields, each loaded
' from and saved to its table class in the data layer. AccountProduct and AccountOptionField are
' editable objects. They fill themselves either from an already positioned SafeDataReader or
' through DataPortal create, fetch and delete calls, and each call is routed to the DataPortal_
' method whose Criteria type matches. On save, FillParameters copies the fields onto a table
' object before Insert or Update runs, so the two paths write the same columns. AccountProductInfo
' and AccountProductList are read-only snapshots of the same product rows, and the list adds a
' lazily built Guid index. AccountOptionFieldList holds editable option fields and can return a
' sorted copy.
Imports System.ComponentModel
Imports Csla.Validation
Imports Csla
Imports Csla.Data
Imports WellaBex.CommonData
Imports WellaBex.DataLayer

''' <summary>
''' AccountProduct Business Object
''' </summary>
<Serializable()> _
Public Class AccountProduct
    Inherits CslaBusinessBase(Of AccountProduct)
    Implements ICharacteristic
    Implements WellaBex.CommonData.IHasAuditInfo
    Implements IOrderedEditableDetail, IOrderedSelection

#Region "Business Methods"

#Region "Properties"

    ''' <summary>
    ''' Primary key. It stays Guid.Empty until DataPortal_Create assigns a new Guid, or until a
    ''' fetch or the Info-copying constructor sets it. The DataObjectField attribute marks it as key
    ''' and identity for data-bound designers.
    ''' </summary>
    Private _accountProductId As Guid = Guid.Empty
    <System.ComponentModel.DataObjectField(True, True)> _
    Public ReadOnly Property AccountProductId() As Guid
        Get
            Return _accountProductId
        End Get
    End Property

    Private _name As String = String.Empty
    Public Property Name() As String Implements ICharacteristic.Name
        Get
            Return _name
        End Get
        Set(ByVal Value As String)
            ' Nothing is stored as an empty string, so the getter never hands Nothing to callers
            ' or to FillParameters.
            If Value Is Nothing Then Value = String.Empty
            ' PropertyHasChanged runs only on a real change. In CSLA it marks the object dirty,
            ' rechecks the rules for Name and raises change notification, so assigning the current
            ' value leaves IsDirty as it was.
            If Not _name = Value Then
                _name = Value
                PropertyHasChanged("Name")
            End If
        End Set
    End Property

    Private _description As String = String.Empty
    Public Property Description() As String Implements ICharacteristic.Description, IOrderedEditableDetail.Description
        Get
            Return _description
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = String.Empty
            If Not _description = Value Then
                _description = Value
                PropertyHasChanged("Description")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Held as Integer, but FetchObject reads the stored column with GetInt16, so loaded values are
    ''' always in the 16-bit range.
    ''' </summary>
    Private _order As Integer = 0
    Public Property Order() As Integer Implements IOrderedSelection.Order, IOrderedEditableDetail.Order
        Get
            Return _order
        End Get
        Set(ByVal Value As Integer)
            If _order <> Value Then
                _order = Value
                PropertyHasChanged("Order")
            End If
        End Set
    End Property

    Private _enabled As Boolean = True
    Public Property Enabled() As Boolean Implements IOrderedSelection.Enabled, IOrderedEditableDetail.Enabled
        Get
            Return _enabled
        End Get
        Set(ByVal Value As Boolean)
            If _enabled <> Value Then
                _enabled = Value
                PropertyHasChanged("Enabled")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Audit timestamps are set only by FetchObject, which reads them as UTC. On a created or
    ''' Info-copied object they keep the DateTime default.
    ''' </summary>
    Private _creationDate As DateTime
    Public ReadOnly Property CreationDate() As DateTime Implements CommonData.IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property

    Private _lastEditDate As DateTime
    Public ReadOnly Property LastEditDate() As DateTime Implements CommonData.IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property

#End Region  'Properties

    ''' <summary>
    ''' CSLA uses this value as the object's identity for equality and hashing, so two instances
    ''' with the same id compare equal.
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object
        Return _accountProductId
    End Function

    'Begin CustomRulesSection
#Region "CustomRules"

    ''' <summary>
    ''' Per-instance rule hook, currently empty. AddInstanceBusinessRules calls it for each object,
    ''' unlike AddBusinessRules, which registers rules shared by the type.
    ''' </summary>
    Private Sub AddCustomRules()
    End Sub

#End Region
    'EndCustomRulesSection

    Private Sub AddSharedCustomRules()
    End Sub

    'Begin CustomRulesSection
    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub
    'End CustomRulesSection

    Private Sub AddSharedCommonRules()
        ' Name must be non-empty and at most 32 characters, and Description at most 1024, with
        ' empty allowed. For example, a 33-character Name breaks the second rule, IsValid turns
        ' False and CSLA refuses to save the object.
        ValidationRules.AddRule( _
            AddressOf CommonRules.StringRequired, "Name")

        ValidationRules.AddRule( _
            AddressOf CommonRules.StringMaxLength, _
            New CommonRules.MaxLengthRuleArgs("Name", 32))

        ValidationRules.AddRule( _
            AddressOf CommonRules.StringMaxLength, _
            New CommonRules.MaxLengthRuleArgs("Description", 1024))

    End Sub

    ''' <summary>
    ''' CSLA runs this once per type, so the common rules are shared by every AccountProduct
    ''' instance.
    ''' </summary>
    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
        AddSharedCustomRules()
    End Sub

#Region "Shared Methods"

    ''' <summary>
    ''' Builds an editable child from a read-only snapshot without a database call. The audit dates
    ''' are not copied and rules are not checked here. The object keeps CSLA's default new state, so
    ''' it counts as not yet saved.
    ''' </summary>
    Public Sub New(ByVal source As AccountProductInfo)
        MyBase.MarkAsChild()
        _accountProductId = source.AccountProductId
        _name = source.Name
        _description = source.Description
        _order = source.Order
        _enabled = source.Enabled
    End Sub

    ''' <summary>
    ''' DataPortal needs a non-public parameterless constructor to create instances for Create and
    ''' Fetch.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Used when a parent reads many rows. The reader must already be positioned on a row, and the
    ''' object is marked as a child so it is saved through its parent rather than by Save.
    ''' </summary>
    Private Sub New(ByVal reader As SafeDataReader)
        MarkAsChild() 'Tell CSLA this object will always be a child
        FetchObject(reader)
    End Sub

    ''' <summary>
    ''' DataPortal.Create runs DataPortal_Create locally, which gives the object a new Guid and runs
    ''' the rules. Passing isChild = True makes it a child that is saved through a parent
    ''' collection.
    ''' </summary>
    Public Shared Function NewAccountProduct(ByVal isChild As Boolean) As AccountProduct
        Dim c As AccountProduct = DataPortal.Create(Of AccountProduct)(Nothing)
        If isChild Then c.MarkAsChild() 'Tell CSLA this object will always be a child
        Return c
    End Function

    Friend Shared Function GetAccountProduct(ByVal reader As SafeDataReader) As AccountProduct
        Return New AccountProduct(reader)
    End Function

    ''' <summary>
    ''' Root fetch by id. The Criteria type makes DataPortal pick the Criteria overload of
    ''' DataPortal_Fetch.
    ''' </summary>
    Public Shared Function GetAccountProduct(ByVal accountProductId As Guid) As AccountProduct
        Return DataPortal.Fetch(Of AccountProduct)(New Criteria(accountProductId))
    End Function

    ''' <summary>
    ''' Deletes the row by id straight through DataPortal_Delete, without loading the object first.
    ''' </summary>
    Public Shared Sub DeleteAccountProduct(ByVal accountProductId As Guid)
        DataPortal.Delete(New Criteria(accountProductId))
    End Sub

#End Region

#Region "Command Bus"

    <RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal criteria As Object)
        ' Keeps an id that is already set. On a fresh instance the id is always empty, so a new
        ' Guid is assigned. CheckRules then runs at once, so a new product is invalid until Name
        ' is filled in.
        If _accountProductId = Guid.Empty Then
            _accountProductId = System.Guid.NewGuid
        End If
        ValidationRules.CheckRules()
    End Sub

    ''' <summary>
    ''' Loads the single row for the id, fills the fields and marks the object as stored. It then
    ''' runs the rules so IsValid reflects the loaded data.
    ''' </summary>
    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Criteria)
        Using dr As New SafeExclusiveDataReader( _
                    TAccountProducts.SelectOne(criteria.AccountProductId))
            dr.Read()
            FetchObject(dr)
            ValidationRules.CheckRules()
        End Using
    End Sub

    ''' <summary>
    ''' Column names here must match those returned by the table's select methods. MarkOld turns the
    ''' object into an already-stored, clean one, so a later save becomes an Update rather than an
    ''' Insert.
    ''' </summary>
    Private Sub FetchObject(ByVal dr As SafeDataReader)
        _accountProductId = dr.GetGuid("AccountProductId")
        _name = dr.GetString("Name")
        _description = dr.GetString("Description")
        _order = dr.GetInt16("Order")
        _enabled = dr.GetBoolean("Enabled")
        _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
        _creationDate = dr.GetDateTimeUtc("CreationDate")
        MarkOld(True)
    End Sub

    ''' <summary>
    ''' FillParameters must run before Insert. Afterwards the id is read back from the table object,
    ''' so any id settled by the data layer replaces the local Guid.
    ''' </summary>
    Protected Overrides Sub DataPortal_Insert()
        Dim accountProductTable As New TAccountProducts
        FillParameters(accountProductTable)
        accountProductTable.Insert(Me)
        _accountProductId = accountProductTable.AccountProductId()
    End Sub

    ''' <summary>
    ''' Skips the database entirely when nothing has changed since the fetch or the last save.
    ''' </summary>
    Protected Overrides Sub DataPortal_Update()
        If IsDirty Then
            Dim accountProductTable As New TAccountProducts
            FillParameters(accountProductTable)
            accountProductTable.Update(Me)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same delete path as the shared DeleteAccountProduct, keyed by this object's current
    ''' id.
    ''' </summary>
    Protected Overrides Sub DataPortal_DeleteSelf()
        DataPortal_Delete(New Criteria(_accountProductId))
    End Sub

    Private Overloads Sub DataPortal_Delete(ByVal criteria As Criteria)
        TAccountProducts.Delete(criteria.AccountProductId)
    End Sub

    ''' <summary>
    ''' Deletes the row only for a clean, already-stored object, then marks it new so a later save
    ''' inserts it again with the same id. For example, a fetched, unchanged product loses its row
    ''' and gets IsNew True, while an edited one is left untouched.
    ''' </summary>
    Friend Sub DeleteSelf(ByVal accountProducts As AccountProducts)
        ' only an unchanged, already saved object is deleted
        If IsDirty Then Return
        If IsNew Then Return

        'self destruct content 
        DataPortal_DeleteSelf()
        'tell CSLA we are new now
        MarkNew()
    End Sub

    ''' <summary>
    ''' Shared by Insert and Update so both write the same set of columns. The audit dates are not
    ''' among them.
    ''' </summary>
    Private Sub FillParameters(ByVal accountProductTable As TAccountProducts)
        accountProductTable.Name = _name
        accountProductTable.Description = _description
        accountProductTable.Order = _order
        accountProductTable.Enabled = _enabled
        accountProductTable.AccountProductId = _accountProductId
    End Sub

    ''' <summary>
    ''' Returns the name so bound list controls and combo boxes display it.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _name
    End Function

    Public Function GetId() As System.Guid Implements ICharacteristic.GetId
        Return _accountProductId
    End Function

    ''' <summary>
    ''' Private explicit implementation, reachable only through IHasName. It returns the same value
    ''' as Name.
    ''' </summary>
    Private ReadOnly Property IHasName_Name() As String Implements IHasName.Name
        Get
            Return _name
        End Get
    End Property

    ''' <summary>
    ''' Returns the same Guid as AccountProductId, GetId and GetIdValue.
    ''' </summary>
    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return _accountProductId
        End Get
    End Property

#End Region 'Command bus

#Region "Criteria"

    ''' <summary>
    ''' Serializable because DataPortal may send it across a remote boundary. Its type decides which
    ''' DataPortal_Fetch or DataPortal_Delete overload handles the call.
    ''' </summary>
    <Serializable()> _
    Private Class Criteria
        Public ReadOnly AccountProductId As Guid
        Public Sub New(ByVal accountProductId As Guid)
            Me.AccountProductId = accountProductId
        End Sub

    End Class

#End Region 'Criteria

#End Region 'Business methods

End Class 'AccountProduct

''' <summary>
''' AccountProductInfo ReadOnly Object
''' </summary>
<Serializable()> _
Public Class AccountProductInfo
    Inherits ReadOnlyBase(Of AccountProductInfo)
    Implements IFormattable
    Implements IOrderedSelection
    Implements IHasId


#Region "ReadOnly Properties"

    ''' <summary>
    ''' Read-only key, filled only by FetchObject.
    ''' </summary>
    Private _accountProductId As Guid = Guid.Empty
    <System.ComponentModel.DataObjectField(True, True)> _
    Public ReadOnly Property AccountProductId() As Guid
        Get
            Return _accountProductId
        End Get
    End Property

    Private _name As String = String.Empty
    Public ReadOnly Property Name() As String Implements IHasName.Name
        Get
            Return _name
        End Get
    End Property

    Private _description As String = String.Empty
    Public ReadOnly Property Description() As String
        Get
            Return _description
        End Get
    End Property

    Private _order As Integer = 0
    Public ReadOnly Property Order() As Integer Implements IOrderedSelection.Order
        Get
            Return _order
        End Get
    End Property

    Private _enabled As Boolean = True
    Public ReadOnly Property Enabled() As Boolean Implements IOrderedSelection.Enabled
        Get
            Return _enabled
        End Get
    End Property

    Public ReadOnly Property Id() As Guid Implements IHasId.Id
        Get
            Return _accountProductId
        End Get
    End Property

#End Region  'ReadOnly Properties

    ''' <summary>
    ''' Compares all five exposed values one by one, so two snapshots of the same row with any
    ''' edited field differ. The info argument must not be Nothing.
    ''' </summary>
    Public Overloads Function SameAs(ByVal info As AccountProductInfo) As Boolean
        Return (info.Description = Description _
                 AndAlso info.Enabled = Enabled _
                 AndAlso info.Name = Name _
                 AndAlso info.Order = Order _
                 AndAlso info.Id = Id)
    End Function

#Region "Shared Methods"

    Protected Overloads Overrides Function GetIdValue() As Object
        Return _accountProductId
    End Function

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Used by AccountProductList.Fetch with a reader already positioned on a row. No child marking
    ''' is needed for a read-only object.
    ''' </summary>
    Friend Sub New(ByVal reader As SafeDataReader)
        FetchObject(reader)
    End Sub

    ''' <summary>
    ''' Rejects Guid.Empty before any data portal call. The parameter name is used as the exception
    ''' message.
    ''' </summary>
    Friend Shared Function GetAccountProductInfo(ByVal accountProductId As Guid) As AccountProductInfo
        If accountProductId.Equals(Guid.Empty) Then
            Throw New ArgumentException("accountProductId")
        End If
        Return DataPortal.Fetch(Of AccountProductInfo)(New Criteria(accountProductId))
    End Function

#End Region

#Region "Command Bus"

    ''' <summary>
    ''' Same single-row query as AccountProduct, but without a rules check, because read-only
    ''' objects carry no validation.
    ''' </summary>
    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Criteria)
        Using dr As New SafeExclusiveDataReader( _
                    TAccountProducts.SelectOne(criteria.AccountProductId))
            dr.Read()
            FetchObject(dr)
        End Using
    End Sub

    ''' <summary>
    ''' Reads the same columns as AccountProduct.FetchObject except the audit dates.
    ''' </summary>
    Private Sub FetchObject(ByVal dr As SafeDataReader)
        _accountProductId = dr.GetGuid("AccountProductId")
        _name = dr.GetString("Name")
        _description = dr.GetString("Description")
        _order = dr.GetInt16("Order")
        _enabled = dr.GetBoolean("Enabled")
    End Sub

    ''' <summary>
    ''' Ignores both the format and the provider, so any formatted output of the object is just its
    ''' name.
    ''' </summary>
    Private Function IFormattable_ToString(ByVal format As String, ByVal formatProvider As System.IFormatProvider) As String Implements System.IFormattable.ToString
        Return _name
    End Function

#End Region 'Command bus

#Region "Criteria"

    <Serializable()> _
    Private Class Criteria
        Public ReadOnly AccountProductId As Guid
        Public Sub New(ByVal accountProductId As Guid)
            Me.AccountProductId = accountProductId
        End Sub

    End Class

#End Region 'Criteria

End Class 'AccountProductInfo

''' <summary>
''' AccountProductList ReadOnly Collection
''' </summary>
<Serializable()> _
Public Class AccountProductList
    Inherits CslaReadOnlyCollection(Of AccountProductList, AccountProductInfo)


#Region "Properties"

#Region "Indexers"

    ''' <summary>
    ''' Not serialized, so after deserialization it starts as Nothing and is rebuilt on first use.
    ''' NotUndoable keeps it out of CSLA undo snapshots.
    ''' </summary>
    <NonSerialized(), NotUndoable()> _
    Private dictIndexer As Dictionary(Of Guid, AccountProductInfo) = Nothing


    ''' <summary>
    ''' Builds the Guid map on first lookup, then answers from it. If two items share an id, the
    ''' later one wins, and an unknown id returns Nothing. For example, a list of three products
    ''' with distinct ids gets a three-entry map on the first call, and later calls skip the loop.
    ''' </summary>
    Default ReadOnly Property Item(ByVal id As Guid) As AccountProductInfo
        Get
            If dictIndexer Is Nothing Then
                dictIndexer = New Dictionary(Of Guid, AccountProductInfo)

                For Each prospectInfo As AccountProductInfo In Me
                    dictIndexer(prospectInfo.AccountProductId) = prospectInfo
                Next

            End If

            If dictIndexer.ContainsKey(id) Then
                Return dictIndexer(id)
            Else : Return Nothing
            End If
        End Get
    End Property

#End Region 'Indexers 

#End Region  'Properties

    ''' <summary>
    ''' Order-insensitive equality. The counts must match, then every item here must find an equal
    ''' item by id in l. For example, the same two products in reverse order give True. ToDictionary
    ''' throws if l holds duplicate ids.
    ''' </summary>
    Public Overloads Function SameAs(ByVal l As AccountProductList) As Boolean

        If Count <> l.Count Then Return False

        Dim accountProductDict As Dictionary(Of Guid, AccountProductInfo)
        accountProductDict = l.ToDictionary(Function(x) x.AccountProductId)
        For Each productItem As AccountProductInfo In Me
            ' If we can't find the productItem or have found out that property values are different then these lists are not the same.
            If Not accountProductDict.ContainsKey(productItem.AccountProductId) OrElse Not accountProductDict(productItem.AccountProductId).SameAs(productItem) Then
                Return False
            End If
        Next

        Return True


    End Function

    ''' <summary>
    ''' VB Select Case does not fall through, so only a Reset clears the index. ItemAdded and
    ''' ItemDeleted reach empty cases and leave the map as it was.
    ''' </summary>
    Protected Overrides Sub OnListChanged(ByVal e As System.ComponentModel.ListChangedEventArgs)
        Select Case e.ListChangedType

            Case ListChangedType.ItemAdded
            Case ListChangedType.ItemDeleted
            Case ListChangedType.Reset
                dictIndexer = Nothing

        End Select
        MyBase.OnListChanged(e)
    End Sub

#Region "Shared Methods"

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Lifts the read-only flag so Add is allowed, then restores it so callers cannot change the
    ''' copy.
    ''' </summary>
    Private Sub New(ByVal list As IEnumerable(Of AccountProductInfo))
        IsReadOnly = False

        For Each item As AccountProductInfo In list
            Me.Add(item)
        Next

        IsReadOnly = True
    End Sub

    ''' <summary>
    ''' The Nothing criteria selects the Object overload of DataPortal_Fetch, which loads every
    ''' product row.
    ''' </summary>
    Public Shared Function GetAccountProductList() As AccountProductList
        Return DataPortal.Fetch(Of AccountProductList)(Nothing)
    End Function

    ''' <summary>
    ''' The AccountCriteria type selects the overload that loads only the rows for one account.
    ''' </summary>
    Public Shared Function GetAccountProductListForAccount(ByVal accountId As Guid) As AccountProductList
        Return DataPortal.Fetch(Of AccountProductList)(New AccountCriteria(accountId))
    End Function

#End Region

#Region "Data Access"

#Region "Command Bus"

    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Object)
        Using dr As New SafeExclusiveDataReader(TAccountProducts.SelectAll)
            Fetch(dr)
        End Using
    End Sub

    Private Overloads Sub DataPortal_Fetch(ByVal criteria As AccountCriteria)
        Using dr As New SafeExclusiveDataReader( _
                    TAccountProducts.SelectForAccount(criteria.AccountId))
            Fetch(dr)
        End Using
    End Sub

    ''' <summary>
    ''' StartFetch and EndFetch bracket the load loop. Each row becomes one AccountProductInfo,
    ''' added in reader order.
    ''' </summary>
    Private Sub Fetch(ByVal reader As SafeDataReader)
        StartFetch()

        While reader.Read
            Dim val As New AccountProductInfo(reader)
            Add(val)
        End While

        EndFetch()
    End Sub

#End Region  'Command bus

#End Region  'Data Access

#Region "Criteria"

    ''' <summary>
    ''' Criteria type for the per-account fetch, serializable so DataPortal can send it.
    ''' </summary>
    <Serializable()> _
    Private Class AccountCriteria
        Public ReadOnly AccountId As Guid
        Public Sub New(ByVal accountId As Guid)
            Me.AccountId = accountId
        End Sub

    End Class

#End Region 'Criteria

End Class 'AccountProductList 

<Serializable()> _
 Public Class AccountOptionField
    Inherits CslaBusinessBase(Of AccountOptionField)
    Implements ICustomField
    Implements WellaBex.CommonData.IHasAuditInfo
#Region "Business Methods"

#Region "Properties"

    ''' <summary>
    ''' Unlike AccountProduct, the key has a public setter. Setting it does not call
    ''' PropertyHasChanged, so it does not mark the object dirty.
    ''' </summary>
    Private _accountOptionFieldId As Guid = Guid.Empty
    <System.ComponentModel.DataObjectField(True, True)> _
    Public Property AccountOptionFieldId() As Guid
        Get
            Return _accountOptionFieldId
        End Get
        Set(ByVal value As Guid)
            _accountOptionFieldId = value
        End Set
    End Property

    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return _accountOptionFieldId
        End Get
    End Property

    Private ReadOnly Property IHasName_Name() As String Implements IHasName.Name
        Get
            Return _name
        End Get
    End Property

    Private _name As String = String.Empty
    Public Property Name() As String Implements ICustomField.Name
        Get
            Return _name
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = String.Empty
            If Not _name = Value Then
                _name = Value
                PropertyHasChanged("Name")
            End If
        End Set
    End Property

    ''' <summary>
    ''' DataType is required and limited to 25 characters by AddSharedCommonRules. DropDownValues
    ''' has no length rule.
    ''' </summary>
    Private _dataType As String = String.Empty
    Public Property DataType() As String Implements ICustomField.DataType
        Get
            Return _dataType
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = String.Empty
            If Not _dataType = Value Then
                _dataType = Value
                PropertyHasChanged("DataType")
            End If
        End Set
    End Property

    Private _dataFormat As String = String.Empty
    Public Property DataFormat() As String Implements ICustomField.DataFormat
        Get
            Return _dataFormat
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = String.Empty
            If Not _dataFormat = Value Then
                _dataFormat = Value
                PropertyHasChanged("DataFormat")
            End If
        End Set
    End Property

    Private _dropDownValues As String = String.Empty
    Public Property DropDownValues() As String Implements ICustomField.DropDownValues
        Get
            Return _dropDownValues
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = String.Empty
            If Not _dropDownValues = Value Then
                _dropDownValues = Value
                PropertyHasChanged("DropDownValues")
            End If
        End Set
    End Property

    Private _description As String = String.Empty
    Public Property Description() As String Implements ICustomField.Description
        Get
            Return _description
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = String.Empty
            If Not _description = Value Then
                _description = Value
                PropertyHasChanged("Description")
            End If
        End Set
    End Property

    Private _order As Integer = 0
    Public Property Order() As Integer Implements ICustomField.Order
        Get
            Return _order
        End Get
        Set(ByVal Value As Integer)
            If _order <> Value Then
                _order = Value
                PropertyHasChanged("Order")
            End If
        End Set
    End Property

    Private _enabled As Boolean = True
    Public Property Enabled() As Boolean Implements ICustomField.Enabled
        Get
            Return _enabled
        End Get
        Set(ByVal Value As Boolean)
            If _enabled <> Value Then
                _enabled = Value
                PropertyHasChanged("Enabled")
            End If
        End Set
    End Property

#End Region  'Properties

    Protected Overrides Function GetIdValue() As Object
        Return _accountOptionFieldId
    End Function

#Region "CustomRules"

    Private Sub AddCustomRules()
    End Sub
    Private Sub AddSharedCustomRules()
    End Sub
    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub
#End Region

    ''' <summary>
    ''' Name is required, max 32; DataType required, max 25; DataFormat max 50; Description max
    ''' 1024. DataFormat, DropDownValues and Description may be empty.
    ''' </summary>
    Private Sub AddSharedCommonRules()
        ValidationRules.AddRule( _
            AddressOf CommonRules.StringRequired, "Name")

        ValidationRules.AddRule( _
            AddressOf CommonRules.StringMaxLength, _
            New CommonRules.MaxLengthRuleArgs("Name", 32))

        ValidationRules.AddRule( _
            AddressOf CommonRules.StringRequired, "DataType")

        ValidationRules.AddRule( _
            AddressOf CommonRules.StringMaxLength, _
            New CommonRules.MaxLengthRuleArgs("DataType", 25))

        ValidationRules.AddRule( _
            AddressOf CommonRules.StringMaxLength, _
            New CommonRules.MaxLengthRuleArgs("DataFormat", 50))

        ValidationRules.AddRule( _
            AddressOf CommonRules.StringMaxLength, _
            New CommonRules.MaxLengthRuleArgs("Description", 1024))
    End Sub

    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
        AddSharedCustomRules()
    End Sub

#Region "Shared Methods"

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Child constructor for the collection's Fetch. The reader must be positioned on a row, and
    ''' FetchObject marks the object as stored.
    ''' </summary>
    Friend Sub New(ByVal reader As SafeDataReader)
        MarkAsChild()
        FetchObject(reader)
    End Sub

    ''' <summary>
    ''' Creates a root object with a new Guid, already validated, so it is invalid until Name and
    ''' DataType are set.
    ''' </summary>
    Public Shared Function NewAccountOptionField() As AccountOptionField
        Return DataPortal.Create(Of AccountOptionField)(Nothing)
    End Function

    Friend Shared Function GetAccountOptionField(ByVal reader As SafeDataReader) As AccountOptionField
        Return New AccountOptionField(reader)
    End Function

    ''' <summary>
    ''' DataPortal_Fetch fills fields only when a row is read, so a missing id leaves the key at
    ''' Guid.Empty. The mismatch then returns Nothing. For example, requesting an unknown id X
    ''' yields an object with Guid.Empty, which is not equal to X, so the caller gets Nothing.
    ''' </summary>
    Public Shared Function GetAccountOptionField(ByVal accountOptionFieldId As Guid) As AccountOptionField
        Dim val As AccountOptionField = DataPortal.Fetch(Of AccountOptionField)(New Criteria(accountOptionFieldId))

        If Not val.AccountOptionFieldId = accountOptionFieldId Then
            val = Nothing
        End If

        Return val
    End Function

    Public Shared Sub DeleteAccountOptionField(ByVal accountOptionFieldId As Guid)
        DataPortal.Delete(New Criteria(accountOptionFieldId))
    End Sub

#End Region

#Region "Command bus"

    ''' <summary>
    ''' Runs locally with no database call. It assigns a Guid if none is set, then checks the rules.
    ''' </summary>
    <RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal criteria As Object)
        If _accountOptionFieldId = Guid.Empty Then
            _accountOptionFieldId = System.Guid.NewGuid
        End If
        ValidationRules.CheckRules()
    End Sub

    ''' <summary>
    ''' The Read guard leaves the object blank when no row matches. GetAccountOptionField relies on
    ''' that blank id.
    ''' </summary>
    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Criteria)
        Using dr As New SafeExclusiveDataReader( _
                    TAccountOptionFields.SelectOne(criteria.AccountOptionFieldId))
            If dr.Read Then
                FetchObject(dr)
                ValidationRules.CheckRules()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Audit timestamps set only by FetchObject, as UTC, and never written back by FillParameters.
    ''' </summary>
    Private _creationDate As DateTime
    Public ReadOnly Property CreationDate() As DateTime Implements CommonData.IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property

    Private _lastEditDate As DateTime
    Public ReadOnly Property LastEditDate() As DateTime Implements CommonData.IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property

    Private Sub FetchObject(ByVal dr As SafeDataReader)
        _accountOptionFieldId = dr.GetGuid("AccountOptionFieldId")
        _name = dr.GetString("Name")
        _dataType = dr.GetString("DataType")
        _dataFormat = dr.GetString("DataFormat")
        _dropDownValues = dr.GetString("DropDownValues")
        _description = dr.GetString("Description")
        _order = dr.GetInt16("Order")
        _enabled = dr.GetBoolean("Enabled")
        _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
        _creationDate = dr.GetDateTimeUtc("CreationDate")
        MarkOld(True)
    End Sub

    ''' <summary>
    ''' FillParameters must run before Insert. The id is read back afterwards so the object carries
    ''' the key held by the table object.
    ''' </summary>
    Protected Overrides Sub DataPortal_Insert()
        Dim optionFieldTable As New TAccountOptionFields
        FillParameters(optionFieldTable)
        optionFieldTable.Insert(Me)
        _accountOptionFieldId = optionFieldTable.AccountOptionFieldId
    End Sub

    ''' <summary>
    ''' Writes only when something changed, so saving an unchanged field does no database work.
    ''' </summary>
    Protected Overrides Sub DataPortal_Update()
        If IsDirty Then
            Dim optionFieldTable As New TAccountOptionFields
            FillParameters(optionFieldTable)
            optionFieldTable.Update(Me)
        End If
    End Sub

    Protected Overrides Sub DataPortal_DeleteSelf()
        DataPortal_Delete(New Criteria(_accountOptionFieldId))
    End Sub

    Private Overloads Sub DataPortal_Delete(ByVal criteria As Criteria)
        ' Unlike AccountProduct, the delete also passes Settings.DelArgs for this object type.
        TAccountOptionFields.Delete(criteria.AccountOptionFieldId, Settings.DelArgs(ObjectTypeID.AccountOptionFieldID))
    End Sub

    ''' <summary>
    ''' Shared by Insert and Update so both write the same eight columns. The key is copied last,
    ''' together with the other values.
    ''' </summary>
    Private Sub FillParameters(ByVal optionFieldTable As TAccountOptionFields)
        optionFieldTable.Name = _name
        optionFieldTable.DataType = _dataType
        optionFieldTable.DataFormat = _dataFormat
        optionFieldTable.DropDownValues = _dropDownValues
        optionFieldTable.Description = _description
        optionFieldTable.Order = _order
        optionFieldTable.Enabled = _enabled

        optionFieldTable.AccountOptionFieldId = _accountOptionFieldId

    End Sub

#End Region  'Command bus

#Region "Criteria"

    ''' <summary>
    ''' Serializable Criteria type that routes DataPortal fetch and delete calls to the overloads
    ''' taking Criteria.
    ''' </summary>
    <Serializable()> _
    Private Class Criteria
        Public ReadOnly AccountOptionFieldId As Guid
        Public Sub New(ByVal accountOptionFieldId As Guid)
            Me.AccountOptionFieldId = accountOptionFieldId
        End Sub

    End Class

#End Region 'Criteria

#End Region 'Business methods

End Class 'AccountOptionField

<Serializable()> _
Public Class AccountOptionFieldList
    Inherits CslaBusinessCollectionBase(Of AccountOptionFieldList, AccountOptionField)


#Region "Properties"

#Region "Methods"

    ''' <summary>
    ''' Linear scan by key, so each call costs one pass over the list.
    ''' </summary>
    Public Function Contains(ByVal Id As Guid) As Boolean
        For Each field As AccountOptionField In Me
            If field.AccountOptionFieldId = Id Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Returns the first field whose key matches, or Nothing if none does.
    ''' </summary>
    Public Function GetItem(ByVal Id As Guid) As AccountOptionField
        For Each field As AccountOptionField In Me
            If field.AccountOptionFieldId = Id Then
                Return field
            End If
        Next

        Return Nothing
    End Function

#End Region 'Methods

#End Region  'Properties

#Region "Shared Methods"

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Adds the given fields in enumeration order. AccountOptionField is a class, so the new list
    ''' holds the same instances and does not copy them.
    ''' </summary>
    Private Sub New(ByVal list As IEnumerable(Of AccountOptionField))
        For Each field As AccountOptionField In list
            Me.Add(field)
        Next
    End Sub

    Public Shared Function GetOptionFieldList() As AccountOptionFieldList
        Return DataPortal.Fetch(Of AccountOptionFieldList)(Nothing)
    End Function

    ''' <summary>
    ''' SortedBindingList gives a sorted view over this list. The new list contains the same field
    ''' objects in that order, so edits made through either list affect both.
    ''' </summary>
    Public Function GetSortedOptionFieldList(ByVal propertyName As String, ByVal direction As System.ComponentModel.ListSortDirection) As AccountOptionFieldList
        Dim sorter As New SortedBindingList(Of AccountOptionField)(Me)
        sorter.ApplySort(propertyName, direction)
        Return New AccountOptionFieldList(sorter)
    End Function

#End Region

#Region "Command Bus"

    ''' <summary>
    ''' Loads every option field row. GetOptionFieldList passes Nothing, which selects this Object
    ''' overload.
    ''' </summary>
    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Object)
        Using dr As New SafeExclusiveDataReader(TAccountOptionFields.SelectAll)
            Fetch(dr)
        End Using
    End Sub


    ''' <summary>
    ''' Each row becomes a child field through the Friend constructor, so every loaded item is
    ''' marked as stored and saves through this collection.
    ''' </summary>
    Private Sub Fetch(ByVal reader As SafeDataReader)
        StartFetch()

        While reader.Read
            Me.Add(New AccountOptionField(reader))
        End While

        EndFetch()
    End Sub

#End Region  'Command bus


End Class 'AccountOptionFieldList
