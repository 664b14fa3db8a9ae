' Represents one line of a quotation as a CSLA child business object, together with the collection
' that holds a quotation's lines. A line is loaded from a data reader row by FetchObject or copied
' from a DocumentItem, and it is written back through the TQuotationItems table class. The owning
' Quotation saves its lines through QuotationItems.Update. That method deletes removed lines
' first, then inserts new lines and updates dirty ones, and gives each line the quotation's id.
' Item details such as name, number, cost, unit and tax flag are looked up lazily by ItemID and
' cached in _item, and the cache is cleared whenever ItemID changes. Price, discount and quantity
' combine into DiscountPrice and TotalPrice.
Imports Csla
Imports Csla.Data
Imports System.Collections.Generic
Imports WellaBex.DataLayer
Imports System.ComponentModel

<Serializable()> _
Public NotInheritable Class QuotationItem
    Inherits CslaBusinessBase(Of QuotationItem)
    Implements BusinessLayer.IQuotationSubObject, BusinessLayer.IDocLineSource, WellaBex.CommonData.IHasAuditInfo

#Region " Business Methods "

    ''' <summary>
    ''' A fresh key is generated for every instance, but FetchObject replaces it with the stored key
    ''' and DataPortal_Insert with the key the table class reports after inserting.
    ''' </summary>
    Private _quotationItemId As Guid = Guid.NewGuid
    Private _quotationId As Guid = Guid.Empty
    Private _itemId As Guid = Guid.Empty
    Private _description As String = String.Empty
    Private _price As Decimal = New Decimal()
    Private _cost As Decimal = New Decimal()
    ''' <summary>
    ''' Stored as a whole number even though the Quantity property is typed Single.
    ''' </summary>
    Private _quantity As Integer = 0
    ''' <summary>
    ''' A percentage: DiscountPrice divides it by 100, so 10 means ten percent off the list price.
    ''' </summary>
    Private _discount As Single = 0.0F
    Private _creationDate As DateTime
    Private _lastEditDate As DateTime

    Public ReadOnly Property QuotationItemId() As Guid
        Get
            Return _quotationItemId
        End Get
    End Property

    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return _quotationItemId
        End Get
    End Property

    ''' <summary>
    ''' A private interface implementation, so IQuotationSubObject callers get a read-only quotation
    ''' id while the class itself exposes the settable QuotationId.
    ''' </summary>
    Private ReadOnly Property QuotationId_Impl As Guid Implements WellaBex.BusinessLayer.IQuotationSubObject.QuotationID
        Get
            Return _quotationId
        End Get
    End Property

    Public Property QuotationId() As Guid
        Get
            Return _quotationId
        End Get
        Set(ByVal value As Guid)
            If _quotationId <> value Then
                _quotationId = value
                PropertyHasChanged("QuotationId")
            End If
        End Set
    End Property

    Public Property ItemID() As Guid Implements BusinessLayer.IDocLineSource.ItemID
        Get
            Return _itemId
        End Get
        Set(ByVal value As Guid)
            If _itemId <> value Then
                _itemId = value
                ' Drops the cached item so the next ItemName, ItemNumber or similar read fetches
                ' the newly chosen item instead of returning the old item's details.
                _item = Nothing
                PropertyHasChanged("ItemId")
            End If
        End Set
    End Property

    Public Property Description As String Implements BusinessLayer.IDocLineSource.Description
        Get
            Return _description
        End Get
        Set(ByVal value As String)
            ' Nothing is turned into an empty string, so the comparison and the StringRequired
            ' rule always see a string.
            If value Is Nothing Then
                value = String.Empty
            End If

            If _description <> value Then
                _description = value
                PropertyHasChanged("Description")
            End If
        End Set
    End Property

    Public Property Quantity() As Single Implements BusinessLayer.IDocLineSource.Quantity
        Get
            Return _quantity
        End Get
        Set(ByVal value As Single)
            ' CInt rounds to the nearest whole number with halves going to even, so 2.5 stores 2
            ' and 3.5 stores 4. A value that rounds to the current quantity raises no change
            ' notice.
            Dim iValue = CInt(value)
            If _quantity <> iValue Then
                _quantity = iValue
                PropertyHasChanged("Quantity")
            End If
        End Set
    End Property

    Public Property Cost() As Decimal Implements BusinessLayer.IDocLineSource.Cost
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

    Public Property ListPrice() As System.Decimal Implements BusinessLayer.IDocLineSource.ListPrice
        Get
            Return _price
        End Get
        Set(ByVal value As System.Decimal)
            If _price <> value Then
                _price = value
                ' DiscountPrice and TotalPrice are derived from the list price, so bound views are
                ' told that all three changed.
                PropertyHasChanged("ListPrice")
                PropertyHasChanged("DiscountPrice")
                PropertyHasChanged("TotalPrice")
            End If
        End Set
    End Property

    Public Property Discount() As Single Implements BusinessLayer.IDocLineSource.Discount
        Get
            Return _discount
        End Get
        Set(ByVal value As Single)
            If _discount <> value Then
                _discount = value
                PropertyHasChanged("Discount")
                PropertyHasChanged("DiscountPrice")
                PropertyHasChanged("TotalPrice")
            End If
        End Set
    End Property

    Public Property DiscountPrice() As Decimal Implements BusinessLayer.IDocLineSource.DiscountPrice
        Get
            ' The discounted price is rounded to two places. For example, price 19.99 with
            ' discount 10 gives 19.99 - 1.999 = 17.991, which rounds to 17.99.
            Return Math.Round(_price - CDec(_discount) / 100 * _price, 2)
        End Get
        Set(ByVal value As Decimal)
            ' Works backwards from the discounted price. For example, with a discount of 20, a
            ' discounted price of 80 gives 80 / 0.8 = 100 as the list price, rounded to two places
            ' and stored through ListPrice so the change notices fire.
            ListPrice = Math.Round(value / (1 - CDec(_discount) / 100), 2)
        End Set
    End Property

    Public ReadOnly Property TotalPrice() As Double
        Get
            ' Uses the already rounded DiscountPrice. For example, price 19.99 at 10 percent and
            ' quantity 3 gives 17.99 * 3 = 53.97, returned as Double.
            Return DiscountPrice * _quantity
        End Get
    End Property

    ''' <summary>
    ''' Looks the item up only when an ItemID is set and nothing is cached yet. If the lookup
    ''' returns Nothing, _item stays empty and the next call tries again.
    ''' </summary>
    Private Sub EnsureItem()
        If _itemId <> Guid.Empty AndAlso _item Is Nothing Then
            _item = Item.GetItem(_itemId)
        End If
    End Sub

    Public ReadOnly Property ItemName() As String
        Get
            EnsureItem()
            If _item Is Nothing Then
                Return ""
            Else
                Return _item.Name
            End If
        End Get
    End Property

    ''' <summary>
    ''' ItemNumber, ItemCost and UofM repeat the same lazy lookup inline and return an empty string
    ''' or zero when there is no ItemID or no item is found.
    ''' </summary>
    Public ReadOnly Property ItemNumber() As String
        Get
            If _itemId.Equals(Guid.Empty) Then
                Return ""
            Else
                If _item Is Nothing Then
                    _item = Item.GetItem(_itemId)
                End If
                If _item Is Nothing Then
                    Return ""
                Else
                    Return _item.Number
                End If
            End If
        End Get
    End Property

    Public ReadOnly Property ItemCost() As Decimal
        Get
            If _itemId.Equals(Guid.Empty) Then
                Return 0
            Else
                If _item Is Nothing Then
                    _item = Item.GetItem(_itemId)
                End If
                If _item Is Nothing Then
                    Return 0
                Else
                    Return _item.Cost
                End If
            End If
        End Get
    End Property

    Public ReadOnly Property UofM() As String
        Get
            If _itemId.Equals(Guid.Empty) Then
                Return ""
            Else
                If _item Is Nothing Then
                    _item = Item.GetItem(_itemId)
                End If
                If _item Is Nothing Then
                    Return ""
                Else
                    Return _item.UofM
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' The interface getter reuses the public UofM lookup, and writes through the interface throw.
    ''' </summary>
    Private Property UofM_Impl() As String Implements BusinessLayer.IDocLineSource.UofM
        Get
            Return UofM
        End Get
        Set(ByVal value As String)
            Throw New NotImplementedException
        End Set
    End Property

    Public ReadOnly Property ItemNotTax() As Boolean
        Get
            If _itemId.Equals(Guid.Empty) Then
                Return False
            Else
                If _item Is Nothing Then
                    ' A failed lookup here is caught and treated as no item, so this property
                    ' returns False instead of throwing. The other item properties do not catch
                    ' such an exception.
                    Try
                        _item = Item.GetItem(_itemId)
                    Catch ex As Exception
                    End Try
                End If
                If _item Is Nothing Then
                    Return False
                Else
                    Return _item.NotTax
                End If
            End If
        End Get
    End Property

    Protected Overloads Overrides Function GetIdValue() As Object

        Return _quotationItemId

    End Function

#End Region

#Region " Validation Rules "

    Private Sub AddCustomRules()

    End Sub

    Private Sub AddSharedCustomRules()

    End Sub

    ''' <summary>
    ''' Instance-level rules go through AddCustomRules, and AddBusinessRules registers the
    ''' Description rules.
    ''' </summary>
    Protected Overrides Sub AddInstanceBusinessRules()

        '
        ' customized instance rules
        '
        AddCustomRules()

    End Sub

    Private Sub AddSharedCommonRules()

        '
        ' call to the Validation object
        '
        ValidationRules.AddRule(AddressOf Validation.CommonRules.StringRequired, "Description")
        ' Together with the rule above, Description must be non-empty and no longer than 512
        ' characters.
        ValidationRules.AddRule(AddressOf Validation.CommonRules.StringMaxLength, New Validation.CommonRules.MaxLengthRuleArgs("Description", 512))

    End Sub

    Protected Overrides Sub AddBusinessRules()

        '
        ' common business rules
        '
        AddSharedCommonRules()

        '
        ' customized business rules
        '
        AddSharedCustomRules()

    End Sub

#End Region

#Region " Factory Methods "

    Private Sub New()
        ' Prevent direct creation
    End Sub

    ''' <summary>
    ''' Copies a generic document line under a new key. The source's ItemCost becomes this line's
    ''' stored cost, and its ParentID becomes the quotation id.
    ''' </summary>
    Friend Sub New(ByVal docItem As DocumentItem)
        _quotationItemId = Guid.NewGuid
        _quotationId = docItem.ParentID
        _description = docItem.Description
        _discount = docItem.Discount
        _itemId = docItem.ItemID
        _price = docItem.ListPrice
        _cost = docItem.ItemCost
        _quantity = docItem.Quantity
    End Sub

    ''' <summary>
    ''' Marks the object as a child before loading, and reads whatever row the caller has already
    ''' positioned the reader on.
    ''' </summary>
    Friend Sub New(ByVal reader As SafeDataReader)
        MarkAsChild()
        FetchObject(reader)
    End Sub

    Public Shared Function NewQuotationItem() As QuotationItem
        Return DataPortal.Create(Of QuotationItem)(Nothing)
    End Function

    ''' <summary>
    ''' Rejects an empty id. DataPortal.Create then reaches the RootCriteria overload of
    ''' DataPortal_Create, which copies the id into QuotationId.
    ''' </summary>
    Public Shared Function NewQuotationItem(ByVal conactId As Guid) As QuotationItem
        If conactId.Equals(Guid.Empty) Then Throw New ArgumentException("conactId")
        Dim criteria As New RootCriteria(conactId)
        Return DataPortal.Create(Of QuotationItem)(criteria)
    End Function

    Friend Shared Function GetQuotationItem(ByVal reader As SafeDataReader) As QuotationItem
        Return New QuotationItem(reader)
    End Function

    Public Shared Function GetQuotationItem(ByVal quotationItemId As Guid) As QuotationItem
        Dim criteria As New Criteria(quotationItemId)
        Return DataPortal.Fetch(Of QuotationItem)(criteria)
    End Function

    Public Shared Sub DeleteQuotationItem(ByVal quotationItemId As Guid)
        DataPortal.Delete(New Criteria(quotationItemId))
    End Sub

#End Region

#Region " Data Access "

    <Serializable()> _
    Protected Class Criteria

        Public QuotationItemId As Guid

        Public Sub New(ByVal quotationItemId As Guid)
            Me.QuotationItemId = quotationItemId
        End Sub

    End Class

    Protected Class RootCriteria

        Public QuotationId As Guid

        Public Sub New(ByVal quotationId As Guid)
            Me.QuotationId = quotationId
        End Sub

    End Class

    ''' <summary>
    ''' RunLocal keeps creation on the client, and a line created this way is only marked as a
    ''' child, with no quotation id.
    ''' </summary>
    <RunLocal()> _
    Protected Sub DataPortal_Create(ByVal criteria As Object)
        MarkAsChild()
    End Sub

    <RunLocal()> _
    Protected Sub DataPortal_Create(ByVal criteria As RootCriteria)
        _quotationId = criteria.QuotationId
        MarkAsChild()
    End Sub

    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
        ' FetchObject reads the first row returned for the key. Rules are checked afterwards so
        ' the broken-rule state reflects the loaded Description.
        Using dr As New SafeExclusiveDataReader(TQuotationItems.SelectOne(criteria.QuotationItemId))
            dr.Read()
            FetchObject(dr)
            ValidationRules.CheckRules()
        End Using
    End Sub

    Public ReadOnly Property CreationDate() As DateTime Implements WellaBex.CommonData.IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property
    Public ReadOnly Property LastEditDate() As DateTime Implements WellaBex.CommonData.IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property
    ''' <summary>
    ''' Maps one reader row onto the fields and ends with MarkOld, so a loaded line counts as
    ''' existing and unchanged. Cost is read only when the table supports it; otherwise _cost keeps
    ''' its default of zero.
    ''' </summary>
    Private Sub FetchObject(ByVal dr As SafeDataReader)
        _quotationItemId = dr.GetGuid("QuotationItemId")
        _quotationId = dr.GetGuid("QuotationId")
        _itemId = dr.GetGuid("ItemId")
        _description = dr.GetString("Description")
        _quantity = dr.GetInt32("Quantity")
        _price = dr.GetDecimal("Price")
        _discount = dr.GetFloat("Discount")
        _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
        _creationDate = dr.GetDateTimeUtc("CreationDate")
        If SupportsCost Then
            _cost = dr.GetDecimal("Cost")
        End If
        MarkOld()
    End Sub

    ''' <summary>
    ''' After the insert, the key is taken back from the table class, so the object carries the key
    ''' the stored row uses.
    ''' </summary>
    Protected Overloads Overrides Sub DataPortal_Insert()
        Dim tqi As New TQuotationItems
        FillParameters(tqi)
        tqi.Insert(Me)
        _quotationItemId = tqi.QuotationItemId
    End Sub

    ''' <summary>
    ''' Sets the parent id from the owning quotation before saving, so lines added before the
    ''' quotation had its id are written with the correct parent.
    ''' </summary>
    Friend Sub Insert(ByVal quotation As Quotation)
        _quotationId = quotation.QuotationID
        SaveObject()
    End Sub

    Protected Overloads Overrides Sub DataPortal_Update()
        ' Only changed lines are written, and the write goes through FillParameters like an insert
        ' does.
        If IsDirty Then
            Dim tqi As New TQuotationItems
            FillParameters(tqi)
            tqi.Update(Me)
        End If
    End Sub

    Friend Sub Update(ByVal quotation As Quotation)
        _quotationId = quotation.QuotationID
        ' MarkOld afterwards clears the dirty flag, so the next save of the quotation skips this
        ' line unless it changes again.
        DataPortal_Update()
        MarkOld()
    End Sub

    Protected Overrides Sub DataPortal_DeleteSelf()
        DataPortal_Delete(New Criteria(_quotationItemId))
    End Sub

    Private Sub DataPortal_Delete(ByVal criteria As Criteria)
        ' Delete options come from the settings entry for the DocumentItemId object type.
        Dim delArgs As DeleteArgs = Settings.DelArgs(CommonData.ObjectTypeID.DocumentItemId)
        TQuotationItems.Delete(criteria.QuotationItemId, delArgs)
    End Sub

    Friend Sub DeleteSelf(ByVal quotation As Quotation)
        ' A line that was never saved has no stored row, so there is nothing to delete.
        If Me.IsNew Then Return

        ' tell the database to delete us
        DataPortal_DeleteSelf()

        ' Afterwards the object counts as unsaved again, so a later save would insert it rather
        ' than update a row that no longer exists.
        Me.MarkNew()
    End Sub

    Friend Sub MarkChild()
        MarkAsChild()
    End Sub

    Public Function GetId() As System.Guid
        Return _quotationItemId
    End Function

    ''' <summary>
    ''' Copies every persisted field into the table class. Cost is always copied, although
    ''' FetchObject reads it back only when SupportsCost is true.
    ''' </summary>
    Private Sub FillParameters(ByVal quotationItemTable As TQuotationItems)
        quotationItemTable.QuotationItemId = _quotationItemId
        quotationItemTable.QuotationId = _quotationId
        quotationItemTable.ItemId = _itemId
        quotationItemTable.Description = _description
        quotationItemTable.Quantity = _quantity
        quotationItemTable.Price = _price
        quotationItemTable.Cost = _cost
        quotationItemTable.Discount = _discount
    End Sub

