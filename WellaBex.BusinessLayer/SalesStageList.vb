' Defines an editable sales stage and a read-only view of the same stored row, with fields for
' name, description, order, probability, an enabled flag and four stage flags: lead, won, lost and
' no decision. Both classes load through the CSLA data portal, using a private Criteria that holds
' the id, or from a SafeDataReader row handed in by a list. The editable class writes back by
' copying its fields into a TSalesStages object in FillParameters. A new stage gets its Guid in
' DataPortal_Create, and property setters mark the object dirty when a value changes. The editable
' class can also overwrite its fields from another SalesStage instance through IRefreshableObject.
Imports Csla
Imports Csla.Data
Imports System
Imports Csla.Serialization
Imports System.ComponentModel
Imports WellaBex.CommonData
Imports WellaBex


''' <summary>
''' An instance built through the reader constructor is a child. One from NewSalesStage or
''' GetSalesStage(Guid) goes through the data portal on its own.
''' </summary>
<Serializable()> _
Public Class SalesStage
    Inherits CslaBusinessBase(Of SalesStage)
    Implements IOrderedEditableDetail
    Implements WellaBex.CommonData.IHasAuditInfo
    Implements WellaBex.IRefreshableObject

    Private Sub AddCustomRules()

    End Sub


    Private Sub AddSharedCustomRules()


    End Sub

    ''' <summary>
    ''' Per-instance rules come only from AddCustomRules, which registers none.
    ''' </summary>
    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub


    ''' <summary>
    ''' Name must be non-empty and at most 32 characters. Description may be empty but is capped at
    ''' 1024. For example, a 33-character name breaks the length rule and the object stays invalid
    ''' until the name is shortened. Because the Name setter turns Nothing into an empty string,
    ''' assigning Nothing breaks StringRequired rather than throwing.
    ''' </summary>
    Private Sub AddSharedCommonRules()
        Me.ValidationRules.AddRule(AddressOf Validation.CommonRules.StringRequired, "Name")
        Me.ValidationRules.AddRule(AddressOf Validation.CommonRules.StringMaxLength, New Validation.CommonRules.MaxLengthRuleArgs("Name", 32))

        Me.ValidationRules.AddRule(AddressOf Validation.CommonRules.StringMaxLength, New Validation.CommonRules.MaxLengthRuleArgs("Description", 1024))

    End Sub


    Protected Overloads Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
        AddSharedCustomRules()
    End Sub


#Region " Business Methods "

    ' this is the actual storage for the properties, and 
    ' is what gets serialized
    Private _salesStageId As System.Guid = System.Guid.Empty
    Private _name As String = String.Empty
    Private _description As String = String.Empty
    Private _order As Integer = 0
    Private _probability As Double = 0
    Private _enabled As Boolean = True
    Private _isLead As Boolean = False
    Private _isWon As Boolean = False
    Private _isLost As Boolean = False
    ''' <summary>
    ''' Backs IsNoDecision. The spelling matches the column and table-object member names used in
    ''' FetchObject and FillParameters, so it has to stay as it is there.
    ''' </summary>
    Private _isNoDecition As Boolean = False


    <ComponentModel.DataObjectField(True, True)> _
    Public ReadOnly Property SalesStageId() As System.Guid
        Get
            Return _salesStageId
        End Get
    End Property
    ' this is a read/write property.
    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            ' Normalising Nothing keeps _name a real string, so the comparison below and the
            ' string rules always see a value.
            If value Is Nothing Then value = String.Empty
            ' Assigning the value the property already holds does not mark the object dirty or
            ' raise a change notification.
            If _name <> value Then
                _name = value
                PropertyHasChanged("Name")
            End If
        End Set
    End Property
    ' this is a read/write property.
    Public Property Description() As String Implements IOrderedEditableDetail.Description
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
    ' this is a read/write property.
    Public Property Order() As Integer Implements IOrderedEditableDetail.Order
        Get
            Return _order
        End Get
        Set(ByVal value As Integer)
            ' No rule limits the range of Order, but values loaded from the database come through
            ' a 16-bit read in FetchObject.
            If _order <> value Then
                _order = value
                PropertyHasChanged("Order")
            End If

        End Set
    End Property

    Public Property Probability() As Double
        Get
            Return _probability
        End Get
        Set(ByVal value As Double)
            ' Any Double is accepted here, because no validation rule checks Probability.
            If _probability <> value Then
                _probability = value
                PropertyHasChanged("Probability")
            End If

        End Set
    End Property
    ' this is a read/write property.
    Public Property Enabled() As Boolean Implements IOrderedEditableDetail.Enabled
        Get
            Return _enabled
        End Get
        Set(ByVal value As Boolean)
            If _enabled <> value Then
                _enabled = value
                PropertyHasChanged("Enabled")
            End If
        End Set
    End Property

    ' this is a read/write property.
    Public Property IsLead() As Boolean
        Get
            Return _isLead
        End Get
        Set(ByVal value As Boolean)
            ' The four stage flags are set independently, and nothing in this class stops more
            ' than one of them from being True at once.
            If _isLead <> value Then
                _isLead = value
                PropertyHasChanged("IsLead")
            End If
        End Set
    End Property

    ' this is a read/write property.
    Public Property IsWon() As Boolean
        Get
            Return _isWon
        End Get
        Set(ByVal value As Boolean)
            If _isWon <> value Then
                _isWon = value
                PropertyHasChanged("IsWon")
            End If
        End Set
    End Property

    ' this is a read/write property.
    Public Property IsLost() As Boolean
        Get
            Return _isLost
        End Get
        Set(ByVal value As Boolean)
            If _isLost <> value Then
                _isLost = value
                PropertyHasChanged("IsLost")
            End If
        End Set
    End Property

    ' this is a read/write property.
    Public Property IsNoDecision() As Boolean
        Get
            Return _isNoDecition
        End Get
        Set(ByVal value As Boolean)
            If _isNoDecition <> value Then
                _isNoDecition = value
                PropertyHasChanged("IsNoDecision")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The CSLA base uses this value to identify the object, so two instances with the same
    ''' SalesStageId stand for the same stage.
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object
        Return _salesStageId
    End Function

