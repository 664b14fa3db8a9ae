' Represents an editable catalog item with pricing, weight, tax, commission and unit-quantity
' fields plus audit dates. FetchObject does the loading and reads optional columns only when the
' matching feature checks pass; saving copies fields into a TItems object through FillParameters.
' Prices for named price levels sit in a lazily built dictionary beside the base Price. That
' dictionary is filled on first use or by a Friend loader, written back after insert or update,
' and shared by Refresh. The global UnitQty labels and enabled flag are kept in one option record,
' serialized to XML.
Option Explicit On
Option Strict On

Imports Csla
Imports Csla.Data
Imports Csla.Validation
Imports Csla.Validation.CommonRules

Imports WellaBex.CommonData
Imports WellaBex.DataLayer
Imports System.ComponentModel

<Serializable()> _
Partial Public Class Item
    Inherits CslaBusinessBase(Of Item)
    Implements IRefreshableObject, IHasAuditInfo

#Region " Business Methods "

    ''' <summary>
    ''' Starts as a new Guid, so even an object from Empty or NewItem has a non-empty id;
    ''' FetchObject and DataPortal_Insert overwrite it.
    ''' </summary>
    Private _itemId As Guid = Guid.NewGuid
    Private _groupId As Guid = Guid.Empty
    Private _name As String = String.Empty
    Private _number As String = String.Empty
    Private _description As String = String.Empty
    Private _uofm As String = String.Empty
    Private _cost As Decimal = 0D
    Private _price As Decimal = 0D
    Private _weight As Single = 0.0F
    Private _notTax As Boolean = False
    ''' <summary>
    ''' _commissionRate, _unitQty and _unitQtyModeID keep their defaults unless the feature checks
    ''' in FetchObject let them be read.
    ''' </summary>
    Private _commissionRate As Single
    Private _unitQty As Single
    Private _unitQtyModeID As UnitQtyMode

    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return ItemId
        End Get
    End Property

    <DataObjectField(True, True)> _
    Public ReadOnly Property ItemId() As Guid
        Get
            Return _itemId
        End Get
    End Property

    Public Property UnitQtyModeID As UnitQtyMode
        Get
            Return Me._unitQtyModeID
        End Get
        Set(ByVal value As UnitQtyMode)
            ' Switching to UseTime with a stored quantity below 1 raises it to 1 through the
            ' UnitQty setter, which also reports the UnitQty change; for example 0.5 becomes 1.
            ' Other modes leave the quantity as it is.
            If value <> Me._unitQtyModeID Then
                Me._unitQtyModeID = value
                PropertyHasChanged("UnitQtyModeID")
                Select Case Me._unitQtyModeID
                    Case UnitQtyMode.UseTime
                        If Me._unitQty < 1 Then Me.UnitQty = 1
                End Select
            End If
        End Set
    End Property
    Public Property UnitQty As Single
        Get
            ' Zero or negative stored values read as 1, so an unset quantity of 0 shows as 1 here,
            ' in FillParameters and in Refresh.
            If Me._unitQty <= 0.0F Then Return 1.0F
            Return Me._unitQty
        End Get
        Set(ByVal value As Single)
            If Me._unitQty <> value Then
                Me._unitQty = value
                PropertyHasChanged("UnitQty")
            End If
        End Set
    End Property

    Public Property CommissionRate As Single
        Get
            Return Me._commissionRate
        End Get
        Set(ByVal value As Single)
            If Me._commissionRate <> value Then
                Me._commissionRate = value
                PropertyHasChanged("CommissionRate")
            End If
        End Set
    End Property

    Public Property GroupId() As Guid
        Get
            Return _groupId
        End Get
        Set(ByVal value As Guid)
            ' Unlike the other setters, this one reports a change even when the same Guid is
            ' assigned.
            _groupId = value
            PropertyHasChanged("GroupId")
        End Set
    End Property

    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            ' Nothing becomes an empty string. Number, Description and UofM follow the same rule,
            ' and each reports a change only when the text differs.
            If value Is Nothing Then value = String.Empty
            If _name <> value Then
                _name = value
                PropertyHasChanged("Name")
            End If
        End Set
    End Property

    Public Property Number() As String
        Get
            Return _number
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _number <> value Then
                _number = value
                PropertyHasChanged("Number")
            End If
        End Set
    End Property

    Public Property Description() As String
        Get
            Return _description
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _description <> value Then
                _description = value
                PropertyHasChanged("Description")
            End If
        End Set
    End Property

    Public Property UofM() As String
        Get
            Return _uofm
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _uofm <> value Then
                _uofm = value
                PropertyHasChanged("UofM")
            End If
        End Set
    End Property

    Public Property Cost() As Decimal
        Get
            Return _cost
        End Get
        Set(ByVal value As Decimal)
            If _cost <> value Then
                _cost = value
                PropertyHasChanged("Cost")
            End If
        End Set
    End Property

    Public Property Price() As Decimal
        Get
            Return _price
        End Get
        Set(ByVal value As Decimal)
            If _price <> value Then
                _price = value
                PropertyHasChanged("Price")
            End If
        End Set
    End Property

    Public Property Weight() As Single
        Get
            Return _weight
        End Get
        Set(ByVal value As Single)
            If _weight <> value Then
                _weight = value
                PropertyHasChanged("Weight")
            End If
        End Set
    End Property

    Public Property NotTax() As Boolean
        Get
            Return _notTax
        End Get
        Set(ByVal value As Boolean)
            If _notTax <> value Then
                _notTax = value
                PropertyHasChanged("NotTax")
            End If
        End Set
    End Property