#End Region

#Region "Interface"

    ''' <summary>
    ''' Interface members that have no meaning for a quotation line return fixed values and throw
    ''' when set.
    ''' </summary>
    Private Property CommissionRate() As Single Implements IDocLineSource.CommissionRate
        Get
            Return 0
        End Get
        Set(ByVal value As Single)
            Throw New NotSupportedException
        End Set
    End Property

    Private _item As Item = Nothing
    ''' <summary>
    ''' Gives the same answer as ItemNotTax, but a lookup exception here is not caught.
    ''' </summary>
    Public Property IsTaxExempt() As Boolean Implements IDocLineSource.IsTaxExempt
        Get
            EnsureItem()
            Return (Not _item Is Nothing AndAlso _item.NotTax)
        End Get
        Set(ByVal value As Boolean)
            Throw New NotSupportedException
        End Set
    End Property

    Private Property ItemIndex As Integer Implements BusinessLayer.IDocLineSource.ItemIndex
        Get
            Return 0
        End Get
        Set(ByVal value As Integer)
            Throw New NotSupportedException
        End Set
    End Property

    Private Property ItemName_Impl As String Implements BusinessLayer.IDocLineSource.ItemName
        Get
            Return Me.ItemName
        End Get
        Set(ByVal value As String)
            Throw New NotSupportedException
        End Set
    End Property

    Private Property ItemNumber_Impl() As String Implements BusinessLayer.IDocLineSource.ItemNumber
        Get
            Return ItemNumber
        End Get
        Set(ByVal value As String)
            Throw New NotSupportedException
        End Set
    End Property

#End Region

#Region " Tax stuff "

    Private Property TaxPrice As Decimal Implements IDocLineSource.TaxPrice
        Get
            Return Decimal.Zero
        End Get
        Set(value As Decimal)
            Throw New NotImplementedException()
        End Set
    End Property

#End Region

#Region " Cost stuff "

    ''' <summary>
    ''' Tells whether the quotation item table has a Cost column, taken from a data layer constant.
    ''' FetchObject uses it to decide whether to read cost.
    ''' </summary>
    Public Shared ReadOnly Property SupportsCost() As Boolean
        Get
            Return TQuotationItems.SUPPORTS_COST
        End Get
    End Property

#End Region

End Class

<Serializable()> _
       Public Class QuotationItems
    Inherits CslaBusinessCollectionBase(Of QuotationItems, QuotationItem)

#Region " Business Methods "

    ''' <summary>
    ''' Used when a bound grid adds a row: creates an empty line with no quotation id, marks it as a
    ''' child and appends it.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object

        Dim newOrderDetail As QuotationItem = QuotationItem.NewQuotationItem()
        newOrderDetail.MarkChild()
        Add(newOrderDetail)
        Return newOrderDetail

    End Function

    Protected Overrides Sub PrepareItem(ByVal item As QuotationItem)
        item.MarkChild()
    End Sub

