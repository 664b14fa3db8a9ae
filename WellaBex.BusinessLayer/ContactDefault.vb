' Formatting and contact-product helpers for the business layer. EnumFormatter and
' DateUtcFormatter turn values into display text, with fallbacks for unknown enum values and
' unusable format strings. ContactContactProduct is a Csla child object for one product assigned
' to a contact; it is built from the cached product list or a data reader, and its Insert, Update
' and DeleteSelf write through ContactAssignment to the data layer's TContacts.
' TypeListExtendedField presents the ids of an ITypeList as a read-only extended field, both as
' sorted names and as a raw id string.
Imports Csla

Public Class EnumFormatter
    Inherits CustomFormatterBase

    Private ReadOnly dictNames As New Dictionary(Of Integer, String)
    Private ReadOnly defaultCaption As String = ""

    ''' <summary>
    ''' Each distinct nonzero value gets one entry named by Enum.GetName, and a value shared by
    ''' several members is stored once; zero is left out because Format handles it separately. A
    ''' non-enum type throws ArgumentException.
    ''' </summary>
    Public Sub New(enumType As Type)
        If Not enumType.IsEnum Then
            Throw New ArgumentException("Parameter must be enum type", "enumType")
        End If
        Dim v As Integer
        For Each o In [Enum].GetValues(enumType)
            v = o
            If v = 0 Then Continue For
            If dictNames.ContainsKey(v) Then Continue For
            dictNames.Add(v, [Enum].GetName(enumType, o))
        Next
    End Sub

    ''' <summary>
    ''' Unconvertible arguments and values missing from the table fall through to format1, then to
    ''' Convert.ToString. For example, 5 with no matching member and format1 "D3" becomes "{0:D3}"
    ''' and yields "005"; an invalid format string is swallowed and the plain conversion is used.
    ''' </summary>
    Public Overrides Function Format(format1 As String, arg As Object, formatProvider As System.IFormatProvider) As String
        If arg Is Nothing Then Return Nothing
        Try
            Dim id = CInt(arg)
            ' Эти перечисления по дефолту не пишем нигде. Т.е. "тип неопределен"!
            If id = 0 Then Return defaultCaption
            If dictNames.ContainsKey(id) Then Return dictNames(id)
        Catch ex As Exception
        End Try
        If Not String.IsNullOrEmpty(format1) Then
            Try
                Return String.Format(formatProvider, "{0:" & format1 & "}", arg)
            Catch e As Exception
                ' Перерутились в fallback...
            End Try
        End If
        Return Convert.ToString(arg, formatProvider)
    End Function
End Class

''' <summary>
''' Shows a DateTime in local time unless its time of day is exactly midnight; such a value is
''' treated as date-only and left unconverted so it can't move to another day. Any other argument,
''' including Nothing, gives an empty string.
''' </summary>
Public Class DateUtcFormatter
    Inherits CustomFormatterBase

    Public Sub New()
    End Sub

    Public Overrides Function Format(ByVal format1 As String, ByVal arg As Object, ByVal formatProvider As IFormatProvider) As String
        If TypeOf arg Is DateTime Then
            Dim dtSource As DateTime = CDate(arg)
            ' ToLocalTime treats a value of unspecified kind as UTC and leaves a local one
            ' unchanged.
            If dtSource.TimeOfDay <> TimeSpan.Zero Then dtSource = dtSource.ToLocalTime()
            Return dtSource.ToString(format1, formatProvider)
        End If
        Return ""
    End Function

End Class

''' <summary>
''' Static wrappers that write or remove a contact's type and product links through TContacts.
''' </summary>
Friend Class ContactAssignment
    Public Shared Sub AddContactType(ByVal contactId As Guid, ByVal contactTypeId As Guid)
        DataLayer.TContacts.SetType(contactId, contactTypeId)
    End Sub

    Public Shared Sub AddContactProduct(ByVal contactId As Guid, ByVal contactProductId As Guid)
        DataLayer.TContacts.SetProduct(contactId, contactProductId)
    End Sub
    Public Shared Sub RemoveContactType(ByVal contactId As Guid, ByVal contactTypeId As Guid)
        DataLayer.TContacts.UnSetType(contactId, contactTypeId)
    End Sub

    Public Shared Sub RemoveContactProduct(ByVal contactId As Guid, ByVal contactProductId As Guid)
        DataLayer.TContacts.UnSetProduct(contactId, contactProductId)
    End Sub

