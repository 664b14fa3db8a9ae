' Read-only view of a process type, without audit dates and without any way to edit or save.
' GetProcessTypeInfo fetches one by id through the data portal. A list can instead build one
' directly from a reader positioned on a row, and both paths fill the fields in FetchObject.
Imports Csla
Imports Csla.Data
Imports WellaBex.DataLayer

<Serializable()> _
Public Class ProcessTypeInfo
  Inherits ReadOnlyBase(Of ProcessTypeInfo)
  Implements IHasId

#Region " Business Methods "

  Private _processTypeId As Guid = Guid.Empty
  <System.ComponentModel.DataObjectField(True, True)> _
  Public ReadOnly Property Id() As Guid Implements IHasId.Id
    Get
      Return _processTypeId
    End Get
  End Property

  Private _name As String = String.Empty
  Public ReadOnly Property Name() As String
    Get
      Return _name
    End Get
  End Property

  Private _description As String = String.Empty
  Public ReadOnly Property Description() As String
    Get
      Return _description
    End Get
  End Property

  Private _order As Integer = 0
  Public ReadOnly Property Order() As Integer
    Get
      Return _order
    End Get
  End Property

  Private _enabled As Boolean = True
  Public ReadOnly Property Enabled() As Boolean
    Get
      Return _enabled
    End Get
  End Property

  ''' <summary>
  ''' CSLA compares instances through this id, so two views of the same type are equal.
  ''' </summary>
  Protected Overloads Overrides Function GetIdValue() As Object
    Return _processTypeId
  End Function

#End Region

#Region " Constructors "

  Private Sub New()
    ' prevent direct creation
  End Sub

  Friend Sub New(ByVal reader As SafeDataReader)
    FetchObject(reader)

  End Sub
#End Region

#Region " Shared Factory Methods "
  Friend Shared Function GetProcessTypeInfo(ByVal processTypeId As Guid) As ProcessTypeInfo

    ' Guid.Empty is refused with an ArgumentException before any query runs.
    If processTypeId.Equals(Guid.Empty) Then
      Throw New ArgumentException("processTypeId")
    End If
    Return DataPortal.Fetch(Of ProcessTypeInfo)(New Criteria(processTypeId))

  End Function
#End Region

#Region " Data Access "

  <Serializable()> _
       Private Class Criteria
    Public ProcessTypeId As Guid
    Public Sub New(ByVal processtypeId As Guid)
      Me.ProcessTypeId = processtypeId
    End Sub
  End Class

  Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
    Using dr As New SafeExclusiveDataReader(TProcessTypes.SelectOne(criteria.ProcessTypeId))
      ' Reads the first row of the single-id query and maps it with the same FetchObject used for
      ' list rows.
      dr.Read()
      FetchObject(dr)
    End Using
  End Sub

  Private Sub FetchObject(ByVal dr As SafeDataReader)

    _processTypeId = dr.GetGuid("ProcessTypeId")

    _name = dr.GetString("Name")

    _description = dr.GetString("Description")

    ' Order is read as a 16-bit column and widened to Integer, so for example a stored 3 becomes
    ' 3.
    _order = dr.GetInt16("Order")

    _enabled = dr.GetBoolean("Enabled")

  End Sub

#End Region

End Class
