<Serializable()> _
Public Class Terms
    Inherits CslaBusinessIndexedCollection(Of Terms, Term)

#Region " Methods "

    ''' <summary>
    ''' Linear scan by TermId, so each call costs one pass over the list.
    ''' </summary>
    Public Function Contains(ByVal Id As Guid) As Boolean
        For Each item As BusinessLayer.Term In Me
            If item.TermId = Id Then
                Return True
            End If

        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns the first term with a matching TermId, or Nothing if none matches.
    ''' </summary>
    Public Function GetItem(ByVal Id As Guid) As BusinessLayer.Term
        For Each item As BusinessLayer.Term In Me
            If item.TermId = Id Then
                Return item
            End If
        Next
        Return Nothing
    End Function

#End Region

#Region " Constructors "

    Private Sub New()
        ' require use of factory methods
    End Sub

    Public ReadOnly Property ComboSource() As IComboSource
        Get
            ' The collection itself serves as the combo source.
            Return Me
        End Get
    End Property
#End Region

#Region " Factory Methods "

    Public Shared Function GetTerms() As Terms
        Return Csla.DataPortal.Fetch(Of Terms)(New FilterCriteria())
    End Function

    Private Sub New(ByVal list As IList(Of Term))
        ' used by other classes to create new variant with different sorting
        MarkAsChild()
        ' load our list with the sorted data
        Import(list, False)
    End Sub

    ''' <summary>
    ''' Sorting happens on a SortedBindingList view, so this list keeps its order; the caller gets a
    ''' new child Terms in the requested order.
    ''' </summary>
    Public Function GetSortedTerms(ByVal propertyName As String, ByVal direction As ComponentModel.ListSortDirection) As Terms
        Dim sortedList As New Csla.SortedBindingList(Of Term)(Me)
        sortedList.ApplySort(propertyName, direction)
        Return New Terms(sortedList)
    End Function

#End Region

#Region " Data Access "

    <Serializable()> _
    Private Class FilterCriteria
        ' actually, nothing is needed here
    End Class

    ''' <summary>
    ''' The criteria carries no filter, so every stored term is loaded.
    ''' </summary>
    Private Sub DataPortal_Fetch(ByVal criteria As FilterCriteria)
        Using dr As New SafeExclusiveDataReader(DataLayer.TTerms.SelectAll())
            Fetch(dr)
        End Using
    End Sub

    Private Sub Fetch(ByVal reader As Csla.Data.SafeDataReader)
        ' prepare the object for fast loading if desired
        StartFetch()

        ' populate the object with the data
        While reader.Read()
            Add(Term.GetTerm(reader))
        End While

        ' now fix up the list as a unmodified
        EndFetch()
    End Sub

#End Region

End Class