End Class

#Region " SubClass ContactContactProduct "

''' <summary>
''' Csla child object for one product assigned to a contact; Id, GetIdValue and GetId all return the
''' product's id, and that id is what Insert and DeleteSelf store or remove for the contact.
''' </summary>
<Serializable()> _
Public Class ContactContactProduct
    Inherits CslaBusinessBase(Of ContactContactProduct)
    Implements IDetailData
    Implements IHasName
    Private _contactProductId As Guid = Guid.Empty
    Private _name As String = String.Empty
    Private _description As String = String.Empty
    Private _order As Integer = 0
    Private _enabled As Boolean = True
    Private _isLoading As Boolean
#Region " Properties and Methods "

    <System.ComponentModel.DataObjectField(True, True)> _
    Public ReadOnly Property ContactProductId() As Guid
        Get
            Return _contactProductId
        End Get
    End Property

    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return _contactProductId
        End Get
    End Property

    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal Value As String)
            ' Nothing is stored as an empty string, and PropertyHasChanged is raised only for a
            ' real change, so assigning the same text doesn't mark the object dirty.
            If Value Is Nothing Then Value = String.Empty
            If _name <> Value Then
                _name = Value
                MyBase.PropertyHasChanged("Name")
            End If
        End Set
    End Property

    Public Property Description() As String
        Get
            Return _description
        End Get
        Set(ByVal Value As String)
            If Value Is Nothing Then Value = String.Empty
            If _description <> Value Then
                _description = Value
                MyBase.PropertyHasChanged("Description")
            End If
        End Set
    End Property

    Public Property Order() As Integer
        Get
            Return _order
        End Get
        Set(ByVal Value As Integer)
            If _order <> Value Then
                _order = Value
                MyBase.PropertyHasChanged("Order")
            End If
        End Set
    End Property

    Public Property Enabled() As Boolean
        Get
            Return _enabled
        End Get
        Set(ByVal Value As Boolean)
            If _enabled <> Value Then
                _enabled = Value
                MyBase.PropertyHasChanged("Enabled")
            End If
        End Set
    End Property

    Protected Overrides Function GetIdValue() As Object
        Return _contactProductId
    End Function

    Public Function GetId() As Object
        Return _contactProductId
    End Function

#End Region

#Region " Validation Rules "
    ''' <summary>
    ''' An object built for a product missing from the cache keeps an empty name and description, so
    ''' it fails both StringRequired rules.
    ''' </summary>
    Private Sub AddSharedCommonRules()
        ValidationRules.AddRule(AddressOf Validation.CommonRules.StringRequired, "Name")
        ValidationRules.AddRule(AddressOf Validation.CommonRules.StringMaxLength, New Validation.CommonRules.MaxLengthRuleArgs("Name", 32))
        ValidationRules.AddRule(AddressOf Validation.CommonRules.StringRequired, "Description")
        ValidationRules.AddRule(AddressOf Validation.CommonRules.StringMaxLength, New Validation.CommonRules.MaxLengthRuleArgs("Description", 1024))
    End Sub

    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
    End Sub
#End Region

