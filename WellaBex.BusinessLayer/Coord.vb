' Editable address or coordinate record whose field values live in a TCoords data object, which
' also performs the insert, update and delete. Each setter stores its value and raises
' PropertyHasChanged. The setters for address parts also rebuild the combined Coord text through
' UpdateCoord, and Country and ZipCode shorten over-long input first. Instances come either from
' NewCoord, which assigns a fresh id and the owner ids, or from GetCoord, which maps a reader row
' and marks it old. DefaultAddress maps the same fields to and from a ContactAddress.
Imports Csla
Imports WellaBex.DataLayer
Imports WellaBex.CommonData
Imports System.Text.RegularExpressions
Imports Csla.Data


<Serializable()> _
  Public Class Coord
    Inherits CslaBusinessBase(Of Coord)
    Implements IHasDefaultAddress, ISerializedTo(Of TCoords), IAddressLines, WellaBex.CommonData.IHasAuditInfo

#Region " Business Methods "

    Private _data As TCoords

    Private Sub New()
        ' Every path, NewCoord, GetCoord and the data portal, goes through this constructor.
        DisableIEditableObject = True
    End Sub

    Public Overrides ReadOnly Property Id() As System.Guid
        Get
            Return _data.ID
        End Get
    End Property

    ''' <summary>
    ''' Once marked clean, DataPortal_Insert and DataPortal_Update skip the write until a property
    ''' changes again.
    ''' </summary>
    Public Sub MarkCreated()
        MarkClean()
    End Sub

    Public ReadOnly Property HasValue() As Boolean
        Get
            ' Returns False only when the Coord text is empty and the address built by
            ' DefaultAddress has no value either.
            If String.IsNullOrEmpty(Coord) AndAlso Not DefaultAddress.HasValue Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    Public Property CountryInfo() As CountryInfo
        Get
            ' A new CountryInfo is built on each read, so changing the returned object doesn't
            ' change this Coord. Assigning one sets Country and then CountryName, and each may
            ' rebuild Coord.
            Dim info As New CountryInfo
            With info
                .Code = Country
                .Name = CountryName
            End With
            Return info
        End Get
        Set(ByVal value As CountryInfo)
            Country = value.Code
            CountryName = value.Name
        End Set
    End Property

    Public Sub UpdateCoord()
        ' Joins Line1, Line2, City, State and CountryName with single spaces, without trimming,
        ' and leaves out ZipCode and Ext. For example, "1 Main St", an empty Line2, "Oslo", an
        ' empty State and "Norway" give "1 Main St  Oslo  Norway", with two double spaces.
        Dim NewCoord As New System.Text.StringBuilder
        NewCoord.Append(Line1)
        NewCoord.Append(" ")
        NewCoord.Append(Line2)
        NewCoord.Append(" ")
        NewCoord.Append(City)
        NewCoord.Append(" ")
        NewCoord.Append(State)
        NewCoord.Append(" ")
        NewCoord.Append(CountryName)

        ' Assigned through the property, so "Coord" is raised only when the text differs from the
        ' stored value.
        Coord = NewCoord.ToString
    End Sub

    ''' <summary>
    ''' The value, with an empty string for none.
    ''' </summary>
    Public ReadOnly Property NotNullValue() As String
        Get
            Return If(_data.Coord, String.Empty)
        End Get
    End Property

    Public Property Coord() As String
        Get
            Return _data.Coord
        End Get
        Set(ByVal Value As String)
            ' String.Equals compares ordinally and accepts Nothing on either side, so Nothing and
            ' an empty string count as different here.
            If String.Equals(_data.Coord, Value) = False Then
                _data.Coord = Value
                PropertyHasChanged("Coord")
            End If
        End Set
    End Property

#End Region

#Region " Data Access "

    Protected Overrides Sub DataPortal_DeleteSelf()
        _data.Delete(Settings.DelArgs(ObjectTypeID.Coords))
    End Sub

    Protected Overrides Sub DataPortal_Insert()
        ' Nothing is written while the object isn't dirty.
        If IsDirty Then
            _data.Insert(Me)
        End If
    End Sub

    Protected Overrides Sub DataPortal_Update()
        If IsDirty = True Then
            _data.Update(Me)
        End If
    End Sub

    Public Shared Function GetCoord(ByVal dr As SafeDataReader, ByVal isChild As Boolean) As Coord
        Dim coord As New Coord
        ' The child mark is set before the row is mapped.
        If isChild Then coord.MarkAsChild()
        coord.FetchObject(dr)
        Return coord
    End Function

    ''' <summary>
    ''' Returns reference to an ObjectType.
    ''' </summary>
    Public Property CoordTypeID() As System.Guid
        Get
            Return _data.CoordTypeID
        End Get
        Set(ByVal Value As System.Guid)
            If _data.CoordTypeID <> Value Then
                _data.CoordTypeID = Value
                PropertyHasChanged("CoordTypeID")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Country code. Max length is 2 chars (enforced in the table).
    ''' </summary>
    Public Property Country() As String
        Get
            Return _data.Country
        End Get
        Set(ByVal Value As String)
            ' Keeps only the first two characters, so "USA" becomes "US".
            If (Not Value Is Nothing) AndAlso (Value.Length > 2) Then
                Value = Value.Substring(0, 2)
            End If
            ' VB string <> treats Nothing and "" as equal, so setting Nothing over an empty code
            ' raises nothing.
            If _data.Country <> Value Then
                _data.Country = Value
                PropertyHasChanged("Country")
                ' CountryName is raised too, because its getter depends on the country code.
                PropertyHasChanged("CountryName")
                UpdateCoord()
            End If
        End Set
    End Property

    Public Property CountryName() As String
        Get
            Return GlobalCache.Instance.GetCountryName(_data.Country, _data.CountryName)
        End Get
        Set(ByVal Value As String)
            ' Compares against the getter's result, not the stored name, so a value equal to the
            ' name returned for the current code is not stored.
            If Value <> CountryName Then
                _data.CountryName = Value
                PropertyHasChanged("CountryName")
                UpdateCoord()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Max length is 100 characters.
    ''' </summary>
    Public Property Ext() As String
        Get
            Return _data.Ext
        End Get
        Set(ByVal Value As String)
            If _data.Ext <> Value Then
                _data.Ext = Value
                PropertyHasChanged("Ext")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Max length is 100 characters.
    ''' </summary>
    Public Property Line1 As String Implements IAddressLines.Line1
        Get
            Return _data.Line1
        End Get
        Set(ByVal Value As String)
            If _data.Line1 <> Value Then
                _data.Line1 = Value
                ' Clearing Coord first makes UpdateCoord's assignment always differ from the
                ' stored value, so "Coord" is always raised after a line change. The Country and
                ' CountryName setters don't clear it.
                _data.Coord = Nothing
                PropertyHasChanged("Line1")
                UpdateCoord()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Max length is 100 characters.
    ''' </summary>
    Public Property Line2() As String Implements IAddressLines.Line2
        Get
            Return _data.Line2
        End Get
        Set(ByVal Value As String)
            If _data.Line2 <> Value Then
                _data.Line2 = Value
                _data.Coord = Nothing
                PropertyHasChanged("Line2")
                UpdateCoord()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Max length is 50 characters.
    ''' </summary>
    Public Property City() As String
        Get
            Return _data.City
        End Get
        Set(ByVal Value As String)
            If _data.City <> Value Then
                _data.City = Value
                _data.Coord = Nothing
                PropertyHasChanged("City")
                UpdateCoord()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Max length is 100 characters.
    ''' </summary>
    Public Property State() As String
        Get
            Return _data.State
        End Get
        Set(ByVal Value As String)
            If _data.State <> Value Then
                _data.State = Value
                _data.Coord = Nothing
                PropertyHasChanged("State")
                UpdateCoord()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Max length is 10 characters.
    ''' </summary>
    Public Property ZipCode() As String
        Get
            Return _data.ZipCode
        End Get
        Set(ByVal Value As String)
            ' Only values longer than 10 characters are altered. Non-word characters are stripped
            ' and the rest is cut to 10, so "12345-6789 ABC" (14) becomes "123456789ABC" (12) and
            ' then "123456789A", while "12345-6789" (10) is kept as is.
            If (Not Value Is Nothing) AndAlso (Value.Length > 10) Then
                Value = Regex.Replace(Value, "\W+", "")
                If Value.Length > 10 Then
                    Value = Value.Substring(0, 10)
                End If
            End If
            If _data.ZipCode <> Value Then
                _data.ZipCode = Value
                _data.Coord = Nothing
                PropertyHasChanged("ZipCode")
                UpdateCoord()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Used for ordering  multiple rows.
    ''' </summary>  
    Public Property Idx() As Int32
        Get
            Return _data.Idx
        End Get
        Set(ByVal Value As Int32)
            If _data.Idx <> Value Then
                _data.Idx = Value
                PropertyHasChanged("Idx")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Creation date.
    ''' </summary>
    Public Readonly Property CreationDate() As DateTime Implements WellaBex.CommonData.IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get

    End Property
    ''' <summary>
    ''' Last Edit time.
    ''' </summary>
    Public Readonly Property LastEditDate() As DateTime Implements WellaBex.CommonData.IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property

    ''' <summary>
    ''' Held outside _data and set only by FetchObject, so a Coord from NewCoord reports
    ''' DateTime.MinValue for both dates.
    ''' </summary>
    Private _creationDate As DateTime
    Private _lastEditDate As DateTime


    Private Sub FetchObject(ByVal dr As Csla.Data.SafeDataReader)
        With dr

            ' Fields are written directly, bypassing the setters, so mapping raises no change
            ' events and doesn't rebuild Coord.
            _data.ID = .GetGuid("ID")
            _data.ObjectID = .GetGuid("ObjectID")
            _data.ObjectTypeID = .GetGuid("ObjectTypeID")
            _data.CoordTypeID = .GetGuid("CoordTypeID")
            _data.Coord = .GetString("Coord")
            _data.Country = .GetString("Country")
            _data.Idx = .GetInt32("Idx")
            _data.Ext = .GetString("Ext")
            _data.Line1 = .GetString("Line1")
            _data.Line2 = .GetString("Line2")
            _data.City = .GetString("City")
            _data.State = .GetString("State")
            _data.ZipCode = .GetString("ZipCode")
            _lastEditDate = .GetDateTimeUtc("LastEditDate")
            _creationDate = .GetDateTimeUtc("CreationDate")

        End With
        ' MarkOld runs after mapping, so the fetched object counts as existing and not dirty.
        MarkOld(True)
    End Sub

