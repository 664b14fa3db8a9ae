' Extends the contacts list criteria with a contact template, kept in the base class's
' serializable lookup object. Types, Coords and Products read and write through that template:
' each setter copies it out, changes one field and stores it back. ContactSet tells a search
' whether the template's per-field filters should apply.
Imports CommonData=WellaBex.CommonData

<Serializable()> _
Public Class FindContactsCriteria
    Inherits Contacts.ContactsListCrit


    Public Property Contact() As ContactFullInfo
        Get
            ' The lookup object is cast to ContactFullInfo, so it must hold that type or Nothing.
            Dim value As Object = MyBase.LookupCriteriaSerializeableObject
            If value Is Nothing Then
                Return Nothing
            Else
                Return CType(value, ContactFullInfo)
            End If
        End Get
        Set(ByVal value As ContactFullInfo)
            MyBase.LookupCriteriaSerializeableObject = value
        End Set
    End Property

    ''' <summary>
    ''' True once a contact template is assigned, so that its per-field filters apply; the contact lookup sets it
    ''' False for a plain search, whose template then only carries the types and products.
    ''' </summary>
    Public Property ContactSet() As Boolean
        Get
            ' A value set explicitly wins. Otherwise the answer depends only on whether any
            ' template is stored.
            If _contactSet.HasValue Then Return _contactSet.Value
            Return MyBase.LookupCriteriaSerializeableObject IsNot Nothing
        End Get
        Set(ByVal value As Boolean)
            _contactSet = value
        End Set
    End Property
    Private _contactSet As Boolean?

    Public ReadOnly Property ListObject() As Contacts.ContactsListCrit
        Get
            Return Me
        End Get
    End Property

    Public Property Types() As Guid()
        Get
            ' Reading or writing Types, Coords or Products with no template assigned dereferences
            ' Nothing, so Contact must be set first.
            Return Contact.Types
        End Get
        Set(ByVal value As Guid())
            Dim contact As ContactFullInfo = Me.Contact
            contact.Types = value
            ' Storing the template back through Contact keeps the base lookup object in step with
            ' the change.
            Me.Contact = contact
        End Set
    End Property

    Public Property Coords() As ContactCoordInfo()
        Get
            Return Contact.Coords
        End Get
        Set(ByVal value As ContactCoordInfo())
            Dim contact As ContactFullInfo = Me.Contact
            contact.Coords = value
            Me.Contact = contact
        End Set
    End Property

    Public Property Products() As Guid()
        Get
            Return Contact.Products
        End Get
        Set(ByVal value As Guid())
            Dim contact As ContactFullInfo = Me.Contact
            contact.Products = value
            Me.Contact = contact
        End Set
    End Property


End Class
