' Provides a read-only view of contact tabs for listing and lookup. ContactTabInfo holds one row's
' id, name and three column strings, and parses the Column1 text into Col objects only when
' Columns is read. ContactTabList fetches every tab row through the data portal, finds tabs by id
' and produces sorted copies. It exposes its items through ICustomTabList.
Imports Csla

<Serializable()> _
Public Class ContactTabInfo
    Inherits ReadOnlyBase(Of ContactTabInfo)
    Implements ICustomTabInfo

#Region " Business Methods "

    Private _tabId As Guid = Guid.Empty
    ''' <summary>
    ''' DataObjectField(True, True) marks the id as the primary key and an identity value for
    ''' data-bound designers.
    ''' </summary>
    <System.ComponentModel.DataObjectField(True, True)> _
    Public ReadOnly Property Id() As System.Guid Implements WellaBex.IHasId.Id
        Get
            Return _tabId
        End Get
    End Property

    Private _name As String = String.Empty
    ''' <summary>The tab's id under the name the tab editors read (same as Id).</summary>
    Public ReadOnly Property TabId() As Guid
        Get
            Return _tabId
        End Get
    End Property

    Public ReadOnly Property Name() As String Implements WellaBex.IHasName.Name
        Get
            Return _name
        End Get
    End Property

    Private _column1 As String = String.Empty
    ''' <summary>
    ''' Each read parses the stored Column1 text again and nothing is cached, so this object keeps
    ''' no list that could be edited.
    ''' </summary>
    Public ReadOnly Property Columns() As List(Of Col)
        Get
            Return Col.GetColList(_column1)
        End Get
    End Property
    ''' <summary>
    ''' ICustomTabInfo callers get the same parsed columns, typed as an IEnumerable.
    ''' </summary>
    Private ReadOnly Property ICustomTabInfo_Columns() As IEnumerable(Of Col) Implements ICustomTabInfo.Columns
        Get
            Return Columns
        End Get
    End Property

    Public ReadOnly Property Column1() As String
        Get
            Return _column1
        End Get
    End Property

    Private _column2 As String = String.Empty
    Public ReadOnly Property Column2() As String
        Get
            Return _column2
        End Get
    End Property

    Private _column3 As String = String.Empty
    Public ReadOnly Property Column3() As String
        Get
            Return _column3
        End Get
    End Property
    Protected Overrides Function GetIdValue() As Object

        Return _tabId

    End Function

#End Region

#Region " Factory Methods "

    Private Sub New()
        ' Prevent direct creation.
    End Sub

    ''' <summary>
    ''' Friend, so only code in this assembly builds items; the fields come straight from the
    ''' reader's current row.
    ''' </summary>
    Friend Sub New(ByVal reader As Csla.Data.SafeDataReader)
        FetchObject(reader)
    End Sub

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

#Region " Overrides "

    ''' <summary>
    ''' Returns the name, so bound lists display tabs by name.
    ''' </summary>
    Public Overrides Function ToString() As String

        Return _name

    End Function

#End Region

End Class

<Serializable()> _
Public Class ContactTabList
    Inherits CslaReadOnlyCollection(Of ContactTabList, ContactTabInfo)
    Implements ICustomTabList
#Region " Business Methods "
    ''' <summary>
    ''' Scans the items in order and compares their ids; an empty list returns False.
    ''' </summary>
    Public Function Contains(ByVal Id As Guid) As Boolean Implements ICustomTabList.Contains

        For Each tabinfo As ContactTabInfo In Me
            If tabinfo.Id = Id Then
                Return True
            End If
        Next
        Return False

    End Function

    Private Function GetInfo() As System.Collections.Generic.IEnumerable(Of ICustomTabInfo) Implements ICustomTabList.GetInfo
        ' Enumerable.Cast wraps the list lazily, so nothing is copied and each item is cast as it
        ' is enumerated.
        Return Enumerable.Cast(Of ICustomTabInfo)(Me)
    End Function

    ''' <summary>
    ''' Returns the first tab whose Id matches, or Nothing if there is no match.
    ''' </summary>
    Public Function GetItem(ByVal Id As Guid) As ContactTabInfo

        For Each tabinfo As ContactTabInfo In Me
            If tabinfo.Id = Id Then
                Return tabinfo
            End If
        Next
        Return Nothing

    End Function

    Private Sub New()
        ' Prevent direct creation
    End Sub

    Private Sub New(ByVal list As IList(Of ContactTabInfo))
        ' The collection is read-only outside a fetch, so IsReadOnly is lifted while items are
        ' added and restored afterwards.
        MyBase.IsReadOnly = False
        For Each item As ContactTabInfo In list
            Add(item)
        Next
        MyBase.IsReadOnly = True
    End Sub

    Public Shared Function GetTabList() As ContactTabList

        Return DataPortal.Fetch(Of ContactTabList)(Nothing)
    End Function

    ''' <summary>
    ''' Sorts a binding view over this list by the named property and copies the result into a new
    ''' read-only list, leaving this list's order unchanged. For example, GetSortedTabList("Name",
    ''' Ascending) returns the tabs ordered by name.
    ''' </summary>
    Public Function GetSortedTabList(ByVal propertyName As String, ByVal direction As System.ComponentModel.ListSortDirection) As ContactTabList
        Dim bl As New Csla.SortedBindingList(Of ContactTabInfo)(Me)
        bl.ApplySort(propertyName, direction)

        Return New ContactTabList(bl)

    End Function
    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Object)

        Try
            ' Reads every tab row; each row becomes one ContactTabInfo.
            Using dr As New SafeExclusiveDataReader(DataLayer.TContactTabs.SelectAll)
                Fetch(dr)
            End Using
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub Fetch(ByVal reader As Csla.Data.SafeDataReader)
        ' StartFetch and EndFetch bracket the adds, so the rows are loaded in a single pass.
        StartFetch()
        While reader.Read()
            Me.Add(New ContactTabInfo(reader))
        End While
        EndFetch()
    End Sub
#End Region

End Class
