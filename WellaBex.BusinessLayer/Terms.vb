' Holds the list of Term items and loads it through the CSLA data portal. GetTerms passes an empty
' FilterCriteria, so DataPortal_Fetch always reads every row from TTerms.SelectAll, and Fetch
' turns each row into a Term. GetSortedTerms returns a new child list in sorted order and leaves
' this one unchanged.
Imports Csla
Imports Csla.Data
Imports WellaBex.DataLayer

<Serializable()> _
Public Class Terms
    Inherits CslaBusinessIndexedCollection(Of Terms, Term)

#Region "Collection Business Methods"

    ''' <summary>
    ''' Compares TermId item by item and returns False on an empty list.
    ''' </summary>
    Public Overloads Function Contains(ByVal Id As Guid) As Boolean

        For Each child As Term In Me
            If child.TermId = Id Then
                Return True
            End If
        Next
        Return False

    End Function

    ''' <summary>
    ''' Returns the first Term whose TermId matches, or Nothing when none matches, so callers must
    ''' check the result.
    ''' </summary>
    Public Overloads Function GetItem(ByVal Id As Guid) As Term

        For Each child As Term In Me
            If child.TermId = Id Then
                Return child
            End If
        Next
        Return Nothing

    End Function

#End Region

#Region "Constructors"

    Private Sub New()
        ' prevent direct reference - must use the factory methods
    End Sub

    Public ReadOnly Property ComboSource() As IComboSource
        Get
            Return Me
        End Get
    End Property

#End Region

#Region "Factory Methods"

    Public Shared Function GetTerms() As Terms

        Return DataPortal.Fetch(Of Terms)(New FilterCriteria)

    End Function

    Private Sub New(ByVal list As Generic.IList(Of Term))

        MyBase.New()
        ' The sorted copy is marked as a child before Import fills it from the given list.
        MarkAsChild()
        Import(list, False)

    End Sub

    Public Function GetSortedTerms(ByVal propertyName As String, ByVal direction As System.ComponentModel.ListSortDirection) As Terms
        Dim bindingList As New SortedBindingList(Of Term)(Me)
        ' The sort is applied to the SortedBindingList view only, so this list keeps its own
        ' order.
        bindingList.ApplySort(propertyName, direction)
        Return New Terms(bindingList)
    End Function

#End Region

#Region "Data Access"

    <Serializable()> _
    Private Class FilterCriteria
    End Class

    Private Sub DataPortal_Fetch(ByVal criteria As FilterCriteria)
        Using dr As New SafeExclusiveDataReader(TTerms.SelectAll)
            Fetch(dr)
        End Using

    End Sub


    Private Sub Fetch(ByVal reader As SafeDataReader)
        StartFetch()
        ' StartFetch and EndFetch bracket the loop, and each row read becomes one added Term.
        While reader.Read

            Me.Add(Term.GetTerm(reader))

        End While
        EndFetch()
    End Sub

#End Region

End Class