#End Region

#Region " Validation Rules "


    Protected Overrides Function GetIdValue() As Object
        Return _itemId
    End Function


    Private Sub AddCustomRules()

    End Sub

    Private Sub AddSharedCustomRules()
        ' Add here rules that access only shared fields values
        ' and do not depend on instance fields
    End Sub

    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub

    ''' <summary>
    ''' Name, Number and UofM are required; lengths are capped at 256 for Name, 64 for Number, 512
    ''' for Description and 32 for UofM.
    ''' </summary>
    Private Sub AddSharedCommonRules()
        With ValidationRules
            .AddRule(AddressOf StringRequired, "Name")
            .AddRule(AddressOf StringRequired, "Number")
            .AddRule(AddressOf StringRequired, "UofM")

            .AddRule(AddressOf CommonRules.StringMaxLength, _
                New CommonRules.MaxLengthRuleArgs("Name", 256))

            .AddRule(AddressOf CommonRules.StringMaxLength, _
                New CommonRules.MaxLengthRuleArgs("Number", 64))

            .AddRule(AddressOf CommonRules.StringMaxLength, _
                New CommonRules.MaxLengthRuleArgs("Description", 512))

            .AddRule(AddressOf CommonRules.StringMaxLength, _
                New CommonRules.MaxLengthRuleArgs("UofM", 32))
        End With
    End Sub

    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
        AddSharedCustomRules()
    End Sub

#End Region

#Region " Authorization Rules "

#End Region

