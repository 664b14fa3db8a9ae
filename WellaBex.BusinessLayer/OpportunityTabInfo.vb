' Holds a read-only snapshot of one tab definition row for lists and lookups. Column1 is kept as
' the raw stored text and parsed into Col objects only when Columns is read. Instances are built
' only from a reader row, by OpportunityTabList.
Imports Csla
Imports WellaBex.DataLayer

<Serializable()> _
Public Class OpportunityTabInfo
    Inherits ReadOnlyBase(Of OpportunityTabInfo)
    Implements ICustomTabInfo

#Region " Scalar properties "

    ''' <summary>
    ''' Id and TabId both return this field.
    ''' </summary>
    Private _tabId As Guid = Guid.Empty
    <System.ComponentModel.DataObjectField(True, True)> _
    Public ReadOnly Property Id() As Guid Implements IHasId.Id
        Get
            Return _tabId
        End Get
    End Property

    ''' <summary>The tab's id under the name the tab editors read (same as Id).</summary>
    Public ReadOnly Property TabId() As Guid
        Get
            Return _tabId
        End Get
    End Property

    Private _name As String = String.Empty
    ReadOnly Property Name() As String Implements IHasName.Name
        Get
            Return _name
        End Get
    End Property
    ''' <summary>
    ''' Parses _column1 on every call; the result is not cached in this object.
    ''' </summary>
    ReadOnly Property Columns() As List(Of Col)
        Get
            Return Col.GetColList(_column1)
        End Get
    End Property
    ''' <summary>
    ''' Explicit interface member that forwards to Columns, keeping the interface name off the
    ''' public surface.
    ''' </summary>
    Private ReadOnly Property ICustomTabInfoColumns() As IEnumerable(Of Col) Implements ICustomTabInfo.Columns
        Get
            Return Columns
        End Get
    End Property
    Private _column1 As String = String.Empty
    ReadOnly Property Column1() As String
        Get
            Return _column1
        End Get
    End Property

    Private _column2 As String = String.Empty
    ReadOnly Property Column2() As String
        Get
            Return _column2
        End Get
    End Property

    Private _column3 As String = String.Empty
    ReadOnly Property Column3() As String
        Get
            Return _column3
        End Get
    End Property


#End Region

#Region " Get Id Value "

    Protected Overrides Function GetIdValue() As Object
        Return _tabId
    End Function

#End Region

#Region " Business Methods/Rules "

#End Region

#Region " Constructors "

    Private Sub New()
    End Sub

    ''' <summary>
    ''' The caller must already have moved the reader onto a row; this object has no edit state to
    ''' mark.
    ''' </summary>
    Friend Sub New(ByVal reader As Csla.Data.SafeDataReader)
        FetchObject(reader)
    End Sub

#End Region

#Region " Factory Methods "

#End Region

#Region " Data Access Methods "

    Private Sub FetchObject(ByVal dr As Csla.Data.SafeDataReader)

        _tabId = dr.GetGuid("TabId")
        _name = dr.GetString("Name")
        _column1 = dr.GetString("Column1")
        _column2 = dr.GetString("Column2")
        _column3 = dr.GetString("Column3")

    End Sub

#End Region

#Region " ToString "

    Public Overrides Function ToString() As String
        ' Returns the name so the object displays by name when bound to a list control.
        Return _name
    End Function

#End Region

End Class
