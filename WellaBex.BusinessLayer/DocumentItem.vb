' Holds one document line (item, quantity, prices, discount and tax flag) on top of a data-layer
' row object, _innerObj, as a CSLA business object. Setters write straight into _innerObj and
' raise change notifications, and several are linked. The unit-quantity mode decides how Quantity,
' RawQty and UnitQty derive from one another, and ListPrice, Discount, Quantity and UofM feed
' DiscountedPrice and TotalPrice. When the item name, number and unit are unset they are filled
' from the cached catalogue item; cost is filled from it when a new ItemID is set and Cost is
' zero. Lines are created through the factories, loaded by FetchObject, and written through
' Insert, Update and the DataPortal overrides, which first store the computed discounted price.
Imports System.ComponentModel
Imports Csla
Imports Csla.Data

<Serializable()> _
Public Class DocumentItem
    Inherits CslaBusinessBase(Of DocumentItem)
    Implements ISubObject
    Implements IDocLineSource
    Implements CommonData.IHasAuditInfo


#Region " Business Methods "
    ''' <summary>
    ''' Every persisted value of the line lives here. Getters read it directly, and FetchObject
    ''' fills it without going through the setters.
    ''' </summary>
    Private _innerObj As DataLayer.TDocumentItems

    ''' <summary>
    ''' Cached catalogue item for ItemID, filled lazily by EnsureItem and reset to Nothing whenever
    ''' ItemID changes, so a lookup always matches the current item.
    ''' </summary>
    Private _item As Item = Nothing

    ''' <summary>
    ''' Supplies the decimal places used to round DiscountedPrice. Both constructors set it, so it
    ''' is present on every instance they build.
    ''' </summary>
    Private currency As CurrencyFormat

    Public ReadOnly Property DocumentNumber() As String
        Get
            ' The number and date come from the parent business object. Without a parent
            ' implementing IHasDocumentNumber, the getter falls through and VB returns Nothing.
            Dim owner As IHasDocumentNumber = TryCast(ParentBusinessObject, IHasDocumentNumber)
            If owner IsNot Nothing Then
                Return owner.DocumentNumber
            End If
        End Get
    End Property

    Public ReadOnly Property DocumentDate() As Date?
        Get
            Dim owner As IHasDocumentNumber = TryCast(ParentBusinessObject, IHasDocumentNumber)
            If owner IsNot Nothing Then
                Return owner.DocumentDate
            End If
        End Get
    End Property

    ''' <summary>
    ''' Copies every IDocLineSource value from another line. Cost is assigned after ItemID, so the
    ''' source's cost wins over any cost the ItemID setter fills from the catalogue when Cost is
    ''' still zero.
    ''' </summary>
    Public Sub UpdateFrom(ByVal item As IDocLineSource, ByVal newDocument As IHasId)
        If item IsNot Nothing Then
            CommissionRate = item.CommissionRate
            Description = item.Description
            Discount = item.Discount
            ListPrice = item.ListPrice
            DiscountPrice = item.DiscountPrice
            IsTaxExempt = item.IsTaxExempt
            ItemID = item.ItemID
            ItemIndex = item.ItemIndex
            ItemName = item.ItemName
            ItemNumber = item.ItemNumber
            Quantity = item.Quantity
            TaxPrice = item.TaxPrice
            UofM = item.UofM
            Cost = item.Cost
            ' Unit-quantity fields exist only on DocumentItem sources. The mode is set before
            ' RawQty because the RawQty setter recomputes Quantity according to the current mode.
            Dim Document As DocumentItem = TryCast(item, DocumentItem)
            If Document IsNot Nothing Then
                UnitQtyModeId = Document.UnitQtyModeId
                RawQty = Document.RawQty
                UnitQty = Document.UnitQty
            End If
        End If
        If newDocument IsNot Nothing Then
            ' The document is attached only when this line has none yet, so a line already
            ' belonging to a document keeps its DocID.
            If Me.ParentID = Guid.Empty Then
                Me.SetDoc(newDocument)
            End If
        End If
    End Sub


#End Region

#Region " Business Properties and Methods "
    Public ReadOnly Property DocumentItemId() As Guid
        Get

            Return _innerObj.DocItemID

        End Get
    End Property
    Public Overrides ReadOnly Property Id() As System.Guid
        Get
            Return _innerObj.DocItemID
        End Get
    End Property

    Public Property ItemIndex() As Integer Implements IDocLineSource.ItemIndex

        Get

            Return _innerObj.ItemIndex

        End Get
        Set(ByVal Value As Integer)

            If _innerObj.ItemIndex <> Value Then


                _innerObj.ItemIndex = Value

                PropertyHasChanged("ItemIndex")

            End If

        End Set
    End Property

    Public ReadOnly Property ParentID() As System.Guid
        Get
            Return DocumentId
        End Get
    End Property

    Private ReadOnly Property DocumentId() As Guid
        Get

            Return _innerObj.DocID

        End Get
    End Property

    Public Property ItemID() As Guid Implements IDocLineSource.ItemID
        Get

            Return _innerObj.ItemID

        End Get
        Set(ByVal Value As Guid)
            ' Clearing _item forces EnsureItem to look up the new item. When the line has no cost
            ' yet, ItemCost goes to the catalogue (Cost is zero here), so choosing an item fills
            ' in its cost.
            If Not _innerObj.ItemID.Equals(Value) Then

                _innerObj.ItemID = Value
                _item = Nothing

                If Value <> Guid.Empty AndAlso Cost = 0 Then
                    Cost = ItemCost
                End If


                PropertyHasChanged("ItemId")
            End If
        End Set
    End Property

    Public Property ItemChapterId() As Integer
        Get

            Return _innerObj.ItemChapterID

        End Get
        Set(ByVal Value As Integer)
            If Not _innerObj.ItemChapterID.Equals(Value) Then
                _innerObj.ItemChapterID = Value
                PropertyHasChanged("ItemChapterID")
            End If
        End Set

    End Property

    Public Property Description() As String Implements IDocLineSource.Description
        Get

            Return _innerObj.Description

        End Get
        Set(ByVal Value As String)
            BizUtils.AdjustValue(Value, 512)
            If _innerObj.Description <> Value Then


                _innerObj.Description = Value

                PropertyHasChanged("Description")

            End If

        End Set
    End Property
    ''' <summary>
    ''' Fills the line from a catalogue item. ItemID goes first so the cached item and cost refer to
    ''' the new item. The mode is set before UnitQty because the UnitQty setter compares against a
    ''' mode-dependent getter. Prices are not touched.
    ''' </summary>
    Public Sub SetItem(ByVal item As Item)
        ItemID = item.ItemId
        Me.UnitQtyModeId = item.UnitQtyModeID
        Me.UnitQty = item.UnitQty
        ItemName = item.Name


        UofM = item.UofM
        ItemNumber = item.Number
        CommissionRate = item.CommissionRate
        Description = item.Description
        IsTaxExempt = item.NotTax
    End Sub
    Public Property Quantity() As Single Implements IDocLineSource.Quantity

        Get
            ' Quantity depends on the mode. Sample is always 0. UseTime is computed rather than
            ' stored, for example UnitQty 2 times RawQty 3 gives 6. Every other mode returns the
            ' stored Qty.
            Select Case UnitQtyModeId
                Case UnitQtyMode.Sample
                    Return 0
                Case UnitQtyMode.UseTime
                    Return Me.UnitQty * Me.RawQty
                Case UnitQtyMode.NoUnitQty
                    Return _innerObj.Qty
                Case Else
                    Return _innerObj.Qty
            End Select
        End Get

        Set(ByVal Value As Single)
            If Not _innerObj.Qty.Equals(Value) Then
                _innerObj.Qty = Value
                ' In UseTime, RawQty is derived back from the new quantity. For example, Quantity
                ' 6 with UnitQty 2 sets RawQty to 3. The RawQty setter then assigns Quantity 2 x 3
                ' = 6, which Qty already holds, so the chain stops there.
                If Me.UnitQtyModeId = UnitQtyMode.UseTime AndAlso UnitQty > 0 Then
                    RawQty = Value / UnitQty
                End If
                PropertyHasChanged("Quantity")
                PropertyHasChanged("QuantityFormatted")
            End If
        End Set
    End Property

    Public Property UnitQty() As Single
        Get

            ' Outside UseTime the stored unit quantity is hidden, and returning Nothing for a
            ' Single yields 0.
            If UnitQtyModeId = UnitQtyMode.UseTime Then
                Return _innerObj.UnitQty
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As Single)
            ' The comparison uses the mode-dependent getter. Outside UseTime, setting 0 therefore
            ' compares equal and leaves the stored value untouched.
            If value <> UnitQty Then
                _innerObj.UnitQty = value
                PropertyHasChanged("UnitQty")
                PropertyHasChanged("UnitQtyFormatted")
                PropertyHasChanged("Quantity")
                PropertyHasChanged("QuantityFormatted")
            End If
        End Set
    End Property

    Public Property UnitQtyModeId() As UnitQtyMode
        Get
            Return _innerObj.UnitQtyModeId
        End Get
        Set(ByVal value As UnitQtyMode)
            If UnitQtyModeId <> value Then
                ' The mode is stored before the UnitQty check because the UnitQty getter returns 0
                ' outside UseTime. Switching to UseTime with no positive unit quantity starts it
                ' at 1, so Quantity = UnitQty x RawQty isn't forced to 0.
                _innerObj.UnitQtyModeId = value
                If value = UnitQtyMode.UseTime AndAlso UnitQty <= 0 Then
                    UnitQty = 1
                End If
                PropertyHasChanged("UnitQtyModeId")
                PropertyHasChanged("Quantity")
                PropertyHasChanged("QuantityFormatted")
                PropertyHasChanged("RawQty")
            End If
        End Set
    End Property

    Public Property UnitQtyFormatted() As Single?
        Get
            ' Returns a null for display when the mode isn't UseTime or the unit quantity isn't
            ' positive. The setter turns a null back into 0.
            If UnitQtyModeId = UnitQtyMode.UseTime AndAlso UnitQty > 0 Then
                Return UnitQty
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As Single?)
            UnitQty = value.GetValueOrDefault(0)
        End Set
    End Property

    Public ReadOnly Property QuantityFormatted As Single?
        Get

            ' Zero and negative quantities come out as null, so only positive quantities are
            ' shown.
            Select Case Quantity
                Case Is > 0
                    Return Quantity
                Case Else
                    Return Nothing
            End Select

        End Get
    End Property

    Public Property RawQty() As Single

        Get
            ' A NoUnitQty line with no stored RawQty reports its quantity instead, so the raw
            ' quantity mirrors Qty there.
            If _innerObj.RawQty = 0 AndAlso UnitQtyModeId = UnitQtyMode.NoUnitQty Then
                Return Quantity
            Else
                Return _innerObj.RawQty
            End If
        End Get

        Set(ByVal Value As Single)
            If _innerObj.RawQty <> Value Then


                _innerObj.RawQty = Value

                PropertyHasChanged("RawQty")
                ' After the raw quantity changes, Quantity is recomputed for the mode. Sample
                ' forces 0, UseTime multiplies by UnitQty, and NoUnitQty copies RawQty. Other
                ' modes leave Quantity as it is.
                Select Case Me.UnitQtyModeId
                    Case UnitQtyMode.Sample
                        Quantity = 0
                    Case UnitQtyMode.UseTime
                        Quantity = UnitQty * Me.RawQty
                    Case UnitQtyMode.NoUnitQty
                        Quantity = Me.RawQty
                End Select

            End If

        End Set

    End Property

    Public Property Cost() As Decimal Implements IDocLineSource.Cost

        Get

            Return _innerObj.Cost

        End Get
        Set(ByVal Value As Decimal)
            If _innerObj.Cost <> Value Then


                _innerObj.Cost = Value

                PropertyHasChanged("Cost")

            End If

        End Set

    End Property

    Public Property ListPrice() As Decimal Implements IDocLineSource.ListPrice

        Get

            Return _innerObj.ListPrice

        End Get
        Set(ByVal Value As Decimal)
            ' ListPrice and Discount both feed DiscountedPrice and TotalPrice, so their setters
            ' also notify those computed properties.
            If Not _innerObj.ListPrice.Equals(Value) Then
                _innerObj.ListPrice = Value

                PropertyHasChanged("ListPrice")
                PropertyHasChanged("DiscountedPrice")
                PropertyHasChanged("TotalPrice")
            End If
        End Set
    End Property

    Public Property Discount() As Single Implements IDocLineSource.Discount
        Get

            Return _innerObj.Discount

        End Get
        Set(ByVal Value As Single)
            If Not _innerObj.Discount.Equals(Value) Then


                _innerObj.Discount = Value

                PropertyHasChanged("Discount")
                PropertyHasChanged("DiscountedPrice")
                PropertyHasChanged("TotalPrice")
            End If
        End Set

    End Property

    Private ReadOnly Property defaultDecimalPlaces() As Integer
        Get
            ' Uses the currency's decimal places, or 2 when the currency leaves them unset.
            Return currency.DecimalPlaces.GetValueOrDefault(2)
        End Get
    End Property

    Public Property DiscountedPrice() As Decimal
        Get
            ' Applies the discount as a percentage and rounds to the currency's places. For
            ' example, ListPrice 80 with Discount 15 gives 80 x 0.85 = 68.00.
            Return Math.Round(ListPrice * CDec((1 - Discount / 100)), defaultDecimalPlaces)
        End Get
        Set(ByVal Value As Decimal)
            ' Stores the given price as DiscountPrice and back-computes ListPrice so the
            ' discounted price holds. For example, 68 with Discount 15 gives ListPrice 68 / 0.85 =
            ' 80.
            DiscountPrice = Value
            ListPrice = Value / CDec((1 - Discount / 100))
        End Set
    End Property

    Public ReadOnly Property TotalPrice() As Decimal
        Get
            ' Line total after discount and unit coefficient. For example, DiscountedPrice 68,
            ' Quantity 3 and unit "cwt" give 68 x 3 x 0.01 = 2.04.
            Return DiscountedPrice * CDec(Quantity) * UofMCoeff
        End Get
    End Property

    Public Property UofMCoeff() As Decimal
        Get
            ' The units "cwt" and "cft", in any case, scale the total by 0.01; every other unit,
            ' including an empty one, uses 1.
            If String.Equals(UofM, "cwt", StringComparison.InvariantCultureIgnoreCase) OrElse String.Equals(UofM, "cft", StringComparison.InvariantCultureIgnoreCase) Then
                Return 0.01D
            Else
                Return 1D
            End If
        End Get
        Set(ByVal value As Decimal)
        End Set
    End Property

    Public Property IsTaxExempt() As Boolean Implements IDocLineSource.IsTaxExempt
        Get

            Return _innerObj.IsTaxExempt

        End Get
        Set(ByVal Value As Boolean)
            If _innerObj.IsTaxExempt <> Value Then
                _innerObj.IsTaxExempt = Value
                PropertyHasChanged("IsTaxExempt")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing only when no ItemID is set. An item missing from GlobalCache is replaced by
    ''' Item.Empty, so later calls don't search again. Callers mostly read _item after calling it
    ''' rather than using the return value.
    ''' </summary>
    Private Function EnsureItem() As Item
        If ItemID.Equals(Guid.Empty) Then
            Return Nothing
        End If
        If _item Is Nothing Then
            _item = GlobalCache.Instance.GetItems.Find(ItemID)
            If _item Is Nothing Then
                _item = Item.Empty
            End If
        End If
        Return _item
    End Function

    Public Property ItemName() As String Implements IDocLineSource.ItemName
        Get
            ' A name never set is filled from the catalogue item, or else set to "". Reading the
            ' property can therefore raise a change notification, once. Setters turn Nothing into
            ' "", and fetched rows come through SafeDataReader, so the lazy path mainly applies to
            ' lines built without a name.
            If _innerObj.ItemName Is Nothing Then
                EnsureItem()
                If _item IsNot Nothing Then
                    _innerObj.ItemName = _item.Name
                End If

                If _innerObj.ItemName Is Nothing Then
                    _innerObj.ItemName = ""
                End If
                PropertyHasChanged("ItemName")
            End If

            Return _innerObj.ItemName
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then
                Value = ""
            End If
            If _innerObj.ItemName <> Value Then

                _innerObj.ItemName = Value

                PropertyHasChanged("ItemName")

            End If

        End Set
    End Property

    Public Property CommissionRate() As Single Implements IDocLineSource.CommissionRate

        Get

            Return _innerObj.CommissionRate

        End Get
        Set(ByVal Value As Single)
            If Value <> _innerObj.CommissionRate Then


                _innerObj.CommissionRate = Value

                PropertyHasChanged("CommissionRate")

            End If

        End Set

    End Property

    Public Property ItemNumber() As String Implements IDocLineSource.ItemNumber
        Get
            ' Fills the item number lazily in the same way as ItemName, falling back to "" when no
            ' catalogue item supplies one.
            If _innerObj.ItemNumber Is Nothing Then
                EnsureItem()
                If _item IsNot Nothing Then
                    _innerObj.ItemNumber = _item.Number
                End If
                If _innerObj.ItemNumber Is Nothing Then
                    _innerObj.ItemNumber = ""
                End If
                PropertyHasChanged("ItemNumber")
            End If
            Return _innerObj.ItemNumber
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then
                Value = ""
            End If
            If _innerObj.ItemNumber <> Value Then

                _innerObj.ItemNumber = Value

                PropertyHasChanged("ItemNumber")

            End If

        End Set
    End Property

    Public ReadOnly Property ItemWeight() As Single


        Get

            ' Returns 0 when no ItemID is set; otherwise it returns the weight of the cached item,
            ' which is Item.Empty's weight when the catalogue has no match.
            EnsureItem()

            If _item Is Nothing Then
                Return 0
            Else
                Return _item.Weight
            End If


        End Get


    End Property

    Public ReadOnly Property ItemCost() As Decimal


        Get

            ' A positive stored cost takes priority. Otherwise the catalogue item's cost is used,
            ' or 0 when no ItemID is set.
            If Cost > 0 Then
                Return Cost
            End If

            EnsureItem()

            If _item Is Nothing Then
                Return 0
            Else
                Return _item.Cost
            End If


        End Get

    End Property

    Public Property UofM() As String Implements IDocLineSource.UofM
        Get
            ' Fills the unit lazily like ItemName. Because UofMCoeff reads this getter, the first
            ' TotalPrice read can trigger the catalogue lookup.
            If _innerObj.UofM Is Nothing Then
                EnsureItem()
                If _item IsNot Nothing Then
                    _innerObj.UofM = _item.UofM
                End If
                If _innerObj.UofM Is Nothing Then
                    _innerObj.UofM = ""
                End If
                PropertyHasChanged("UofM")
            End If
            Return _innerObj.UofM
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then
                Value = ""
            End If
            If _innerObj.UofM <> Value Then

                _innerObj.UofM = Value

                PropertyHasChanged("UofM")

            End If

        End Set
    End Property

    Public Property TaxPrice() As Decimal Implements IDocLineSource.TaxPrice
        Get

            Return _innerObj.TaxPrice

        End Get
        Set(ByVal Value As Decimal)
            If _innerObj.TaxPrice <> Value Then


                _innerObj.TaxPrice = Value

                PropertyHasChanged("TaxPrice")

            End If

        End Set
    End Property

    Public Property DiscountPrice() As Decimal Implements IDocLineSource.DiscountPrice
        Get
            Return _innerObj.DiscountPrice
        End Get
        Set(ByVal Value As Decimal)
            If _innerObj.DiscountPrice <> Value Then
                _innerObj.DiscountPrice = Value
                PropertyHasChanged("DiscountPrice")
            End If

        End Set

    End Property

    ''' <summary>
    ''' CSLA identifies the object by the row's DocItemID.
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object

        Return DocumentItemId

    End Function

#End Region

#Region " Validation Rules "
    Private Sub AddCustomRules()

    End Sub


    Private Sub AddSharedCustomRules()
    End Sub

    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub

    Private Sub AddSharedCommonRules()


        ' Description must be non-empty. This rule is added per type, while the instance hook adds
        ' only the custom rules.
        ValidationRules.AddRule(AddressOf Validation.CommonRules.StringRequired, "Description")

    End Sub

    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
        AddSharedCustomRules()
    End Sub


#End Region

#Region " Factory Methods "


    Private Sub New()
        ' Used when the data portal creates a line, which therefore rounds with the default
        ' currency.
        currency = CurrencyFormat.DefaultCurrency
    End Sub
    ''' <summary>
    ''' Builds a child line from the reader's current row, with the caller's currency for rounding.
    ''' </summary>
    Friend Sub New(ByVal reader As SafeDataReader, ByVal currency As CurrencyFormat)

        MarkAsChild()
        Me.currency = currency
        FetchObject(reader)
    End Sub

    Public Shared Function NewDocumentItem() As DocumentItem
        Return DataPortal.Create(Of DocumentItem)(Nothing)
    End Function

    Public Shared Function NewDocumentItem(ByVal parentID As Guid) As DocumentItem
        If parentID.Equals(Guid.Empty) Then
            ' A new line created for a document must name that document; Guid.Empty is rejected.
            Throw New ArgumentException("parentID")
        End If
        Return DataPortal.Create(Of DocumentItem)(New RootCriteria(parentID))
    End Function

    Friend Shared Function GetDocumentItem(ByVal reader As SafeDataReader, ByVal currency As CurrencyFormat) As DocumentItem
        Return New DocumentItem(reader, currency)
    End Function

    Public Shared Function GetDocumentItem(ByVal DocumentItemId As Guid) As DocumentItem

        Return DataPortal.Fetch(Of DocumentItem)(New Criteria(DocumentItemId))

    End Function

    Public Shared Sub DeleteDocumentItem(ByVal DocumentItemId As Guid)

        DataPortal.Delete(New Criteria(DocumentItemId))

    End Sub

    ' Criteria
    <RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal criteria As Object)
        ' RunLocal makes creation run on the client. The line is marked as a child so it is saved
        ' through its parent collection.
        MarkAsChild()
    End Sub

    <RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal criteria As RootCriteria)
        ' Ties the new line to its document before it is marked as a child.
        _innerObj.DocID = criteria.DocumentId
        MarkAsChild()
    End Sub

    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Criteria)

        Using reader As New SafeExclusiveDataReader(DataLayer.TDocumentItems.SelectOne(criteria.DocumentItemId))
            ' When no row matches the id, the object is left with its default values and its rules
            ' are not checked.
            If reader.Read Then

                FetchObject(reader)
                ValidationRules.CheckRules()

            End If
        End Using

    End Sub
    Public Shared ReadOnly Property SupportsCost() As Boolean
        Get
            Return DataLayer.TDocumentItems.SUPPORTS_COST
        End Get
    End Property

    Public ReadOnly Property CreationDate() As Date Implements CommonData.IHasAuditInfo.CreationDate
        Get

            Return _innerObj.CreationDate

        End Get
    End Property

    Public ReadOnly Property LastEditDate() As Date Implements CommonData.IHasAuditInfo.LastEditDate
        Get

            Return _innerObj.LastEditDate

        End Get
    End Property

    Private Sub FetchObject(ByVal dr As SafeDataReader)

        With Me._innerObj

            ' Values go straight into _innerObj, bypassing setters, so no notifications fire and
            ' no derived quantities are recomputed during the load.
            .DocItemID = dr.GetGuid("DocItemId")

            .DocID = dr.GetGuid("DocId")

            .ItemID = dr.GetGuid("ItemId")

            .ItemChapterID = dr.GetInt32("ItemChapterId")

            .ListPrice = dr.GetDecimal("ListPrice")

            .Qty = dr.GetFloat("Quantity")

            .Description = dr.GetString("Description")

            .Discount = dr.GetFloat("Discount")

            .DiscountPrice = dr.GetDecimal("DiscountPrice")

            .IsTaxExempt = dr.GetBoolean("IsTaxExempt")

            .TaxPrice = dr.GetDecimal("TaxPrice")

            .LastEditDate = dr.GetDateTimeUtc("LastEditDate")

            .CreationDate = dr.GetDateTimeUtc("CreationDate")

            .ItemIndex = dr.GetInt32("ItemIndex")

            .ItemName = dr.GetString("ItemName")

            .ItemNumber = dr.GetString("ItemNumber")

            .UofM = dr.GetString("UofM")

            .CommissionRate = dr.GetFloat("CommissionRate")

            ' Cost and the unit-quantity columns are read only when the data layer's flags allow
            ' it; otherwise those fields keep their defaults.
            If SupportsCost Then
                .Cost = dr.GetDecimal("Cost")
            End If

            If DataLayer.TItems.SUPPORTS_UNIT_QTY Then
                .RawQty = dr.GetFloat("RawQty")
                .UnitQty = dr.GetFloat("UnitQty")
                .UnitQtyModeId = dr.GetInt32("UnitQtyModeID")
            End If

        End With

        ' Marks the freshly loaded line as existing and unchanged.
        MarkOld(True)

    End Sub

    Protected Overloads Overrides Sub DataPortal_Insert()
        PrepareDbObject()
        _innerObj.Insert(Me)

    End Sub

    Private Sub PrepareDbObject()
        ' Before each insert or update, the stored DiscountPrice is overwritten with
        ' DiscountedPrice computed from ListPrice and Discount, so the saved value always matches
        ' them.
        _innerObj.DiscountPrice = DiscountedPrice
    End Sub

    Friend Sub Insert(ByVal Document As IHasId)
        ' The DocID is set before saving so the row is written under the given document.
        SetDoc(Document)
        SaveObject()
    End Sub

    Protected Overloads Overrides Sub DataPortal_Update()

        PrepareDbObject()
        _innerObj.Update(Me)

    End Sub

    Private Sub SetDoc(ByVal document As IHasId)
        Me._innerObj.DocID = document.Id
    End Sub

    Friend Sub Update(ByVal Document As IHasId)
        SetDoc(Document)
        ' DataPortal_Update is called directly rather than through the data portal, and MarkOld
        ' then clears the new and dirty state.
        DataPortal_Update()
        Me.MarkOld(True)
    End Sub

    Protected Overloads Overrides Sub DataPortal_DeleteSelf()

        ' Deletes this line's own row using its DocumentItemId.
        DataPortal_Delete(New Criteria(DocumentItemId))

    End Sub

    Private Overloads Sub DataPortal_Delete(ByVal criteria As Criteria)


        ' The row is removed through the data layer with the delete arguments for the
        ' DocumentItemId object type.
        DataLayer.TDocumentItems.Delete(criteria.DocumentItemId, Settings.DelArgs(CommonData.ObjectTypeID.DocumentItemId))

    End Sub

    ''' <summary>
    ''' Kept outside _innerObj, so FetchObject doesn't load it and a fetched line starts with
    ''' Guid.Empty.
    ''' </summary>
    Private _priceLevelId As Guid

    Public Property PriceLevelId() As Guid
        Get
            Return _priceLevelId
        End Get
        Set(ByVal Value As Guid)
            If _priceLevelId <> Value Then
                _priceLevelId = Value
                PropertyHasChanged("PriceLevelId")
            End If

        End Set
    End Property

#End Region

    Friend Sub MarkChild()
        MarkAsChild()
    End Sub

    ''' <summary>
    ''' The line reports its document's id as its source object.
    ''' </summary>
    Private ReadOnly Property ISubObject_SourceObjectID() As Guid Implements ISubObject.SourceObjectID
        Get
            Return DocumentId
        End Get
    End Property

    Private ReadOnly Property ISubObject_SourceObjectTypeID() As CommonData.ObjectTypeID Implements ISubObject.SourceObjectTypeID
        Get
            ' The source type is SaleID for every line.
            Return CommonData.ObjectTypeID.SaleID
        End Get

    End Property
    ''' <summary>
    ''' Criteria for fetching or deleting one line by its own id.
    ''' </summary>
    <Serializable()> _
    Protected Class Criteria
        Public DocumentItemId As Guid

        Public Sub New(ByVal DocumentItemId As Guid)

            Me.DocumentItemId = DocumentItemId

        End Sub
    End Class
    ''' <summary>
    ''' Criteria for creating a line under a given document.
    ''' </summary>
    Protected Class RootCriteria
        Public DocumentId As Guid

        Public Sub New(ByVal DocumentId As Guid)
            Me.DocumentId = DocumentId
        End Sub
    End Class


End Class
