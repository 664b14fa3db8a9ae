' Read-only record of one unique-advantage entry (who, issue, advantage text and rank) loaded from
' one reader row. It is built only through the Friend constructor, which copies the four columns.
' The setters only turn Nothing into an empty string. GetIdValue and IHasId.Id return constants (0
' and Guid.Empty), so every instance reports the same identity.
Imports WellaBex.CommonData
Imports WellaBex.DAL
Imports WellaBex.DataLayer
Imports WellaBex.DbHelper
Imports Csla

<Serializable()> Public Class UniqueAdvantageInfo
    Inherits ReadOnlyBase(Of UniqueAdvantageInfo)
    Implements IHasId

#Region "Properties"

    Private _who As String = String.Empty
    Private _issue As String = String.Empty
    Private _uniqueAdv As String = String.Empty
    Private _rank As Integer = 0

    Public Property Who() As String
        Get
            Return _who
        End Get
        Set(ByVal value As String)
            ' Nothing becomes an empty string, keeping the field non-null like the values that
            ' SafeDataReader.GetString returns.
            If value Is Nothing Then value = String.Empty
            If _who <> value Then
                _who = value
            End If
        End Set
    End Property

    Public Property Issue() As String
        Get
            Return _issue
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _issue <> value Then
                _issue = value
            End If
        End Set
    End Property

    Public Property UniqueAdvantage() As String
        Get
            Return _uniqueAdv
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _uniqueAdv <> value Then
                _uniqueAdv = value
            End If
        End Set
    End Property

    Public Property Rank() As Integer
        Get
            Return _rank
        End Get
        Set(ByVal value As Integer)
            _rank = value
        End Set
    End Property

#End Region

    Protected Overrides Function GetIdValue() As Object
        ' Every instance reports the same id value, 0, so the id cannot tell two entries apart.
        Return 0
    End Function

    Friend Sub New(ByVal dr As Csla.Data.SafeDataReader)
        FetchObject(dr)
    End Sub

    Private Sub FetchObject(ByVal dr As Csla.Data.SafeDataReader)

        _who = dr.GetString("Who")
        _issue = dr.GetString("Issue")
        _uniqueAdv = dr.GetString("UniqueAdvantage")
        ' Rank is read with GetInt16 and widened to Integer, so the column is expected to fit a
        ' 16-bit integer. SafeDataReader returns 0 for a null value.
        _rank = dr.GetInt16("Rank")



    End Sub

#Region " IBusinessBaseObject Members "
    Private ReadOnly Property Id() As Guid Implements IHasId.Id
        Get
            Return Guid.Empty
        End Get
    End Property

#End Region

End Class