#Region " Factory Methods "

    ''' <summary>
    ''' Every constructor chains here, so each instance is a Csla child with IEditableObject
    ''' handling turned off.
    ''' </summary>
    Private Sub New()
        ' use factory methods instead
        MarkAsChild()
        DisableIEditableObject = True

    End Sub

    ''' <summary>
    ''' isOld picks the persistence state: old for an assignment already stored, new for one still
    ''' to be inserted.
    ''' </summary>
    Private Sub New(contactProduct As ContactProductInfo, isOld As Boolean)
        Me.New()
        _contactProductId = contactProduct.ContactProductId
        _name = contactProduct.Name
        _description = contactProduct.Description
        _order = contactProduct.Order
        _enabled = contactProduct.Enabled

        If isOld Then
            MarkOld(True)
        Else
            MarkNew()
        End If
    End Sub

    Private Sub New(ByVal reader As Csla.Data.SafeDataReader)
        Me.New()
        FetchObject(reader)
    End Sub

    ''' <summary>
    ''' Looks the product up in the global cache; when it is missing, returns a bare object that has
    ''' only the id, with empty name and description, order 0 and Enabled True.
    ''' </summary>
    Friend Shared Function NewContactContactProduct(ByVal contactProductId As Guid, isOld As Boolean) As ContactContactProduct
        Dim cpInfo = GlobalCache.Instance.GetContactProductList.Item(contactProductId)
        If cpInfo Is Nothing Then
            Dim obj As New ContactContactProduct
            obj._contactProductId = contactProductId
            If isOld Then
                obj.MarkOld(True)
            Else
                obj.MarkNew()
            End If
            Return obj
        End If
        Return New ContactContactProduct(cpInfo, isOld)
    End Function

    Friend Shared Function GetContactContactProduct(ByVal reader As Csla.Data.SafeDataReader) As ContactContactProduct
        Return New ContactContactProduct(reader)
    End Function

    Private Sub FetchObject(ByVal dr As Csla.Data.SafeDataReader)
        _contactProductId = dr.GetGuid("ContactProductId")
        _name = dr.GetString("Name")
        _description = dr.GetString("Description")
        ' Order is read as a 16-bit column and widened to Integer.
        _order = dr.GetInt16("Order")
        _enabled = dr.GetBoolean("Enabled")
        MarkOld(True)

    End Sub

    ''' <summary>
    ''' Insert and Update write the same assignment, and only when the object is dirty; MarkOld then
    ''' clears the dirty state so a second save doesn't write it again.
    ''' </summary>
    Friend Sub Insert(ByVal contact As Contact)
        If Not MyBase.IsDirty Then Exit Sub
        ContactAssignment.AddContactProduct(contact.ContactId, _contactProductId)
        MarkOld(True)
    End Sub

    Friend Sub Update(ByVal contact As Contact)
        If Not MyBase.IsDirty Then Exit Sub
        ContactAssignment.AddContactProduct(contact.ContactId, _contactProductId)
        MarkOld(True)
    End Sub

    ''' <summary>
    ''' Removes the link only for a dirty object that was already saved, since a new one was never
    ''' stored; MarkNew then marks it as unsaved.
    ''' </summary>
    Friend Sub DeleteSelf(ByVal contact As Contact)
        If Not MyBase.IsDirty Then Exit Sub
        If MyBase.IsNew Then Exit Sub
        ContactAssignment.RemoveContactProduct(contact.ContactId, _contactProductId)
        MarkNew()
    End Sub

#Region " Obligatory code "
    ''' <summary>
    ''' Placeholder that shows text as its name, reports IsLoading True and is marked old; no other
    ''' constructor sets _isLoading.
    ''' </summary>
    Friend Sub New(text As String)
        Me.New()
        _isLoading = True
        _name = text
        Me.MarkOld(True)
    End Sub

    Public ReadOnly Property IsLoading As Boolean Implements IDetailData.IsLoading
        Get
            Return _isLoading
        End Get
    End Property

    Private ReadOnly Property IHasName_Name As String Implements IHasName.Name
        Get
            Return Name
        End Get
    End Property
#End Region
#End Region


End Class

