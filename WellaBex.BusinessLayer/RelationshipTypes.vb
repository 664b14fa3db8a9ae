' Holds the relationship types available for one source object type. The type is set first;
' FetchFromDatabase then loads the matching rows, and AddNewCore creates new items for that same
' type.
Option Explicit On
Option Strict On

Imports Csla
Imports Csla.Data
Imports WellaBex.CommonData

<Serializable()> _
Public Class RelationshipTypes
  Inherits CslaBusinessCollectionBase(Of RelationshipTypes, RelationshipType)

#Region "Business Methods"

#Region "Properties"

#Region " Non-Persisted "

  Private _SourceObjectTypeID As ObjectTypeID
  Public Property SourceObjectTypeID() As ObjectTypeID
    Get
      Return _SourceObjectTypeID
    End Get
    Set(ByVal value As ObjectTypeID)
      _SourceObjectTypeID = value
    End Set
  End Property

#End Region

#End Region

#Region "Methods"

  Protected Overrides Function AddNewCore() As Object
    Dim RelationshipType As RelationshipType = _
        RelationshipType.CreateNew(CType(Me._SourceObjectTypeID, System.Guid), True)
    Add(RelationshipType)
    Return RelationshipType
  End Function

#End Region

#End Region

#Region "Factory Methods"

  Private Sub New()
    ' Force to use Factory Methods
  End Sub

  Private Sub New(ByVal list As IEnumerable(Of RelationshipType))
    Me.Import(list, False)
  End Sub

  Private Sub New(ByVal dr As SafeDataReader)
    Fetch(dr)
  End Sub

  Private Sub Fetch(ByVal dr As SafeDataReader)
    ' Rows are added between StartFetch and EndFetch, and each item is built from the reader's
    ' current row.
    StartFetch()
    While dr.Read()
      Me.Add(RelationshipType.GetRelationshipType(dr, True))
    End While
    EndFetch()
  End Sub

  Public Sub New(ByVal type As ObjectTypeID)
    ' No checks needed, we know our types
    Me.New()
    Me.SourceObjectTypeID = type
  End Sub

  Public Sub FetchFromDatabase()
    ' Clearing first makes a repeated load replace the list instead of appending to it.
    Me.Clear()
    Using dr As New SafeExclusiveDataReader(DataLayer.TRelationshipTypes.SelectByObjectTypeID(CType(Me.SourceObjectTypeID, System.Guid)))
      Me.Fetch(dr)
    End Using
  End Sub

#Region "Data Access"

  Private Overloads Sub DataPortal_Fetch()
    FetchFromDatabase()
  End Sub

  Protected Overloads Overrides Sub DataPortal_Fetch(ByVal criteria As Object)
    ' Criteria of any other type keep the current SourceObjectTypeID and reload with it.
    If TypeOf criteria Is ObjectTypeID Then
      Me.SourceObjectTypeID = CType(criteria, ObjectTypeID)
    End If
    FetchFromDatabase()
  End Sub

#End Region

#End Region

  Public Shared ReadOnly Property Supported() As Boolean
    Get
      Return True
    End Get
  End Property

End Class