#End Region

#Region " Construction "

    ''' <summary>
    ''' Being private forces creation through the shared factory methods.
    ''' </summary>
    Private Sub New()
        ' prevent direct creation
    End Sub

#End Region

#Region " Factory Methods "

    ''' <summary>
    ''' Builds a blank stage without the data portal. No Guid is assigned, so SalesStageId stays
    ''' Guid.Empty, and MarkOld keeps the object from reporting itself as new.
    ''' </summary>
    Public Shared Function Empty() As SalesStage
        Dim it As New SalesStage()
        it.MarkOld(True)
        Return it
    End Function

    ''' <summary>
    ''' MarkAsChild runs before any data is read. FetchObject then reads the caller's current row
    ''' and does not advance the reader.
    ''' </summary>
    Private Sub New(ByVal reader As SafeDataReader)
        ' prevent direct creation
        MarkAsChild()
        FetchObject(reader, Nothing)
    End Sub

    ''' <summary>
    ''' The data portal calls DataPortal_Create, which runs locally and gives the new object a fresh
    ''' Guid.
    ''' </summary>
    Public Shared Function NewSalesStage() As SalesStage
        Return Csla.DataPortal.Create(Of SalesStage)(Nothing)
    End Function

    Friend Shared Function GetSalesStage(ByVal reader As SafeDataReader) As SalesStage
        Return New SalesStage(reader)
    End Function

    ''' <summary>
    ''' Loads a SalesStage object from the database.
    ''' </summary>
    ''' <param name="salesstageId">The salesstageId value of the SalesStage to be loaded.</param>
    Public Shared Function GetSalesStage(ByVal salesstageId As Guid) As SalesStage
        ' An empty Guid returns Nothing without querying the database, so callers must handle a
        ' Nothing result.
        If Not salesstageId.Equals(Guid.Empty) Then
            Return Csla.DataPortal.Fetch(Of SalesStage)(New Criteria(salesstageId))
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Deletes the SalesStage object from database.
    ''' </summary>
    ''' <param name="salesstageId">The salesstageId of the salesstage to delete.</param>
    Public Shared Sub DeleteSalesStage(ByVal salesstageId As Guid)
        ' Unlike GetSalesStage, there is no empty-Guid check here; the criteria goes straight to
        ' DataPortal_Delete.
        Csla.DataPortal.Delete(New Criteria(salesstageId))
    End Sub

#End Region

#Region " Data Access "

    ''' <summary>
    ''' Carries only the id and is Serializable so it can travel through the data portal.
    ''' </summary>
    <Serializable()> _
    Private Class Criteria

        Public SalesStageId As Guid
        Public Sub New(ByVal salesstageId As Guid)
            Me.SalesStageId = salesstageId
        End Sub

    End Class

    ''' <summary>
    ''' RunLocal keeps creation on the calling side. The check keeps any id that is already set.
    ''' </summary>
    <RunLocal()> Protected Sub DataPortal_Create(ByVal criteria As Object)
        If _salesStageId = Guid.Empty Then _salesStageId = Guid.NewGuid
    End Sub

    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
        ' Read moves to the single row for the id before FetchObject reads its columns. The Using
        ' block disposes the reader afterwards.
        Using reader As New SafeExclusiveDataReader(DataLayer.TSalesStages.SelectOne(criteria.SalesStageId))
            reader.Read()
            FetchObject(reader, Nothing)
            ' Checking rules after loading makes stored data that breaks a rule, such as a name
            ' longer than 32 characters, show as broken right away.
            Me.ValidationRules.CheckRules()
        End Using
    End Sub

    ''' <summary>
    ''' The audit dates are set only by FetchObject, from the reader or from a copy. Insert and
    ''' Update never change them in memory.
    ''' </summary>
    Private _creationDate As Date
    Public ReadOnly Property CreationDate() As Date Implements WellaBex.CommonData.IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property

    Private _lastEditDate As Date
    Public ReadOnly Property LastEditDate() As Date Implements WellaBex.CommonData.IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property

    ''' <summary>
    ''' With copyFrom set, the reader is ignored and every field, audit dates included, is copied
    ''' from the other instance; the refresh path passes Nothing as the reader. Otherwise the
    ''' columns of the reader's current row are read. Either way MarkOld then keeps the object from
    ''' being reported as new.
    ''' </summary>
    Private Sub FetchObject(ByVal dr As SafeDataReader, Optional ByVal copyFrom As SalesStage = Nothing)
        If Not copyFrom Is Nothing Then
            _salesStageId = copyFrom._salesStageId
            _name = copyFrom._name
            _description = copyFrom._description
            _order = copyFrom._order
            _probability = copyFrom._probability
            _enabled = copyFrom._enabled
            _isLead = copyFrom._isLead
            _isWon = copyFrom._isWon
            _isLost = copyFrom._isLost
            _isNoDecition = copyFrom._isNoDecition
            _lastEditDate = copyFrom._lastEditDate
            _creationDate = copyFrom._creationDate
        Else

            _salesStageId = dr.GetGuid("SalesStageId")
            _name = dr.GetString("Name")
            _description = dr.GetString("Description")
            ' Order is read as a 16-bit value and widened to Integer. Probability is read as
            ' Decimal and converted to Double, and both audit dates are read as UTC.
            _order = dr.GetInt16("Order")
            _probability = dr.GetDecimal("Probability")
            _enabled = dr.GetBoolean("Enabled")
            _isLead = dr.GetBoolean("IsLead")
            _isWon = dr.GetBoolean("IsWon")
            _isLost = dr.GetBoolean("IsLost")
            _isNoDecition = dr.GetBoolean("IsNoDecition")
            _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
            _creationDate = dr.GetDateTimeUtc("CreationDate")
        End If
        MarkOld(True)
    End Sub

    Protected Overrides Sub DataPortal_Insert()
        ' FillParameters must run before Insert. Afterwards the id is read back from the table
        ' object, so whatever id the data layer leaves there becomes this object's id.
        Dim salesStageTable As New DataLayer.TSalesStages()
        FillParameters(salesStageTable)
        salesStageTable.Insert(Me)
        _salesStageId = salesStageTable.SalesStageId
    End Sub

    Protected Overrides Sub DataPortal_Update()
        ' A clean object skips the database write entirely.
        If Me.IsDirty Then
            Dim salesStageTable As New DataLayer.TSalesStages()
            FillParameters(salesStageTable)
            salesStageTable.Update(Me)
        End If
    End Sub

    Protected Overrides Sub DataPortal_DeleteSelf()
        ' Reuses the criteria-based delete with this object's current id.
        DataPortal_Delete(New Criteria(_salesStageId))
    End Sub

    Private Sub DataPortal_Delete(ByVal criteria As Criteria)
        DataLayer.TSalesStages.Delete(criteria.SalesStageId, Settings.DelArgs(ObjectTypeID.Unknown))
    End Sub

    Friend Sub DeleteSelf(ByVal salesstages As SalesStages)
        ' A stage that is not dirty is left in the database and keeps its state. Only a marked
        ' stage that has already been saved is deleted here.
        If Not Me.IsDirty Then Return
        ' if we're new then we don't need to update the database
        If Me.IsNew Then Return

        ' After the row is deleted, MarkNew flags the object as new again, so a later save of it
        ' goes through DataPortal_Insert rather than DataPortal_Update.
        DataPortal_DeleteSelf()
        MarkNew()

    End Sub

    ''' <summary>
    ''' Copies every editable field into the table object, but not the audit dates. Both Insert and
    ''' Update depend on this running first.
    ''' </summary>
    Private Sub FillParameters(ByVal salesstageTable As DataLayer.TSalesStages)
        salesstageTable.SalesStageId = _salesStageId
        salesstageTable.Name = _name
        salesstageTable.Description = _description
        salesstageTable.Order = _order
        salesstageTable.Probability = _probability
        salesstageTable.Enabled = _enabled
        salesstageTable.IsLead = _isLead
        salesstageTable.IsWon = _isWon
        salesstageTable.IsLost = _isLost
        salesstageTable.IsNoDecition = _isNoDecition
    End Sub

#End Region

#Region " Base Class Overrides "

    ''' <summary>
    ''' The text shown for the object is its Name, which may be an empty string.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _name
    End Function

    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return SalesStageId
        End Get
    End Property

#End Region


    ''' <summary>
    ''' Only a non-Nothing SalesStage is accepted. For example, passing another stage copies its id,
    ''' name, flags and dates over this one's and returns True, while passing a string returns False
    ''' and leaves this object unchanged.
    ''' </summary>
    Private Function Refresh1(sourceCopy As Object, options As RefreshObjectOptions) As Boolean Implements IRefreshableObject.Refresh
        If Not sourceCopy Is Nothing AndAlso TypeOf sourceCopy Is SalesStage Then
            FetchObject(Nothing, DirectCast(sourceCopy, SalesStage))
            Return True
        End If
        Return False
    End Function

    Private Function Refresh2(sourceCopy As Object) As Boolean Implements IRefreshableObject.Refresh
        ' The overload without options passes Nothing as the options.
        Return Refresh1(sourceCopy, Nothing)
    End Function

    Private Function RefreshSubObject(sourceCopy As Object) As Boolean Implements IRefreshableObject.RefreshSubObject
        ' Always returns False, because this class refreshes no sub-objects.
        Return False
    End Function

