' Loads sales stages from the data layer into a bindable collection and offers lookup by
' SalesStageId. The shared factories pass a FilterCriteria through DataPortal.Fetch to
' DataPortal_Fetch, which reads TSalesStages.SelectAll and calls Fetch. Fetch keeps all rows or
' only enabled ones and can put SalesStage.Empty at the front. The public constructor instead
' fills the collection from an existing sequence.
Option Explicit On 
Option Strict On
Imports Csla
Imports Csla.Data
Imports WellaBex.BusinessLayer.SalesStages

<Serializable()> _
Public Class SalesStages
    Inherits CslaBusinessIndexedCollection(Of SalesStages, SalesStage)

    ''' <summary>
    ''' When a bound list asks for a new row, the item is made by SalesStage.NewSalesStage and added
    ''' before it is returned.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim Item As SalesStage = SalesStage.NewSalesStage
        MyBase.Add(Item)
        Return Item
    End Function
    ''' <summary>
    ''' Linear scan that stops at the first matching SalesStageId; it returns False on an empty
    ''' collection.
    ''' </summary>
    Public Function Contains(ByVal Id As Guid) As Boolean
        For Each Item As SalesStage In Me
            If Item.SalesStageId = Id Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Same scan as Contains, but it returns the first matching stage or Nothing when no stage
    ''' matches, so callers must check the result before using it.
    ''' </summary>
    Public Function GetItem(ByVal Id As Guid) As SalesStage
        For Each Item As SalesStage In Me
            If Item.SalesStageId = Id Then
                Return Item
            End If
        Next
        Return Nothing
    End Function
    Private Sub New()
        ' require use of factory methods
    End Sub
    ''' <summary>
    ''' Unlike the private constructor, this one is public and fills the collection from the given
    ''' sequence through FillFromClone.
    ''' </summary>
    Public Sub New(ByVal source As IEnumerable(Of SalesStage))
        FillFromClone(source)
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
    Public Shared Function GetSalesStages() As SalesStages
        Return DataPortal.Fetch(Of SalesStages)(New FilterCriteria(False, False))
    End Function

    Public Shared Function GetSalesStagesEnabled() As SalesStages
        ' Returns only enabled stages, with the Empty item first.
        Return DataPortal.Fetch(Of SalesStages)(New FilterCriteria(True, True))
    End Function

    Private Sub DataPortal_Fetch(ByVal criteria As SalesStages.FilterCriteria)
        Using reader As New SafeExclusiveDataReader(WellaBex.DataLayer.TSalesStages.SelectAll)
            Fetch(reader, criteria._Enabled, criteria._IncludeEmpty)
        End Using
    End Sub

    Private Sub Fetch(ByVal reader As SafeDataReader, ByVal enabled As Boolean, ByVal includeEmpty As Boolean)
        StartFetch()
        Dim item As SalesStage
        ' Disabled stages are still read from the reader but are not added.
        If enabled Then
            Do While reader.Read
                item = SalesStage.GetSalesStage(reader)
                If item.Enabled Then
                    Add(item)
                End If
            Loop
        Else
            Do While reader.Read
                Add(SalesStage.GetSalesStage(reader))
            Loop
        End If
        ' Either branch leaves the empty item at index 0: insertion ahead of loaded stages, or Add
        ' when nothing was loaded.
        If includeEmpty Then
            item = SalesStage.Empty
            If Me.Count > 0 Then
                Me.Insert(0, item)
            Else
                Add(item)
            End If
        End If
        EndFetch()
    End Sub

End Class
