' Caches geocoded coordinates for each address in the GeoLocation table. Lookups go through
' CheckCoordinate, which returns a CoordinateInfo whose Found flag tells a hit from a miss. Writes
' go through UpdateCoordinate. It fills a short-lived TGeoCoder and calls Prepare to build one
' command that holds all the values. It then hands the instance's Insert and Update to
' DatabaseHelper.Execute. Both methods run that same command, so Prepare must come first, and
' disposing the instance releases the command.
Imports System.Data.Odbc

Imports WellaBex.CommonData

<TableName("GeoLocation")> _
Public NotInheritable Class TGeoCoder
    Implements IHasId
    Implements IDisposable

    Private _ObjectId As Guid
    Public Property ObjectId() As Guid
        Get
            Return _ObjectId
        End Get
        Set(ByVal value As Guid)
            _ObjectId = value
        End Set
    End Property

    Private _GeoLocationAddress As String
    Public Property GeoLocationAddress() As String
        Get
            Return _GeoLocationAddress
        End Get
        Set(ByVal value As String)
            _GeoLocationAddress = value
        End Set
    End Property


    Private _GeoX As Double
    Public Property GeoX() As Double
        Get
            Return _GeoX
        End Get
        Set(ByVal value As Double)
            _GeoX = value
        End Set
    End Property


    Private _GeoY As Double
    Public Property GeoY() As Double
        Get
            Return _GeoY
        End Get
        Set(ByVal value As Double)
            _GeoY = value
        End Set
    End Property

    ''' <summary>
    ''' Built once by Prepare and shared by Insert and Update. It stays Nothing until Prepare runs,
    ''' which is why Dispose tests it before disposing.
    ''' </summary>
    Private cmd As CommandHelper
    Private Sub Prepare()
        cmd = DatabaseHelper.Instance.CreateCommand(True)
        cmd.SqlMode = CommandSqlMode.Insert
        cmd.AddParameter("@a", GeoLocationAddress)
        cmd.AddParameter("@x", GeoX)
        cmd.AddParameter("@y", GeoY)
        cmd.AddParameter("@o", ObjectId)
        cmd.AddTimestamp()
        cmd.IgnoreErrors = True
    End Sub

    Public Shared ReadOnly Property Supported() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Only rows with both coordinates present can match, since GetDouble cannot read a NULL
    ''' column. If several rows share the address, the first row the reader returns is used. With no
    ''' match, CoordinateInfo.Empty comes back.
    ''' </summary>
    Public Shared Function CheckCoordinate(ByVal addr As String) As CoordinateInfo
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            cmd.AddParameter("@a", addr)
            Using rdr As ExclusiveDataReader = cmd.ExecuteReader("Select GeoX,GeoY From GeoLocation Where GeoLocationAddress=@a and not GeoX is null and not GeoY is null")
                If rdr.Reader.Read Then
                    Return New CoordinateInfo With {.X = rdr.Reader.GetDouble(0), .Y = rdr.Reader.GetDouble(1), .Found = True}
                End If
            End Using
        End Using
        Return CoordinateInfo.Empty
    End Function

    Private Function Update() As Boolean
        ' Success means at least one row changed, so an ObjectID not yet in the table gives False
        ' here.
        Dim returnValue As Boolean = cmd.ExecuteNonQueryAffected("Update GeoLocation Set GeoX=@x, GeoY=@y,GeoLocationAddress=@a,LastEditDate=@LastEditDate where ObjectID=@o") > 0
        If returnValue Then
            DataSyncHelper.RegisterUpdate(Me, CType(Nothing, IContainsFields))
        End If
        Return returnValue
    End Function
    Private Function Insert() As Boolean
        Dim returnValue As Boolean = cmd.ExecuteNonQueryAffected("Insert into GeoLocation(ObjectID,GeoLocationAddress,GeoX,GeoY,LastEditDate,CreationDate) Values (@o,@a,@x,@y,@LastEditDate,@CreationDate)") > 0
        If returnValue Then
            DataSyncHelper.RegisterInsert(Me, CType(Nothing, IContainsFields))
        End If
        Return returnValue
    End Function
    ''' <summary>
    ''' An empty objectID is dropped silently and nothing is written.
    ''' </summary>
    Public Shared Sub UpdateCoordinate(ByVal objectID As Guid, ByVal addr As String, ByVal x As Double, ByVal y As Double)
        If objectID = Guid.Empty Then Return
        Using geo As TGeoCoder = New TGeoCoder()
            geo.ObjectId = objectID
            geo.GeoLocationAddress = addr
            geo.GeoX = x
            geo.GeoY = y
            geo.Prepare()
            DatabaseHelper.Execute(AddressOf geo.Insert, AddressOf geo.Update)
        End Using
    End Sub

    Public ReadOnly Property Id() As Guid Implements IHasId.Id
        Get
            Return ObjectId
        End Get
    End Property

#Region " Dispose "
    ''' <summary>
    ''' Set at the end of the first Dispose call whether or not disposing was True, so later calls
    ''' do nothing.
    ''' </summary>
    Private disposedValue As Boolean

    Protected Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                If cmd IsNot Nothing Then
                    cmd.Dispose()
                    cmd = Nothing
                End If
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class

Public Structure CoordinateInfo
    Private _X As Double
    Public Property X() As Double
        Get
            Return _X
        End Get
        Set(ByVal value As Double)
            _X = value
        End Set
    End Property

    Private _Y As Double
    Public Property Y() As Double
        Get
            Return _Y
        End Get
        Set(ByVal value As Double)
            _Y = value
        End Set
    End Property

    Private _Found As Boolean
    Public Property Found() As Boolean
        Get
            Return _Found
        End Get
        Set(ByVal value As Boolean)
            _Found = value
        End Set
    End Property

    ''' <summary>
    ''' X and Y stay 0 in the returned value, so callers must test Found, because a stored
    ''' coordinate of 0,0 has the same numbers.
    ''' </summary>
    Public Shared ReadOnly Property Empty() As CoordinateInfo
        Get
            Dim ret As New CoordinateInfo
            With ret : .Found = False : End With
            Return ret
        End Get
    End Property
End Structure
