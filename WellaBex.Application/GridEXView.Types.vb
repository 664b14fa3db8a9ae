' Supporting types for the grid view and a process-wide ID counter. A position record pairs a row
' index with an object Guid. A generic comparer orders cell values, putting empty values first and
' optionally converting values to a common type. A filter editor subclass batches layout work
' around condition changes, and ObjectTracker hands out increasing integer IDs that stay distinct
' across threads.
Imports Janus.Windows.GridEX

Imports System.Threading

Imports CustomCtrls = WellaBex.WinControls.CustomControls
Imports Assembly = System.Reflection.Assembly

Imports GCF

Imports WellaBex.Application.WellaBexApp
Imports WellaBex.BusinessLayer
Imports WellaBex.BusinessLayer.BusinessObjects
Imports WellaBex.BusinessLayer.DynamicTables
Imports WellaBex.BusinessLayer.Reports
Imports WellaBex.BusinessLayer.Services
Imports WellaBex.BusinessLayer.Services.SearchServices
Imports WellaBex.CommonData.Objects
Imports WellaBex.Integration.OutlookSync
Imports WellaBex.Integration.OutlookSync.Entities


Partial Public Class GridEXView
    Inherits ContentViewControl
    Implements IDragDropObjectsProvider, IEmbeddableSearchGrid


#Region "Fields"


#End Region


#Region "Private functions"

    Private Structure GridPosition
        Public Idx As Integer
        Public ID As Guid

        ''' <summary>
        ''' Empty when Idx is zero or negative and ID is Guid.Empty; a positive Idx or any non-empty
        ''' ID makes the position non-empty.
        ''' </summary>
        Public ReadOnly Property IsEmpty() As Boolean
            Get
                Return Not ((Idx > 0) OrElse (ID <> Guid.Empty))
            End Get
        End Property
    End Structure

#End Region


#Region "Nested types"

    ''' <summary>
    ''' Orders cell values: empty values sort first and tie with each other, and two T values use
    ''' CompareTo. Other pairs are converted to T when allowed, else compared as text. With T
    ''' Integer, "10" against "9" is positive after conversion but negative as text, since '1'
    ''' precedes '9'.
    ''' </summary>
    Private Class CustomColumnComparer(Of T As IComparable(Of T))
        Implements IComparer


#Region "Fields"

        Private _allowChangeType As Boolean

#End Region


#Region "Constructor"

        Public Sub New(ByVal allowChangeType As Boolean)
            _allowChangeType = allowChangeType
        End Sub

#End Region


#Region "Private functions"

        ''' <summary>
        ''' True for Nothing, DBNull or empty text; the text is returned through s for the ordinal
        ''' fallback.
        ''' </summary>
        Private Shared Function IsNull(ByVal x As Object, ByRef s As String) As Boolean
            If (x Is Nothing) OrElse (IsDBNull(x)) Then
                s = Nothing
                Return True
            Else
                s = x.ToString
                Return (s.Length = 0)
            End If
        End Function

#End Region


#Region "Implemented members"

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim isNullX As Boolean
            Dim strX As String = Nothing
            isNullX = IsNull(x, strX)

            Dim isNullY As Boolean
            Dim strY As String = Nothing
            isNullY = IsNull(y, strY)

            If isNullX Then
                Return If(isNullY, 0, -1)
            End If

            If isNullY Then
                Return 1
            End If

            If TypeOf x Is T AndAlso TypeOf y Is T Then
                Return CType(x, T).CompareTo(CType(y, T))

            ElseIf _allowChangeType Then
                ' A failed conversion of either value is swallowed so the comparison falls through
                ' to text.
                Try
                    Return CType(Convert.ChangeType(x, GetType(T)), T).CompareTo(CType(Convert.ChangeType(y, GetType(T)), T))
                Catch

                End Try
            End If
            ' Values that are not both T and cannot be converted are compared by their text.
            Return String.CompareOrdinal(strX, strY)
        End Function

#End Region

    End Class

    Public Class MyFilterEditor
        Inherits Janus.Windows.FilterEditor.FilterEditor

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Layout stays suspended while the base editor reacts, so its control changes are laid out
        ''' once on ResumeLayout.
        ''' </summary>
        Protected Overrides Sub OnFilterConditionChanged(ByVal e As System.EventArgs)
            SuspendLayout()
            MyBase.OnFilterConditionChanged(e)
            ResumeLayout()
        End Sub

    End Class

    Public Enum FieldType As Integer
        Unknown = 0
        CoreField = 1
        TypeField = 2
        DetailField = 3
    End Enum

#End Region

End Class


Friend Class ObjectTracker

#Region "Fields"

    Private Shared _objID As Integer

#End Region


#Region "Public functions"

    ''' <summary>
    ''' Interlocked.Increment gives concurrent callers distinct values; the first call returns 1,
    ''' and the counter wraps past Int32.MaxValue.
    ''' </summary>
    Public Shared Function NewObjectID() As Integer
        Return Interlocked.Increment(_objID)
    End Function

#End Region

End Class
