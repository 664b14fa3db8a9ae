' Represents one contact type attached to a contact, as a child object whose name, description,
' order and enabled flag are copied from a contact type or read from a data reader. The parent
' contact drives persistence. Insert and Update add the link through
' ContactAssignment.AddContactType, using the parent's ContactId and this type id. DeleteSelf
' removes the link, and each call leaves the new/old state set for the next save. The copied
' fields are never written back: only the pair of ids reaches ContactAssignment.
' NewContactContactType prefers the cached type data and falls back to an object that holds the id
' alone.
Imports WellaBex.BusinessLayer.BusinessObjects
Imports Csla
Imports Csla.Data

<Serializable()> _
Public Class ContactContactType
    Inherits CslaBusinessBase(Of ContactContactType)
    Implements IDetailData, IHasName

#Region " Business Methods "

    ' Business properties and methods go here

    ' individual properties

    ' ContactTypeId field
    Private _contactTypeId As Guid = Guid.Empty
    ''' <summary>
    ''' ContactTypeId database field, unique identifier for given Contact Type
    ''' </summary>
    <System.ComponentModel.DataObjectField(True, True)> _
    Public ReadOnly Property ContactTypeId() As Guid
        Get
            Return _contactTypeId
        End Get
    End Property

    ' name field
    Private _name As String = String.Empty
    ''' <summary>
    ''' Name database field, name to display for given Contact Type
    ''' </summary>
    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            ' Nothing is stored as an empty string, so Name never returns Nothing.
            If value Is Nothing Then value = String.Empty

            ' PropertyHasChanged runs only on a real change, so assigning the current value
            ' neither marks the object dirty nor reruns the Name rules; Description, Order and
            ' Enabled follow the same pattern.
            If _name <> value Then
                _name = value
                PropertyHasChanged("Name")
            End If
        End Set
    End Property

    ' description field
    Private _description As String = String.Empty
    ''' <summary>
    ''' Description database field, description of given Contact Type
    ''' </summary>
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

    ' Order field
    Private _order As Integer = 0
    ''' <summary>
    ''' Order database field, default display order of given Contact Type
    ''' </summary>
    Public Property [Order]() As Integer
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

    ' Enabled field
    Private _enabled As Boolean = True
    ''' <summary>
    ''' Enabled database field, true if to be available for use, false if not
    ''' </summary>
    Public Property Enabled() As Boolean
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

#End Region

#Region " Validation Rules "

    ' assign primary key
    Protected Overrides Function GetIdValue() As Object

        ' The contact type id is the identity key CSLA asks for; GetId and Id return the same
        ' value.
        Return _contactTypeId

    End Function
    Public Function GetId() As Object
        Return _contactTypeId
    End Function

    Private Sub AddCustomRules()

    End Sub

    Private Sub AddSharedCustomRules()

    End Sub

#End Region

#Region " Authorization Rules "

    Protected Overrides Sub AddInstanceBusinessRules()

        AddCustomRules()

    End Sub

    Private Sub AddSharedCommonRules()

        ' common validation rules
        ValidationRules.AddRule(AddressOf Validation.CommonRules.StringRequired, "Name")
        ' Name must be non-empty and at most 32 characters, and Description non-empty and at most
        ' 1024, so a type with an empty Description breaks a rule once rules are checked.
        ValidationRules.AddRule(AddressOf Validation.CommonRules.StringMaxLength, New Validation.CommonRules.MaxLengthRuleArgs("Name", 32))

        ValidationRules.AddRule(AddressOf Validation.CommonRules.StringRequired, "Description")
        ValidationRules.AddRule(AddressOf Validation.CommonRules.StringMaxLength, New Validation.CommonRules.MaxLengthRuleArgs("Description", 1024))

    End Sub

    Protected Overrides Sub AddBusinessRules()

        ' These shared rules are attached once per type, while AddInstanceBusinessRules attaches
        ' rules per object.
        AddSharedCommonRules()
        AddSharedCustomRules()

    End Sub

#End Region

#Region " Factory Methods "


    ''' <summary>
    ''' Every constructor except the string one chains here, so each such instance is a child of its
    ''' contact's collection and has CSLA's IEditableObject handling switched off.
    ''' </summary>
    Private Sub New()
        ' Prevent direct creation
        Me.MarkAsChild()
        Me.DisableIEditableObject = True
    End Sub

    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return _contactTypeId
        End Get
    End Property

    Private Sub New(ByVal contactType As ContactType, ByVal isOld As Boolean)
        Me.New()
        _contactTypeId = contactType.ContactTypeId
        _name = contactType.Name
        _description = contactType.Description
        _order = contactType.Order
        _enabled = contactType.Enabled

        If isOld Then
            MarkOld(True)
        Else
            MarkNew()
        End If
    End Sub

    ''' <summary>
    ''' Fields are set directly, bypassing the setters, so no PropertyHasChanged fires. Unlike the
    ''' ContactType overload, isOld False does not call MarkNew; it leaves the state that New()
    ''' produced.
    ''' </summary>
    Friend Sub New(ByVal contactType As ContactTypeInfo, ByVal isOld As Boolean)
        Me.New()
        BeginInit()
        _contactTypeId = contactType.ContactTypeId
        _name = contactType.Name
        _description = contactType.Description
        _order = contactType.Order
        _enabled = contactType.Enabled

        If isOld Then
            MarkOld(True)
        End If
        EndInit()
    End Sub

    ''' <summary>
    ''' BeginInit and EndInit bracket setting the fields directly from a type: nothing is raised or
    ''' checked for them, so the assignment stays as it was built (like a fetched one).
    ''' </summary>
    Private Sub BeginInit()
    End Sub

    Private Sub EndInit()
    End Sub

    Private Sub New(ByVal reader As SafeDataReader)
        Me.New()
        FetchObject(reader)
    End Sub

    ''' <summary>
    ''' The type is looked up by id in the global cache. When the cache has no entry, the result
    ''' carries only the id, with an empty Name and Description, but isOld still sets its stored or
    ''' new state so it can be saved or removed like any other link.
    ''' </summary>
    Friend Shared Function NewContactContactType(ByVal contactTypeId As Guid, ByVal isOld As Boolean) As ContactContactType
        Dim contactType As ContactTypeInfo = GlobalCache.Instance.GetContactTypeList().Item(contactTypeId)
        If contactType Is Nothing Then
            Dim result = New ContactContactType
            result._contactTypeId = contactTypeId
            If isOld Then
                result.MarkOld(True)
            Else
                result.MarkNew()
            End If
            Return result
        End If
        Return New ContactContactType(contactType, isOld)
    End Function

    Friend Shared Function GetContactContactType(ByVal reader As Csla.Data.SafeDataReader) As ContactContactType
        Return New ContactContactType(reader)
    End Function

    Private Sub FetchObject(ByVal dr As SafeDataReader)

        _contactTypeId = dr.GetGuid("ContactTypeId")
        _name = dr.GetString("Name")
        _description = dr.GetString("Description")
        ' Order is read as a 16-bit value and widened to Integer.
        _order = dr.GetInt16("Order")
        _enabled = dr.GetBoolean("Enabled")

        ' A row read from the store is an existing link, so it is marked old rather than new.
        MarkOld(True)

    End Sub

    Friend Sub Insert(ByVal contact As Contact)

        ' An unchanged link is skipped. A new link is dirty, so it reaches AddContactType once,
        ' and MarkOld then stops the next save from adding it again.
        If Not IsDirty Then Exit Sub

        ContactAssignment.AddContactType(contact.ContactId, _contactTypeId)

        MarkOld(True)

    End Sub

    Friend Sub Update(ByVal contact As Contact)

        If Not IsDirty Then Exit Sub

        ' This is the same call as in Insert: the link holds only the two ids, so a dirty existing
        ' link is added again rather than edited.
        ContactAssignment.AddContactType(contact.ContactId, _contactTypeId)

        MarkOld(True)

    End Sub

    Friend Sub DeleteSelf(ByVal contact As Contact)

        If Not IsDirty Then Exit Sub
        ' A link that was never stored has nothing to remove. After removal, MarkNew makes a later
        ' Insert add it back.
        If IsNew Then Exit Sub

        ContactAssignment.RemoveContactType(contact.ContactId, _contactTypeId)

        MarkNew()

    End Sub

#End Region

#Region " Load... "

#Region " Dummy Ctor "
    ''' <summary>
    ''' This placeholder is built from a display string alone. IsLoading reports True and the id
    ''' stays Guid.Empty, and because it does not chain to New(), DisableIEditableObject keeps its
    ''' default.
    ''' </summary>
    Friend Sub New(ByVal data As String)
        _isLoading = True
        _name = data
        MarkAsChild()
        MarkOld(True)
    End Sub

#End Region

    ''' <summary>
    ''' Only the string constructor sets this; every other path leaves it False.
    ''' </summary>
    Private _isLoading As Boolean

    Public ReadOnly Property IsLoading() As Boolean Implements IDetailData.IsLoading
        Get
            Return _isLoading
        End Get
    End Property

#End Region

    ''' <summary>
    ''' IHasName is satisfied by the public Name property.
    ''' </summary>
    Private ReadOnly Property IHasName_Name() As String Implements IHasName.Name
        Get
            Return Name
        End Get
    End Property

End Class
