' Edits one contact product row: name, description, display order, enabled flag and read-only
' audit dates. NewContactProduct goes through DataPortal_Create, which gives the object a new
' Guid. GetContactProduct(Guid) fetches one row by id, and the Friend reader overload builds a
' child object from a row a parent collection is already reading. Both paths share FetchObject,
' which marks the object old, so a later save runs DataPortal_Update instead of DataPortal_Insert.
' Insert and update copy the fields into a TContactProducts argument object through
' FillParameters.
Imports Csla
Imports WellaBex.CommonData
Imports WellaBex.DataLayer
Imports Csla.Data

<Serializable()> _
Public Class ContactProduct
Inherits CslaBusinessBase(Of ContactProduct)
Implements ICharacteristic
	Implements IOrderedEditableDetail
    Implements IHasAuditInfo


#Region "Business Methods"

    ''' <summary>
    ''' Guid.Empty means no id has been assigned yet; DataPortal_Create replaces it.
    ''' </summary>
    Private _contactProductId As Guid = Guid.Empty
    Private _name As String = String.Empty
    Private _description As String = String.Empty
    Private _order As Integer = 0
    Private _enabled As Boolean = True
    Private _creationDate, _lastEditDate As Date

    <System.ComponentModel.DataObjectField(True, True)> _
    Public ReadOnly Property ContactProductId() As Guid
        Get
            Return _contactProductId
        End Get
    End Property

    'Standard Name Field
    Public Property Name() As String Implements ICharacteristic.Name
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            ' Nothing is stored as an empty string, so _name is never Nothing and the Equals call
            ' on the next line cannot fail.
            If value Is Nothing Then value = String.Empty
            If Not _name.Equals(value) Then
                _name = value
                ' Raised only when the value really differs, so assigning the current value again
                ' leaves IsDirty unchanged.
                PropertyHasChanged("Name")
            End If
        End Set
    End Property

    Public Property Description() As String Implements IOrderedEditableDetail.Description, ICharacteristic.Description
        Get
            Return _description
        End Get
        Set(ByVal value As String)
            ' Same normalisation as Name: Nothing becomes an empty string before comparing.
            If value Is Nothing Then value = String.Empty
            If Not _description.Equals(value) Then
                _description = value
                PropertyHasChanged("Description")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Defines the order that this contact type is displayed when combo boxes or list boxes or listed.
    ''' </summary>
    Public Property [Order]() As Integer Implements IOrderedEditableDetail.Order
        Get
            Return _order
        End Get
        Set(ByVal value As Integer)
            If _order <> value Then
                _order = value
                PropertyHasChanged("Order")
            End If
        End Set
    End Property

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