#Region " Price Cache for multiple price levels "

    ''' <summary>
    ''' Reflects TItemPrice.Supported, which decides whether EnsureCachePrices may build and load
    ''' the price-level cache.
    ''' </summary>
    Public Shared ReadOnly Property SupportsPriceLevels As Boolean
        Get
            Return TItemPrice.Supported
        End Get
    End Property

    ''' <summary>
    ''' An empty level id means the base Price. A level with no cached entry, or no cache at all,
    ''' yields zero, so a level that was never set returns 0 and not Price.
    ''' </summary>
    Public Function GetPrice(ByVal PriceLevelID As Guid) As Decimal
        If PriceLevelID = Guid.Empty Then Return Me.Price
        If EnsureCachePrices() Then
            If cachePrices.ContainsKey(PriceLevelID) Then
                Return cachePrices(PriceLevelID).Price
            End If
        End If
        Return Decimal.Zero
    End Function
    ''' <summary>
    ''' CreatePriceCache and AddPriceCache let other business-layer code fill the cache in bulk,
    ''' which skips the per-item read in EnsureCachePrices. AddPriceCache needs the dictionary
    ''' created first and overwrites any entry with the same PriceLevelID.
    ''' </summary>
    Friend Sub CreatePriceCache()
        cachePrices = New Dictionary(Of Guid, TItemPrice)
    End Sub
    Friend Sub AddPriceCache(ByVal item As TItemPrice)
        cachePrices.Item(item.PriceLevelID) = item
    End Sub
    ''' <summary>
    ''' Builds the cache once, only when price levels are supported, and reads stored prices when
    ''' the id is non-empty. It returns False only when no cache exists, that is, support is off and
    ''' CreatePriceCache was never called.
    ''' </summary>
    Private Function EnsureCachePrices() As Boolean
        If cachePrices Is Nothing AndAlso TItemPrice.Supported Then
            cachePrices = New Dictionary(Of Guid, TItemPrice)
            If Not Me.Id = Guid.Empty Then
                Dim p As TItemPrice
                For Each p In TItemPrice.ReadForItem(Me.Id)
                    AddPriceCache(p)
                Next
            End If
        End If
        Return Not cachePrices Is Nothing
    End Function
    Public Sub SetPrice(ByVal PriceLevelID As Guid, ByVal value As Decimal)
        ' Mirrors GetPrice: an empty level id sets the base Price property.
        If PriceLevelID = Guid.Empty Then
            Me.Price = value
        Else
            If EnsureCachePrices() Then
                Dim p As TItemPrice
                If cachePrices.ContainsKey(PriceLevelID) Then
                    p = cachePrices(PriceLevelID)
                ElseIf value = 0D Then
                    Return
                Else
                    p = New TItemPrice
                    p.ItemID = Me.ItemId
                    p.PriceLevelID = PriceLevelID
                End If

                ' Only a real change stores the entry and calls SetDirty. This matters because
                ' DataPortal_Update writes prices only when IsDirty is true, so a price-only
                ' change depends on it.
                If p.Price <> value Then
                    p.Price = value
                    cachePrices.Item(PriceLevelID) = p
                    SetDirty()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Nothing until first needed; keyed by PriceLevelID.
    ''' </summary>
    Dim cachePrices As Dictionary(Of Guid, TItemPrice)

#End Region

#Region " Factory Methods "

    Private Sub New()
        ' Prevent direct creation
    End Sub

    ''' <summary>
    ''' Expects a reader already on the item row and marks the result as a child object.
    ''' </summary>
    Private Sub New(ByVal reader As SafeDataReader)
        ' Prevent direct creation
        MarkAsChild()
        FetchObject(reader)
    End Sub

    ''' <summary>
    ''' Each read returns a new, unsaved Item that bypasses DataPortal_Create, so its rules have not
    ''' been checked.
    ''' </summary>
    Public Shared ReadOnly Property Empty() As Item
        Get
            Return New Item
        End Get
    End Property

    Public Shared Function NewItem() As Item
        Return DataPortal.Create(Of Item)(Nothing)
    End Function

    Friend Shared Function GetItem(ByVal reader As SafeDataReader) As Item
        Return New Item(reader)
    End Function

    Public Shared Function GetItem(ByVal itemId As Guid) As Item
        Return DataPortal.Fetch(Of Item)(New Criteria(itemId))
    End Function

    Public Shared Sub DeleteItem(ByVal decisionroleId As Guid)
        DataPortal.Delete(New Criteria(decisionroleId))
    End Sub

#End Region

