' Holds the Coord items that belong to one source object, identified by SourceObjectID and
' SourceObjectTypeID, and finds, reads or creates them by coordinate type Guid and by slot index
' Idx. The shared Guid fields name fixed coordinate types, and the ObjectTypeID fields name the
' groups those types belong to. Items come from the database through FetchByObject, GetCoords or
' FetchFromDatabase. New items are made through AddNew, which needs SourceObjectID set first, so a
' collection built from a reader alone cannot create coordinates. ToString joins the values of all
' items into one string.
Imports WellaBex.CommonData

#If cslaMetaGenerationSupport = 1 Then
<MetaDataGenerate()> _
#End If
<Serializable()> Public Class Coords
    Inherits CslaBusinessCollectionBase(Of Coords, Coord)
    Implements IFormattable

    Public Shared ReadOnly CoordTypeID_Custom_AssistantPhone As Guid = New Guid("93E28828-3AEC-4DC0-9FBC-B4BE20FB5986")
    Public Shared ReadOnly CoordTypeID_AccountPhone As Guid = New Guid("0B55A529-4FB8-4E7D-8E93-FB8E69902F90")
    Public Shared ReadOnly CoordTypeID_ContactBusinessPhone As Guid = New Guid("BE54232F-0CC3-11DE-AAD1-A81955D89593")
    Public Shared ReadOnly CoordTypeID_ContactMobilePhone As Guid = New Guid("BE542330-0CC3-11DE-AAD1-A81955D89593")
    Public Shared ReadOnly CoordTypeID_ContactHomePhone As Guid = New Guid("BE542331-0CC3-11DE-AAD1-A81955D89593")
    Public Shared ReadOnly CoordTypeID_ContactFax As Guid = New Guid("BE542332-0CC3-11DE-AAD1-A81955D89593")
    Public Shared ReadOnly CoordTypeID_ContactEmail As Guid = New Guid("BE542333-0CC3-11DE-AAD1-A81955D89593")
    Public Shared ReadOnly CoordTypeID_ContactEmail2 As Guid = New Guid("5E09D4EF-60C8-4127-9777-169CA4EA7F57")
    Public Shared ReadOnly CoordTypeID_ContactBusinessAddress As Guid = New Guid("5ED8DFCD-14DE-11DE-AAD1-A81955D89593")
    Public Shared ReadOnly CoordTypeID_ContactHomeAddress As Guid = New Guid("5ED8DFCE-14DE-11DE-AAD1-A81955D89593")

    Public Shared ReadOnly CoordTypeID_AccountShipmentAddress As Guid = New Guid("0B55A52A-4FB8-4E7D-8E93-FB8E69902F90")
    Public Shared ReadOnly CoordTypeID_AccountMailingAddress As Guid = New Guid("23C81A46-CCFE-413C-AA10-76784D1B50BC")
    Public Shared ReadOnly CoordTypeID_AccountBillingAddress As Guid = New Guid("454AC600-93DE-4452-961B-C678E86F92D7")

    Public Shared ReadOnly AccountPhoneTypeID As ObjectTypeID = ObjectTypeID.RELID_COORD_PHONE ' no own account-phone group id exists; shares the phone group (guess)
    Public Shared ReadOnly AccountShippingAddressTypeID As ObjectTypeID = ObjectTypeID.CoordTypeId_AccountShippingAddressTypeId
    Public Shared ReadOnly AccountBillingAddressTypeID As ObjectTypeID = ObjectTypeID.CoordTypeId_AccountBillingAddressTypeId

    Public Shared ReadOnly ContactPhoneTypeID As ObjectTypeID = ObjectTypeID.RELID_COORD_PHONE
    Public Shared ReadOnly ContactAddressTypeID As ObjectTypeID = ObjectTypeID.RELID_COORD_ADDRESS
    Public Shared ReadOnly ContactEmailTypeID As ObjectTypeID = ObjectTypeID.RELID_COORD_EMAIL

    ''' <summary>
    ''' Looks for the item in slot idx whose CoordTypeID is one of the named objects that
    ''' GlobalCache lists under typeId; the first such item in list order wins. The named-object
    ''' list is loaded once, and only when some item has that slot. With no match and autoCreate
    ''' set, it reuses the first item of type defTypeID or adds a new one of that type, then moves
    ''' it to slot idx, so a reused item loses its old slot. With autoCreate False a miss returns
    ''' Nothing.
    ''' </summary>
    Friend Function GetCoord(ByVal typeId As Guid, ByVal idx As Integer, ByVal defTypeID As Guid, ByVal autoCreate As Boolean) As Coord
        Dim result As Coord = Nothing
        Dim ntlist As NamedObject() = Nothing
        For Each item As Coord In Me
            If item.Idx = idx Then
                If ntlist Is Nothing Then
                    ntlist = GlobalCache.Instance.GetNamedObjects(typeId).ToArray
                End If
                Dim itemTypeId As Guid = item.CoordTypeID
                If Not Array.Find(ntlist, Function(x) x.Id = itemTypeId) Is Nothing Then
                    result = item
                    Exit For
                End If
            End If
        Next
        If result Is Nothing Then
            If autoCreate Then
                result = FindCoordByTypeId(defTypeID)
                If result Is Nothing Then
                    result = AddNew()
                    result.CoordTypeID = defTypeID
                End If
                result.Idx = idx
            End If
        End If
        Return result
    End Function 'GetCoord

    ''' <summary>
    ''' Linear scan that returns the first item whose CoordTypeID equals TypeID, or Nothing. The
    ''' lookups below all go through it, so when a type occurs twice only the first item is ever
    ''' seen.
    ''' </summary>
    Private Function FindCoordByTypeId(ByVal TypeID As Guid) As Coord
        For Each item As Coord In Me
            If item.CoordTypeID = TypeID Then Return item
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Nothing means no coordinate of this type exists; a found coordinate yields NotNullValue
    ''' rather than a raw value.
    ''' </summary>
    Public Function GetCoordValue(ByVal typeId As Guid) As String
        Dim found As Coord = FindCoordByTypeId(typeId)
        If found Is Nothing Then
            Return Nothing
        Else
            Return found.NotNullValue
        End If
    End Function

    ''' <summary>
    ''' A missing coordinate gives ContactAddress.Empty rather than Nothing, so callers can read the
    ''' result without a null check.
    ''' </summary>
    Public Function GetCoordAddress(ByVal typeId As Guid) As ContactAddress
        Dim found As Coord = FindCoordByTypeId(typeId)
        If found Is Nothing Then
            Return ContactAddress.Empty
        Else
            Return found.DefaultAddress
        End If
    End Function

    ''' <summary>
    ''' Returns the first item of type typeId. When none exists and autoAdd is set, it adds one
    ''' through AddNew and gives it that type. For some contact types it also picks a slot: fax 3,
    ''' mobile 2, and e-mail, business phone and business address 1. Any other type gets idx 0 and
    ''' keeps whatever Idx the new item starts with. The slot is set only when no item already has
    ''' both that Idx and a CoordTypeID equal to ty.
    ''' </summary>
    Public Function GetCoord(ByVal typeId As Guid, ByVal autoAdd As Boolean) As Coord
        Dim result As Coord = FindCoordByTypeId(typeId)
        If result Is Nothing AndAlso autoAdd Then
            ' AddNew goes through AddNewCore, which throws InvalidOperationException when
            ' SourceObjectID is empty.
            result = AddNew()
            Dim idx As Integer
            Dim ty As ObjectTypeID
            Select Case typeId
                Case CoordTypeID_ContactFax
                    idx = 3
                    ty = ContactPhoneTypeID
                Case CoordTypeID_ContactMobilePhone
                    idx = 2
                    ty = ContactPhoneTypeID
                Case CoordTypeID_ContactEmail
                    idx = 1
                    ty = ContactEmailTypeID
                Case CoordTypeID_ContactBusinessPhone
                    idx = 1
                    ty = ContactPhoneTypeID
                Case CoordTypeID_ContactBusinessAddress
                    idx = 1
                    ty = ContactAddressTypeID
                Case Else
                    idx = 0
                    ty = Nothing
            End Select
            If idx > 0 Then
                If Not Me.Any(Function(x) x.Idx = idx AndAlso x.CoordTypeID = ty) Then
                    result.Idx = idx
                End If
            End If
            result.CoordTypeID = typeId
        End If
        Return result
    End Function

    ''' <summary>
    ''' Owner of every coordinate in the list; AddNewCore passes both values to Coord.NewCoord.
    ''' </summary>
    Private _SourceObjectID As Guid
    Private _SourceObjectTypeID As ObjectTypeID
    Public Property SourceObjectID() As Guid
        Get
            Return _SourceObjectID
        End Get
        Set(ByVal value As Guid)
            _SourceObjectID = value
        End Set
    End Property

    Public Property SourceObjectTypeID() As ObjectTypeID
        Get
            Return _SourceObjectTypeID
        End Get
        Set(ByVal value As ObjectTypeID)
            _SourceObjectTypeID = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as a numeric option: any non-zero value reads as True (no option as False), and writing stores 1 or 0.
    ''' </summary>
    Public Shared Property Supported() As Boolean
        Get
            Return GlobalCache.Instance.GetOption(OptionConstants.Multicoords).ValueNumber.GetValueOrDefault() <> 0
        End Get
        Set(ByVal value As Boolean)
            ' Writes the option to the database first and then puts the same object into
            ' GlobalCache, so the getter sees the new value at once.
            Dim tOption = New DataLayer.TOption()
            tOption.ID = OptionConstants.Multicoords
            tOption.ValueType = DAL.DatabaseFieldTypes.Number
            If value Then
                tOption.ValueNumber = 1
            Else
                tOption.ValueNumber = 0
            End If
            tOption.Update(Nothing)
            GlobalCache.Update(tOption)
        End Set
    End Property

    ''' <summary>
    ''' Requires SourceObjectID because each new Coord is created for that owner and type; the item
    ''' is added to the list before it is returned.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        If SourceObjectID = Guid.Empty Then
            Throw New InvalidOperationException()
        End If
        Dim item As Coord = Coord.NewCoord(_SourceObjectID, _SourceObjectTypeID, True)
        Add(item)
        Return item
    End Function

#Region " Factory Methods "

    ''' <summary>
    ''' The collection built here gets no owner id from the reader, so AddNew on it throws.
    ''' </summary>
    Friend Shared Function GetCoords(ByVal dr As Csla.Data.SafeDataReader) As Coords
        Return New Coords(dr)
    End Function

