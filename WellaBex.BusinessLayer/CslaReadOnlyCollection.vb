' Serves as the base for read-only CSLA lists whose items carry a Guid Id. StartFetch and EndFetch
' open the list for loading with list-change events off, then turn events back on and lock it.
' Find looks an item up by Id. GetByID and the IIndexer GetById both route to Find, so a subclass
' that overrides Find changes all three lookups.
Imports Csla.Data
<Serializable()> _
Public MustInherit Class CslaReadOnlyCollection(Of T As Csla.ReadOnlyListBase(Of T, C), C As {Class, IHasId})
    Inherits Csla.ReadOnlyListBase(Of T, C)
    Implements IIndexer(Of Guid)

    Protected Sub New()
    End Sub

#Region " Methods made Protected to be Usable, but not Public like for Read/Write Objects "

    ''' <summary>
    ''' Tell Child read-only object not to fire ListChanged Events
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub StartFetch()
        ' Must be paired with EndFetch; until then the list accepts adds and raises no ListChanged
        ' events.
        Me.IsReadOnly = False
        Me.RaiseListChangedEvents = False
    End Sub

    Protected Overridable Sub EndFetch()
        Me.RaiseListChangedEvents = True
        Me.IsReadOnly = True
    End Sub

    Public Overridable Shadows Function Find(ByVal id As Guid) As C
        ' Linear scan that returns the first item with the id, or Nothing.
        Return Me.FirstOrDefault(Function(x) x.Id = id)
    End Function
    Protected Function GetByID(ByVal id As Guid) As Object
        Return Find(id)
    End Function

#End Region

#Region " IIndexer Implementation "
    'Define get by Id for the IIndexer interface
    Private Function ByID(ByVal id As System.Guid) As Object Implements IIndexer(Of System.Guid).GetById
        Return GetByID(id)
    End Function
#End Region

End Class