End Class


''' <summary>
''' Read-only view of the same row, with no setters, no validation rules and no audit dates. It is
''' loaded by id through the data portal or from a list's reader through the Friend constructor.
''' </summary>
<Serializable()> _
Public Class SalesStageInfo
    Inherits ReadOnlyBase(Of SalesStageInfo)

#Region " Business Methods "

    ' this is the actual storage for the properties, and 
    ' is what gets serialized
    Private _salesStageId As Guid = Guid.Empty
    Private _name As String = String.Empty
    Private _description As String = String.Empty
    Private _order As Integer = 0
    Private _probability As Double = 0
    Private _enabled As Boolean = True
    Private _isLead As Boolean = False
    Private _isWon As Boolean = False
    Private _isLost As Boolean = False
    Private _isNoDecition As Boolean = False


    <ComponentModel.DataObjectField(True, True)> _
    Public ReadOnly Property SalesStageId() As Guid
        Get
            Return _salesStageId
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return _name
        End Get
    End Property

    Public ReadOnly Property Description() As String
        Get
            Return _description
        End Get
    End Property

    Public ReadOnly Property Order() As Integer
        Get
            Return _order
        End Get
    End Property

    Public ReadOnly Property Probability() As Double
        Get
            Return _probability
        End Get
    End Property

    Public ReadOnly Property Enabled() As Boolean
        Get
            Return _enabled
        End Get
    End Property

    Public ReadOnly Property IsLead() As Boolean
        Get
            Return _isLead
        End Get
    End Property

    Public ReadOnly Property IsWon() As Boolean
        Get
            Return _isWon
        End Get
    End Property

    Public ReadOnly Property IsLost() As Boolean
        Get
            Return _isLost
        End Get
    End Property

    Public ReadOnly Property IsNoDecision() As Boolean
        Get
            Return _isNoDecition
        End Get
    End Property


    Protected Overrides Function GetIdValue() As Object
        Return _salesStageId
    End Function