#End Region

#Region " Factory Methods "

    Friend Shared Function NewQuotationItems() As QuotationItems

        Return New QuotationItems()

    End Function

    Friend Shared Function GetQuotationItems(ByVal dr As SafeDataReader) As QuotationItems

        Return New QuotationItems(dr)

    End Function

    Friend Sub New()
        ' require use of factory methods
    End Sub

    ''' <summary>
    ''' Builds a new collection from an existing sequence of lines. GetSortedQuotationItems uses
    ''' this to return its sorted result.
    ''' </summary>
    Friend Sub New(ByVal list As IEnumerable(Of QuotationItem))
        Me.New()
        Import(list, False)
    End Sub

    Private Sub New(ByVal dr As SafeDataReader)
        Me.New()
        Fetch(dr)
    End Sub

    ''' <summary>
    ''' Sorts a SortedBindingList view over this collection by the named property, for example
    ''' ListPrice descending, then builds a new collection in that order.
    ''' </summary>
    Public Function GetSortedQuotationItems(ByVal propertyName As String, ByVal direction As ListSortDirection) As QuotationItems
        Dim bindingList As New SortedBindingList(Of QuotationItem)(Me)
        bindingList.ApplySort(propertyName, direction)
        Return New QuotationItems(bindingList)
    End Function

#End Region

#Region " Data Access "

    ''' <summary>
    ''' Creates one line for each remaining reader row, in reader order.
    ''' </summary>
    Private Sub Fetch(ByVal dr As SafeDataReader)
        StartFetch()

        While dr.Read()
            Add(QuotationItem.GetQuotationItem(dr))
        End While

        EndFetch()
    End Sub

    Friend Sub Update(ByVal quotation As Quotation)
        StartFetch()
        Try

        ' Removed lines are deleted from the database before any inserts or updates, and the
        ' deleted list is then emptied.
        For Each item As QuotationItem In DeletedList
            item.DeleteSelf(quotation)
        Next

        DeletedList.Clear()

        ' New lines are inserted and dirty lines updated, while unchanged lines are left alone;
        ' each written line receives the quotation's id.
        For Each item As QuotationItem In Me
            If item.IsNew Then
                item.Insert(quotation)
            ElseIf item.IsDirty Then
                item.Update(quotation)
            End If
        Next

        Finally
            ' Placed in Finally so EndFetch always pairs with StartFetch, even when a delete,
            ' insert or update throws.
            EndFetch()
        End Try
    End Sub

#End Region

End Class