#Region " Validation "

    ''' <summary>
    ''' CSLA uses this value as the object's identity, so two instances with the same
    ''' ContactProductId count as the same object.
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object
        Return _contactProductId
    End Function

#End Region

#Region "Validation Rules"

    Private Sub AddCustomRules()
    End Sub

    Private Sub AddSharedCustomRules()

    End Sub

    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub

    Private Sub AddSharedCommonRules()

        Dim rules As Csla.Validation.CommonRules.MaxLengthRuleArgs
        ' An empty Name breaks this rule, so a freshly created product stays invalid until it is
        ' given a name.
        Me.ValidationRules.AddRule(AddressOf Csla.Validation.CommonRules.StringRequired, "Name")

        ' Example: a 33-character name breaks this rule and a 32-character name passes.
        rules = New Csla.Validation.CommonRules.MaxLengthRuleArgs("Name", 32)
        Me.ValidationRules.AddRule(AddressOf Csla.Validation.CommonRules.StringMaxLength, rules)

        rules = New Csla.Validation.CommonRules.MaxLengthRuleArgs("Description", 1024)
        Me.ValidationRules.AddRule(AddressOf Csla.Validation.CommonRules.StringMaxLength, rules)
    End Sub

    ''' <summary>
    ''' CSLA calls AddBusinessRules once per type, while AddInstanceBusinessRules runs for each
    ''' object.
    ''' </summary>
    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
        AddSharedCustomRules()
    End Sub


#End Region

#End Region

#Region " Constructors "

    Private Sub New()
    End Sub

    Private Sub New(ByVal reader As SafeDataReader)
        ' Marking the object as a child before loading means it is saved through its parent
        ' collection, not on its own.
        Me.MarkAsChild()
        FetchObject(reader)
    End Sub

#End Region

#Region "Factory Methods"

    Public Shared Function NewContactProduct(ByVal isChild As Boolean) As ContactProduct
        ' The Nothing criteria reaches DataPortal_Create; the isChild flag decides whether the
        ' object joins a parent collection or is saved by itself.
        Dim contactProduct As ContactProduct = DataPortal.Create(Of ContactProduct)(Nothing)
        If isChild Then
            contactProduct.MarkAsChild()
        End If
        Return contactProduct
    End Function

    Friend Shared Function GetContactProduct(ByVal reader As SafeDataReader) As ContactProduct
        Return New ContactProduct(reader)
    End Function

    Public Shared Function GetContactProduct(ByVal contactProductId As Guid) As ContactProduct
        Return DataPortal.Fetch(Of ContactProduct)(New Criteria(contactProductId))
    End Function

    Public Shared Sub DeleteContactProduct(ByVal contactProductId As Guid)
        DataPortal.Delete(New Criteria(contactProductId))
    End Sub

#End Region

#Region "Data Access"
    ''' <summary>
    ''' RunLocal makes CSLA run this create in the calling process, without a trip to a remote data
    ''' portal.
    ''' </summary>
    <RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal criteria As Object)
        ' An id is assigned only when none exists yet, so every new object gets a fresh Guid
        ' before it is saved.
        If _contactProductId = Guid.Empty Then
            _contactProductId = Guid.NewGuid
        End If
        ' Rules are checked at once so a missing Name shows as a broken rule before the user edits
        ' anything.
        ValidationRules.CheckRules()
    End Sub

    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
        Using reader = New SafeExclusiveDataReader(TContactProducts.SelectOne(criteria.ContactProductId))
            ' A missing row raises an InvalidOperationException instead of returning an empty
            ' object.
            If Not reader.Read() Then Throw New InvalidOperationException("Contact product not found.")
            FetchObject(reader)
            ValidationRules.CheckRules()
        End Using
    End Sub

    Public ReadOnly Property CreationDate() As System.DateTime Implements IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property

    Public ReadOnly Property LastEditDate() As System.DateTime Implements IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property

    Private Sub FetchObject(ByVal dr As SafeDataReader)
        _contactProductId = dr.GetGuid("ContactProductId")
        _name = dr.GetString("Name")
        _description = dr.GetString("Description")
        ' The Order column is read as a 16-bit value and widened to Integer.
        _order = dr.GetInt16("Order")
        _enabled = dr.GetBoolean("Enabled")
        _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
        _creationDate = dr.GetDateTimeUtc("CreationDate")
        ' After this the object is old, so a save issues an update, not an insert.
        MarkOld(True)
    End Sub

    ' called to create a new object in the datastore
    Protected Overrides Sub DataPortal_Insert()
        Dim args As New TContactProducts
        FillParameters(args)
        args.Insert(Me)
        ' The id is read back from the argument object after the insert, so any id set on it
        ' during the insert replaces the local one.
        _contactProductId = args.ContactProductId
    End Sub

    ' called to update an object in the datastore
    Protected Overrides Sub DataPortal_Update()
        Dim args As New TContactProducts
        ' A clean object is not written; the argument object built on the line above is then
        ' simply dropped.
        If Not IsDirty Then Exit Sub
        FillParameters(args)
        args.Update(Me)
    End Sub

    Protected Overrides Sub DataPortal_DeleteSelf()
        DataPortal_Delete(New Criteria(_contactProductId))
    End Sub

    ' called to delete an object from the datastore
    Private Sub DataPortal_Delete(ByVal criteria As Criteria)
        TContactProducts.Delete(criteria.ContactProductId, Settings.DelArgs(ObjectTypeID.Unknown))
    End Sub

    ''' <summary>
    ''' Only objects that are both clean and already stored are deleted; dirty or new ones are left
    ''' as they are.
    ''' </summary>
    Friend Sub DeleteSelf(ByVal contactProducts As ContactProducts)
        If IsDirty Then Exit Sub
        If IsNew Then Exit Sub

        DataPortal_DeleteSelf()
        ' After deletion the object is marked new, so saving it again would insert it rather than
        ' update it.
        MarkNew()
    End Sub

    ''' <summary>
    ''' The audit dates are not copied here; they are only read in FetchObject.
    ''' </summary>
    Private Sub FillParameters(ByVal contactProductTable As TContactProducts)
        contactProductTable.Name = _name
        contactProductTable.Description = _description
        contactProductTable.Order = _order
        contactProductTable.Enabled = _enabled
        contactProductTable.ContactProductId = _contactProductId
    End Sub
#End Region

#Region "Public Methods"   

    Public Overrides Function ToString() As String
        Return _name
    End Function

    <Obsolete()> _
    Public Function GetId() As System.Guid Implements ICharacteristic.GetId
        Return _contactProductId
    End Function

    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return _contactProductId
        End Get
    End Property

    ''' <summary>
    ''' A separate member implements IHasName.Name because Name already implements
    ''' ICharacteristic.Name; both return the same field.
    ''' </summary>
    Public ReadOnly Property Name1() As String Implements WellaBex.IHasName.Name
        Get
            Return _name
        End Get
    End Property

#End Region

#Region "Criteria"

    ''' <summary>
    ''' Carries the id through DataPortal.Fetch and DataPortal.Delete; it is serializable so it can
    ''' travel to a remote data portal.
    ''' </summary>
    <Serializable()> _
    Private Class Criteria

        Public ContactProductId As Guid

        Public Sub New(ByVal contactProductId As Guid)
            Me.ContactProductId = contactProductId
        End Sub

    End Class

#End Region

End Class