#Region " Data Access "

    <Serializable()> _
    Private Class Criteria
        Public ItemId As Guid
        Public Sub New(ByVal decisionroleId As Guid)
            Me.ItemId = decisionroleId
        End Sub
    End Class
    ''' <summary>
    ''' Creation does no work here, so the field defaults stand, including the Guid from the _itemId
    ''' initializer, and no rules are checked.
    ''' </summary>
    <RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal criteria As Object)
    End Sub

    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
        Using reader As SafeDataReader = New SafeExclusiveDataReader(TItems.SelectOne(criteria.ItemId))
            ' Moves to the row SelectOne returns, and the rules run after loading.
            reader.Read()
            FetchObject(reader)
            ValidationRules.CheckRules()
        End Using
    End Sub

    Public ReadOnly Property CreationDate() As Date Implements WellaBex.CommonData.IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property
    Dim _creationDate As Date

    Public ReadOnly Property LastEditDate() As Date Implements WellaBex.CommonData.IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property
    Dim _lastEditDate As Date

    Private Sub FetchObject(ByVal dr As SafeDataReader)
        _itemId = dr.GetGuid("ItemId")
        ' by moving GroupId to a separated table supports Nothing as group ID
        If dr.IsDBNull("GroupID") Then
            _groupId = Guid.Empty
        Else
            _groupId = dr.GetGuid("GroupId")
        End If
        _name = dr.GetString("Name")
        _number = dr.GetString("Number")
        _description = dr.GetString("Description")
        _uofm = dr.GetString("UofM")
        _cost = dr.GetDecimal("Cost")
        _price = dr.GetDecimal("Price")
        _weight = dr.GetFloat("Weight")
        _notTax = dr.GetBoolean("NotTax")
        Me._lastEditDate = dr.GetDateTimeUtc("LastEditDate")
        Me._creationDate = dr.GetDateTimeUtc("CreationDate")
        ' CommissionRate and the UnitQty columns are read only when their features report support;
        ' otherwise the fields keep their defaults, and UnitQty then reads as 1.
        If TOrders.Supported Then
            _commissionRate = dr.GetFloat("CommissionRate")
        End If
        If TItems.SUPPORTS_UNIT_QTY Then
            Me._unitQty = dr.GetFloat("UnitQty")
            Me._unitQtyModeID = CType(dr.GetInt32("UnitQtyModeID"), UnitQtyMode)
        End If
        MarkOld(True)
    End Sub

    Protected Overrides Sub DataPortal_Insert()
        Dim itemTable As New TItems
        FillParameters(itemTable)
        itemTable.Insert(Me)
        ' The id the table object reports after Insert replaces _itemId before UpdatePrices runs,
        ' so prices are written for the stored key.
        _itemId = itemTable.ItemId
        UpdatePrices()
    End Sub
    Private Sub UpdatePrices()
        ' Without a cache no price call is made. With one, every cached level is sent, including
        ' unchanged ones.
        If cachePrices IsNot Nothing Then
            TItemPrice.UpdateForItem(Me.ItemId, cachePrices.Values.ToArray)
        End If
    End Sub

    Protected Overrides Sub DataPortal_Update()
        Dim itemTable As New TItems

        ' A clean item skips both the row update and the price write.
        If IsDirty Then
            FillParameters(itemTable)
            itemTable.Update(Me)
            UpdatePrices()
        End If
    End Sub

    Protected Overrides Sub DataPortal_DeleteSelf()
        DataPortal_Delete(New Criteria(_itemId))
    End Sub

    Private Sub DataPortal_Delete(ByVal criteria As Criteria)
        TItems.Delete(criteria.ItemId, Settings.DelArgs(ObjectTypeID.ItemId))
    End Sub

    Friend Sub DeleteSelf(ByVal decisionroles As Items)
        ' A new item has nothing stored, so this returns without deleting. Afterwards the object
        ' is marked new, so a later save inserts it again.
        If IsNew Then Return
        DataPortal_DeleteSelf()
        MarkNew()
    End Sub


    Private Sub FillParameters(ByVal itemTable As TItems)
        itemTable.ItemId = _itemId
        itemTable.GroupId = _groupId
        itemTable.Name = _name
        itemTable.Number = _number
        itemTable.Description = _description
        itemTable.UofM = _uofm
        itemTable.Cost = _cost
        itemTable.Price = _price
        itemTable.Weight = _weight
        itemTable.NotTax = _notTax
        itemTable.CommissionRate = _commissionRate
        ' UnitQty goes through the property, so a stored 0 is written as 1; UnitQtyModeID is
        ' stored as its integer value.
        itemTable.UnitQty = Me.UnitQty
        itemTable.UnitQtyModeID = CInt(Me.UnitQtyModeID)
    End Sub

#End Region

    Friend Sub MarkChild()
        Me.MarkAsChild()
    End Sub

    Public Overrides Function ToString() As String
        Return _name
    End Function