''' <summary>
''' Exposes the ids in an ITypeList as an extended field whose descriptor is the object itself;
''' names are available only when the list also implements IBusinessObjectList.
''' </summary>
Public Class TypeListExtendedField
    Implements CommonData.IExtendedField, CommonData.IExtendedDescriptorInfo

    Private ReadOnly _list As ITypeList
    Private ReadOnly _bl As IBusinessObjectList
    Private ReadOnly _fieldId As Guid
    Private ReadOnly _caption As String
    Private ReadOnly _enabled As Boolean

    Public Sub New(fieldId As Guid, fieldName As String, list As ITypeList, enabled As Boolean)
        _fieldId = fieldId
        _caption = fieldName
        _list = list
        _enabled = enabled
        _bl = TryCast(_list, IBusinessObjectList)
    End Sub

    ReadOnly Property Enabled As Boolean Implements CommonData.ICustomFieldDescriptor.Enabled
        Get
            Return _enabled
        End Get
    End Property

    ReadOnly Property FieldInfo As CommonData.IExtendedDescriptorInfo Implements CommonData.IExtendedField.FieldInfo
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' Collects the names of all ids, dropping blank ones and case-insensitive duplicates (the
    ''' first spelling wins), then sorts them and joins them with ", ". For names "beta", "Alpha",
    ''' "alpha" the result is "Alpha, beta". Returns Nothing when no name is found or the list can't
    ''' supply names.
    ''' </summary>
    ReadOnly Property FormattedValue As String Implements CommonData.IExtendedField.FormattedValue
        Get
            If _bl IsNot Nothing Then
                Dim list As New HashSet(Of String)(StringComparer.InvariantCultureIgnoreCase)
                Dim n As String
                For Each entry As Guid In _list.GetIds()
                    n = _bl.GetName(entry)
                    If Not String.IsNullOrWhiteSpace(n) Then list.Add(n)
                Next
                If list.Count > 0 Then
                    Dim ar As String() = list.ToArray()
                    Array.Sort(ar, StringComparer.InvariantCultureIgnoreCase)
                    Return String.Join(", ", ar)
                End If
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Ids in "n" format, 32 hex digits without hyphens, joined by commas with no spaces;
    ''' UntypedValue and Value both expose this string.
    ''' </summary>
    Private Function RawValue() As String
        Return String.Join(",", _list.GetIds().Select(Of String)(Function(x) x.ToString("n")))
    End Function

    Public Property UntypedValue As Object Implements CommonData.IExtendedField.UntypedValue
        Get
            Return RawValue()
        End Get
        Set(value As Object)
        End Set
    End Property

    Public Property Value As CommonData.FieldValue Implements CommonData.IExtendedField.Value
        Get
            Return New CommonData.FieldValue() With {.Data = RawValue()}
        End Get
        Set(value As CommonData.FieldValue)
        End Set
    End Property

    Private ReadOnly Property IContainsFieldValue_Value As CommonData.FieldValue Implements CommonData.IContainsFieldValue.Value
        Get
            Return Value
        End Get
    End Property

    ReadOnly Property FieldId As Guid Implements CommonData.IExtendedDescriptorInfo.FieldId
        Get
            Return _fieldId
        End Get
    End Property

    ReadOnly Property SortOrder As Integer Implements CommonData.IExtendedDescriptorInfo.SortOrder
        Get
            Return 0
        End Get
    End Property

    ReadOnly Property DataFormat As String Implements CommonData.IExtendedDescriptorInfo.DataFormat
        Get
            Return ""
        End Get
    End Property

    ReadOnly Property DataType As String Implements CommonData.IExtendedDescriptorInfo.DataType
        Get
            ' Matches StrongType, which reports the same GuidMultiLine kind.
            Return "GuidMultiLine"
        End Get
    End Property

    ReadOnly Property Name As String Implements CommonData.IExtendedDescriptorInfo.Name
        Get
            Return _caption
        End Get
    End Property

    Public Function DropDownValues() As String() Implements CommonData.IExtendedDescriptorInfo.DropDownValues
        Return New String() {}
    End Function

    ''' <summary>
    ''' An iterator with an empty body, so it yields an empty sequence.
    ''' </summary>
    ReadOnly Iterator Property FieldAliases As System.Collections.Generic.IEnumerable(Of String) Implements CommonData.IExtendedDescriptorInfo.FieldAliases
        Get
        End Get
    End Property

    ReadOnly Property StrongType As DAL.DatabaseFieldTypes Implements CommonData.IExtendedDescriptorInfo.StrongType
        Get
            Return DAL.DatabaseFieldTypes.GuidMultiLine
        End Get
    End Property
End Class

#End Region