#End Region

#Region " Constructors "

    Private Sub New()
        MyBase.New()
    End Sub

    Private Sub New(ByVal list As IEnumerable(Of Coord))
        Me.New()
        Import(list, False)
    End Sub

    Private Sub New(ByVal dr As Csla.Data.SafeDataReader)
        Me.New()
        Fetch(dr)
    End Sub

    ''' <summary>
    ''' Reads every remaining row as one Coord, with StartFetch and EndFetch around the adds.
    ''' </summary>
    Private Sub Fetch(ByVal dr As Csla.Data.SafeDataReader)
        StartFetch()
        Do While dr.Read
            Add(Coord.GetCoord(dr, True))
        Loop
        EndFetch()
    End Sub
#End Region

    ''' <summary>
    ''' Held weakly so the collection does not keep its parent alive; ParentObj gives Nothing when
    ''' no parent was passed or when the parent has been collected.
    ''' </summary>
    Private _parentObj As WeakReference
    Public ReadOnly Property ParentObj As Object
        Get
            If _parentObj Is Nothing Then Return Nothing
            Return _parentObj.Target
        End Get
    End Property

    ''' <summary>
    ''' Takes the owner id from pObj.Id, so pObj must not be Nothing.
    ''' </summary>
    Public Sub New(ByVal pObj As IHasId, ByVal type As ObjectTypeID)
        Me.New(pObj.Id, type)
        _parentObj = New WeakReference(pObj)
    End Sub

    Public Sub New(ByVal id As Guid, ByVal type As ObjectTypeID)
        Me.New()
        SourceObjectID = id
        SourceObjectTypeID = type
    End Sub

    ''' <summary>
    ''' Opens a reader for the object's coordinates, builds a collection owned by obj and fills it.
    ''' The Using block disposes the reader on return as well.
    ''' </summary>
    Public Shared Function FetchByObject(ByVal obj As IHasId, ByVal type As ObjectTypeID) As Coords
        Using dr As New SafeExclusiveDataReader(DataLayer.TCoords.FetchByObject(obj.Id, type))
            Dim res As New Coords(obj, type)
            res.Fetch(dr)
            Return res
        End Using
    End Function

    ''' <summary>
    ''' Reloads the rows for the current SourceObjectID and SourceObjectTypeID. The list is cleared
    ''' first, and rows then go into Items directly, not through Add and without the StartFetch and
    ''' EndFetch calls that Fetch makes.
    ''' </summary>
    Public Sub FetchFromDatabase()
        Clear()
        Using dr As New SafeExclusiveDataReader(DataLayer.TCoords.FetchByObject(SourceObjectID, SourceObjectTypeID))
            While dr.Read
                Dim item As Coord = Coord.GetCoord(dr, True)
                Items.Add(item)
            End While
        End Using
    End Sub

    Public Overloads Overrides Function ToString() As String
        Return ToString1(Nothing, Nothing)
    End Function

    ''' <summary>
    ''' format is the separator placed between the items' NotNullValue strings, and Nothing or empty
    ''' gives ", ". For example, values "a" and "b" give "a, b", and format "; " gives "a; b".
    ''' formatProvider is not read, and an empty list gives an empty string.
    ''' </summary>
    Private Function ToString1(ByVal format As String, ByVal formatProvider As IFormatProvider) As String Implements IFormattable.ToString
        If String.IsNullOrEmpty(format) Then format = ", "
        Return String.Join(format, Items.Select(Function(x) x.NotNullValue).ToArray())
    End Function
End Class
