' Defines an editable contact type: a named entry with a description, an order and an enabled
' flag, stored in the contact types table and loaded, saved and deleted through the CSLA data
' portal. An instance is a root unless NewContactType(True) or the reader constructor marks it as
' a child. The same id and name are also exposed through ICharacteristic, IHasName and
' IOrderedEditableDetail, so code written against those interfaces can work with contact types.
' The rules require a name of at most 32 characters and limit the description to 1024.
Imports Csla
Imports Csla.Validation
Imports WellaBex.CommonData

<Serializable()> _
Public Class ContactType
    Inherits CslaBusinessBase(Of ContactType)
    Implements ICharacteristic
    Implements WellaBex.IHasName
    Implements IOrderedEditableDetail
    Implements IHasAuditInfo

#Region " Business Methods "

    ''' <summary>
    ''' The id has no public setter; only create, fetch and insert assign it.
    ''' </summary>
    Private _contactTypeId As Guid = Guid.Empty
    <System.ComponentModel.DataObjectField(True, True)> _
    Public ReadOnly Property ContactTypeId() As Guid
        Get
            Return _contactTypeId
        End Get
    End Property

    Private _name As String = String.Empty
    Public Property Name() As String Implements ICharacteristic.Name
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            ' Nothing is stored as an empty string, and a change is raised only when the text
            ' differs, so assigning the same name leaves the object clean.
            If value Is Nothing Then value = String.Empty
            If Not _name.Equals(value) Then
                _name = value
                MyBase.PropertyHasChanged("Name")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gives IHasName read-only access to the same name field.
    ''' </summary>
    Private ReadOnly Property IHasName_Name() As String Implements WellaBex.IHasName.Name
        Get
            Return _name
        End Get
    End Property

    Private _description As String = String.Empty
    ''' <summary>
    ''' One property serves as the Description of both interfaces.
    ''' </summary>
    Public Property Description() As String Implements IOrderedEditableDetail.Description, ICharacteristic.Description
        Get
            Return _description
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If Not _description.Equals(value) Then
                _description = value
                MyBase.PropertyHasChanged("Description")
            End If
        End Set
    End Property

    Private _order As Integer = 0
    ''' <summary>
    ''' Order and Enabled raise a change only when the value differs; a new type starts enabled with
    ''' order 0.
    ''' </summary>
    Public Property Order() As Integer Implements IOrderedEditableDetail.Order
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

    Private _enabled As Boolean = True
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

    Protected Overrides Function GetIdValue() As Object

        Return _contactTypeId

    End Function

    Private Sub AddCustomRules()


    End Sub

    Private Sub AddSharedCustomRules()

    End Sub
#End Region

#Region " Validation Rules "

    Protected Overrides Sub AddInstanceBusinessRules()

        AddCustomRules()


    End Sub

    Private Sub AddSharedCommonRules()

        ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "Name")
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, _
            New CommonRules.MaxLengthRuleArgs("Name", 32))
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, _
            New CommonRules.MaxLengthRuleArgs("Description", 1024))
    End Sub

#End Region

#Region " Object Factory Methods "

    Protected Overrides Sub AddBusinessRules()

        AddSharedCommonRules()
        AddSharedCustomRules()

    End Sub

    Private Sub New()
        ' Prevent direct creation.
    End Sub

    Private Sub New(ByVal reader As Csla.Data.SafeDataReader)
        ' Prevent direct creation.
        MarkAsChild()
        FetchObject(reader)
    End Sub

    ''' <summary>
    ''' Creation runs through DataPortal_Create, and passing True then makes the item a child so
    ''' that its parent saves it; otherwise it is saved on its own as a root.
    ''' </summary>
    Public Shared Function NewContactType(ByVal isChild As Boolean) As ContactType

        Dim item As ContactType = DataPortal.Create(Of ContactType)(Nothing)
        If isChild Then item.MarkAsChild()
        Return item

    End Function

    Friend Shared Function GetContactType(ByVal reader As Csla.Data.SafeDataReader) As ContactType

        Return New ContactType(reader)

    End Function

    Public Shared Function GetContactType(ByVal contacttypeId As Guid) As ContactType
        Return DataPortal.Fetch(Of ContactType)(New Criteria(contacttypeId))
    End Function

    Public Shared Sub DeleteContactType(ByVal contacttypeId As Guid)
        DataPortal.Delete(New Criteria(contacttypeId))
    End Sub

    ''' <summary>
    ''' RunLocal keeps creation on the client. Only an id is assigned here and no rule check runs,
    ''' so the empty name is not reported as broken right after creation.
    ''' </summary>
    <RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal criteria As Object)
        If _contactTypeId = Guid.Empty Then _contactTypeId = Guid.NewGuid

    End Sub

    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Criteria)

        ' Loads the single row for the criteria id, fills the fields and checks every rule.
        Using dr As New SafeExclusiveDataReader(WellaBex.DataLayer.TContactTypes.SelectOne(criteria.ContactTypeId))
            dr.Read()
            FetchObject(dr)
            ValidationRules.CheckRules()
        End Using
    End Sub

#End Region

#Region " Data Access Methods "

    Private _creationDate As DateTime
    Public ReadOnly Property CreationDate() As DateTime Implements IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property

    Private _lastEditDate As DateTime
    Public ReadOnly Property LastEditDate() As DateTime Implements IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property

    ''' <summary>
    ''' Fills the fields directly, so no change events fire. Order is read as a 16-bit integer and
    ''' widened, dates are read as UTC, and MarkOld marks the object as stored and clean.
    ''' </summary>
    Private Sub FetchObject(ByVal dr As Csla.Data.SafeDataReader)
        _contactTypeId = dr.GetGuid("ContactTypeId")
        _name = dr.GetString("Name")
        _description = dr.GetString("Description")
        _order = dr.GetInt16("Order")
        _enabled = dr.GetBoolean("Enabled")
        _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
        _creationDate = dr.GetDateTimeUtc("CreationDate")
        MarkOld(True)
    End Sub

    Protected Overrides Sub DataPortal_Insert()

        Dim ctTable As New DataLayer.TContactTypes

        FillParameters(ctTable)

        ctTable.Insert(Me)

        ' Takes the id back from the table object so this instance matches the inserted row.
        _contactTypeId = ctTable.ContactTypeId
    End Sub

    Protected Overrides Sub DataPortal_Update()

        ' A clean object skips the database write entirely.
        If Not IsDirty Then Return

        Dim ctTable As New DataLayer.TContactTypes

        FillParameters(ctTable)

        ctTable.Update(Me)

    End Sub

    Protected Overrides Sub DataPortal_DeleteSelf()
        DataPortal_Delete(New Criteria(_contactTypeId))
    End Sub

    Private Sub DataPortal_Delete(ByVal criteria As Criteria)

        DataLayer.TContactTypes.Delete(criteria.ContactTypeId, Settings.DelArgs(ObjectTypeID.Unknown))

    End Sub

    Friend Sub DeleteSelf(ByVal typeList As ContactTypes)

        ' Only a stored, unchanged type is deleted; a dirty or new one is left alone. After the
        ' row is removed, MarkNew marks the object as unsaved, so a later save would insert it
        ' again rather than update it.
        If Me.IsDirty Then Exit Sub
        If Me.IsNew Then Exit Sub
        DataPortal_DeleteSelf()
        MarkNew()
    End Sub

    Private Sub FillParameters(ByVal contactTypeTable As DataLayer.TContactTypes)

        contactTypeTable.Name = _name
        contactTypeTable.Description = _description
        contactTypeTable.Order = _order
        contactTypeTable.Enabled = _enabled
        contactTypeTable.ContactTypeId = _contactTypeId

    End Sub

#End Region

#Region " Private Classes "

    <Serializable()> _
    Private Class Criteria
        Public ContactTypeId As Guid
        Public Sub New(ByVal typeId As Guid)
            Me.ContactTypeId = typeId
        End Sub
    End Class


#End Region

    ''' <summary>
    ''' Returns the name, so bound lists display types by name.
    ''' </summary>
    Public Overrides Function ToString() As String

        Return _name

    End Function

#Region " ICharacteristic implementation "

    ''' <summary>
    ''' GetId and the Id property both return ContactTypeId.
    ''' </summary>
    Public Function GetId() As System.Guid Implements ICharacteristic.GetId
        Return _contactTypeId
    End Function

    Public Overrides ReadOnly Property Id() As System.Guid
        Get
            Return _contactTypeId
        End Get
    End Property

#End Region

End Class