#Region " IRefreshableObject "

    Public Function Refresh(ByVal sourceCopy As Object) As Boolean Implements IRefreshableObject.Refresh
        Return Refresh(sourceCopy, Nothing)
    End Function

    Public Function Refresh(ByVal sourceCopy As Object, ByVal options As RefreshObjectOptions) As Boolean Implements WellaBex.IRefreshableObject.Refresh
        ' Copies every persisted field from another Item and returns True; any other type changes
        ' nothing and returns False. The options argument is not used. The price dictionary is
        ' shared by reference rather than copied, so price edits on either object show in both.
        If TypeOf sourceCopy Is Item Then
            Dim source As Item = CType(sourceCopy, Item)
            Me._itemId = source._itemId
            Me._groupId = source._groupId
            Me._name = source._name
            Me._number = source._number
            Me._description = source._description
            Me._uofm = source._uofm
            Me._cost = source._cost
            Me._price = source._price
            Me._weight = source._weight
            Me._notTax = source._notTax
            Me._commissionRate = source._commissionRate
            ' Reading source.UnitQty through the property turns a stored 0 or negative quantity
            ' into 1.
            Me._unitQty = source.UnitQty
            Me._unitQtyModeID = source.UnitQtyModeID

            Me.cachePrices = source.cachePrices
            Return True
        End If

        Return False
    End Function

    Private Function RefreshSubObject(ByVal sourceCopy As Object) As Boolean Implements IRefreshableObject.RefreshSubObject
        'NOP
        Return False
    End Function

#End Region

#Region " UnitQty "

    <DebuggerStepThrough()> 
    Public Shared Function ListAllUnitQtyModes() As IEnumerable(Of KeyValuePair(Of UnitQtyMode, String))
        ' Lists every UnitQtyMode except _Unset_ and None, each paired with its enum name.
        Return From m As UnitQtyMode In System.Enum.GetValues(GetType(UnitQtyMode)).Cast(Of UnitQtyMode)()
               Where Not (m = UnitQtyMode._Unset_ OrElse m = UnitQtyMode.None)
               Select New KeyValuePair(Of UnitQtyMode, String)(m, System.Enum.GetName(GetType(UnitQtyMode), m))
    End Function

    Private Shared ReadOnly PROPID_UNITQTYPARAMETERS As New Guid("495f6094-0c76-46c2-a6bd-364e00200111")
    ''' <summary>
    ''' Get or set global parameters for the UnitQty Feature
    ''' </summary>
    Public Shared Property UnitQtyParameters As UnitQtyParameters
        Get
            ' Enabled comes only from the option's numeric value, so null or 0 means disabled.
            ' Empty labels get the default texts below.
            Dim opt As COptionValue = GlobalCache.Instance.GetOption(PROPID_UNITQTYPARAMETERS)
            Dim res As UnitQtyParameters = BizUtils.DeserializeData(Of UnitQtyParameters)(opt.ValueString)
            res.Enabled = Not opt.ValueNumber.GetValueOrDefault(0.0F) = 0.0F
            If String.IsNullOrEmpty(res.Label) Then res.Label = "Unit Qty"
            If String.IsNullOrEmpty(res.ComboLabel) Then res.ComboLabel = "Unit Mode"
            If String.IsNullOrEmpty(res.ComboChoice) Then res.ComboChoice = "Use Unit Qty"
            Return res
        End Get
        Set(ByVal value As UnitQtyParameters)
            ' Enabled is kept only in ValueNumber, which is set to 1 when enabled; the labels go
            ' into ValueString as XML.
            Dim opt = New TOption
            opt.ID = PROPID_UNITQTYPARAMETERS
            If value.Enabled Then opt.ValueNumber = 1.0F
            opt.ValueString = BizUtils.SerializeData(Of UnitQtyParameters)(value)
            opt.Update(Nothing)
        End Set
    End Property

#End Region

End Class

''' <summary>
''' Serialized with root element r and attributes l, cl and cc, with Enabled left out of the XML. As
''' a structure it is copied by value, so changes take effect only when the copy is assigned back to
''' Item.UnitQtyParameters.
''' </summary>
<System.Xml.Serialization.XmlRoot("r")> _
Public Structure UnitQtyParameters
    <Xml.Serialization.XmlIgnore()>
    Public Property Enabled As Boolean
    <Xml.Serialization.XmlAttribute("l")>
    Public Property Label As String
    <Xml.Serialization.XmlAttribute("cl")>
    Public Property ComboLabel As String
    <Xml.Serialization.XmlAttribute("cc")>
    Public Property ComboChoice As String
End Structure