#End Region

#Region " Factory Methods "

    Public Shared Function GetSalesStageInfo(ByVal salesstageId As Guid) As SalesStageInfo
        ' Same short-circuit as the editable class: an empty Guid returns Nothing without a query.
        If Not salesstageId.Equals(Guid.Empty) Then
            Return Csla.DataPortal.Fetch(Of SalesStageInfo)(New Criteria(salesstageId))
        Else
            Return Nothing
        End If
    End Function


    ''' <summary>
    ''' Reads the caller's current row; the caller must already have advanced the reader.
    ''' </summary>
    Friend Sub New(ByVal dr As SafeDataReader)

        FetchObject(dr)

    End Sub

#End Region

#Region " Constructors "
    Private Sub New()
        ' prevent direct creation
    End Sub
#End Region

#Region " Data Access "

    <Serializable()> _
    Private Class Criteria

        Public SalesStageId As Guid
        Public Sub New(ByVal salesstageId As Guid)
            Me.SalesStageId = salesstageId
        End Sub

    End Class

    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
        Using reader As New SafeExclusiveDataReader(DataLayer.TSalesStages.SelectOne(criteria.SalesStageId))
            ' Read moves to the row before the columns are read. No rules are checked, since this
            ' view has none.
            reader.Read()
            FetchObject(reader)
        End Using
    End Sub

    ''' <summary>
    ''' Uses the same column mapping as the editable FetchObject, without the audit dates: Order
    ''' comes from a 16-bit read and Probability from a Decimal converted to Double.
    ''' </summary>
    Private Sub FetchObject(ByVal dr As SafeDataReader)
        _salesStageId = dr.GetGuid("SalesStageId")
        _name = dr.GetString("Name")
        _description = dr.GetString("Description")
        _order = dr.GetInt16("Order")
        _probability = dr.GetDecimal("Probability")
        _enabled = dr.GetBoolean("Enabled")
        _isLead = dr.GetBoolean("IsLead")
        _isWon = dr.GetBoolean("IsWon")
        _isLost = dr.GetBoolean("IsLost")
        _isNoDecition = dr.GetBoolean("IsNoDecition")
    End Sub

#End Region

#Region " Base Class Overrides "

    ''' <summary>
    ''' The text shown for the view is its Name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _name
    End Function


#End Region

End Class