#End Region

    Protected Overrides Function GetIdValue() As Object
        Return (Id)
    End Function

    Public Overrides Function ToString() As String
        Return Coord
    End Function

#Region " Factory Methods "

    ''' <summary>
    ''' Creates a new object. 
    ''' </summary>
    Friend Shared Function NewCoord(ByVal sourceObjectID As Guid, ByVal sourceTypeID As Guid, ByVal child As Boolean) As Coord
        ' Only the owner id is checked. sourceTypeID may be empty.
        If sourceObjectID.Equals(Guid.Empty) Then
            Throw New ArgumentException("sourceObjectID")
        End If
        Dim coord As New Coord
        If child Then
            coord.MarkAsChild()
        End If
        coord._data.ObjectID = sourceObjectID
        coord._data.ObjectTypeID = sourceTypeID
        coord._data.ID = Guid.NewGuid
        ' Coord starts as an empty string, so HasValue then depends only on the address fields.
        coord._data.Coord = ""
        Return coord
    End Function
#End Region


    Public Property DefaultAddress As ContactAddress Implements IHasDefaultAddress.DefaultAddress
        Get
            ' A new ContactAddress is built on each read from the current fields.
            Return New ContactAddress With {.Address1 = Line1, .Address2 = Line2, .City = City, .Country = Country, .State = State, .Zip = ZipCode, .CountryName = CountryName}
        End Get
        Set(value As ContactAddress)
            ' Each assignment goes through its setter, so the fields are trimmed and Coord may be
            ' rebuilt several times. Country is set before CountryName, so the name is compared
            ' against the lookup for the new code.
            Line1 = value.Address1
            Line2 = value.Address2
            City = value.City
            State = value.State
            ZipCode = value.Zip
            Country = value.Country
            CountryName = value.CountryName
        End Set
    End Property

    Public Function GetSerializedInfo() As TCoords Implements ISerializedTo(Of TCoords).GetSerializedInfo
        ' Returns the TCoords data object that holds all persisted field values.
        Return _data
    End Function
End Class
