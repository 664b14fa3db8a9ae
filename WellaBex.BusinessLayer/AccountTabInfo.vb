' Read-only summary of one account tab row, built from a reader by the tab list and exposed
' through ICustomTabInfo. It keeps Column1 as raw text and parses it into Col items only when
' Columns is read.
Imports WellaBex.DataLayer
Imports Csla
Imports System.ComponentModel

<Serializable()> _
Public Class AccountTabInfo
    Inherits ReadOnlyBase(Of AccountTabInfo)
    Implements ICustomTabInfo

#Region " Business Methods "

    <System.ComponentModel.DataObjectField(True, True)> _
    Public ReadOnly Property Id() As Guid Implements IHasId.Id
        Get
            Return _tabId
        End Get
    End Property
    Private _tabId As Guid = Guid.Empty

    ''' <summary>The tab's id under the name the tab editors read (same as Id).</summary>
    Public ReadOnly Property TabId() As Guid
        Get
            Return _tabId
        End Get
    End Property

    Public ReadOnly Property Name() As String Implements IHasName.Name
        Get
            Return _name
        End Get
    End Property
    Private _name As String = String.Empty

    Public ReadOnly Property Columns() As List(Of Col)
        Get
            ' Parses the stored text on every read, so each call returns a new list and changes to
            ' that list are not kept.
            Return Col.GetColList(_column1)
        End Get
    End Property

    Public ReadOnly Property Column1() As String
        Get
            Return _column1
        End Get
    End Property
    Private _column1 As String = String.Empty

    Public ReadOnly Property Column2() As String
        Get
            Return _column2
        End Get
    End Property
    Private _column2 As String = String.Empty

    Public ReadOnly Property Column3() As String
        Get
            Return _column3
        End Get
    End Property
    Private _column3 As String = String.Empty

#End Region    ' Business Methods

#Region " Validation Rules and Shared Business Methods "

    Protected Overrides Function GetIdValue() As Object
        Return _tabId
    End Function

#End Region ' Business Rules and Shared Business Methods

#Region " Factory Methods and Constructors "

    Private Sub New()
    End Sub

    Friend Sub New(ByVal reader As Csla.Data.SafeDataReader)
        ' Called by AccountTabList.Fetch once per row; only the key, name and three column strings
        ' are read, not the audit dates.
        FetchObject(reader)
    End Sub

#End Region ' Factory Methods and Constructors

#Region " Fetch/Insert/Update/Delete Overrides "

    Private Sub FetchObject(ByVal dr As Csla.Data.SafeDataReader)

        _tabId = dr.GetGuid("TabId")
        _name = dr.GetString("Name")
        _column1 = dr.GetString("Column1")
        _column2 = dr.GetString("Column2")
        _column3 = dr.GetString("Column3")

    End Sub

    Public Overrides Function ToString() As String
        ' Returning the name lets list controls show the tab by name.
        Return _name
    End Function

    Private ReadOnly Property ColumnsX() As IEnumerable(Of Col) Implements ICustomTabInfo.Columns
        Get
            ' Gives the interface the same freshly parsed list the public Columns property
            ' returns.
            Return Me.Columns
        End Get
    End Property

#End Region ' Fetch/Insert/Update/Delete Overrides

End Class
