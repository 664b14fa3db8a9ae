' Loads sale regions from the data layer into a bindable collection that callers can only get
' through the two shared factory methods. Each factory passes a FilterCriteria to
' DataPortal.Fetch, which reaches DataPortal_Fetch. That method opens a reader over
' TSaleRegion.SelectAll and hands it to Fetch. Fetch keeps every row or only the enabled ones, can
' put the SaleRegion.Empty item first, and does its work between StartFetch and EndFetch.
Option Explicit On 
Option Strict On
Imports Csla
Imports Csla.Data
Imports WellaBex.BusinessLayer.SaleRegions

<Serializable()> _
Public Class SaleRegions
    Inherits CslaBusinessIndexedCollection(Of SaleRegions, SaleRegion)

    ''' <summary>
    ''' When a bound list asks for a new row, the item is built by the SaleRegion factory and added
    ''' to the collection before it is returned.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim Item As SaleRegion = SaleRegion.NewSaleRegion
        MyBase.Add(Item)
        Return Item
    End Function
    Private Sub New()
        ' require use of factory methods
    End Sub
    <Serializable()> _
    Private Class FilterCriteria

#Region " Declarations "

        Public _Enabled As Boolean = False
        Public _IncludeEmpty As Boolean

#End Region 'Declarations

        Public Sub New(ByVal enabled As Boolean, ByVal includeEmpty As Boolean)
            _Enabled = enabled
            _IncludeEmpty = includeEmpty
        End Sub

    End Class
    Public Shared Function GetSaleRegions() As SaleRegions
        ' Returns every region, with no empty entry.
        Return DataPortal.Fetch(Of SaleRegions)(New FilterCriteria(False, False))
    End Function

    Public Shared Function GetSaleRegionsEnabled() As SaleRegions
        ' Returns only enabled regions, with the Empty item at index 0.
        Return DataPortal.Fetch(Of SaleRegions)(New FilterCriteria(True, True))
    End Function

    Private Sub DataPortal_Fetch(ByVal criteria As SaleRegions.FilterCriteria)
        Using reader As New SafeExclusiveDataReader(WellaBex.DataLayer.TSaleRegion.SelectAll)
            Fetch(reader, criteria._Enabled, criteria._IncludeEmpty)
        End Using
    End Sub

    Private Sub Fetch(ByVal reader As SafeDataReader, ByVal enabled As Boolean, ByVal includeEmpty As Boolean)
        StartFetch()
        Dim item As SaleRegion
        ' With enabled set, every row is still read and turned into a SaleRegion, and the disabled
        ' ones are dropped.
        If enabled Then
            Do While reader.Read
                item = SaleRegion.GetSaleRegion(reader)
                If item.Enabled Then
                    Add(item)
                End If
            Loop
        Else
            Do While reader.Read
                Add(SaleRegion.GetSaleRegion(reader))
            Loop
        End If
        ' Both branches put the empty item first. With 3 regions loaded it is inserted at 0 and
        ' the count becomes 4; with none loaded, Add places it at 0.
        If includeEmpty Then
            item = SaleRegion.Empty
            If Me.Count > 0 Then
                Me.Insert(0, item)
            Else
                Add(item)
            End If
        End If
        EndFetch()
    End Sub

End Class
