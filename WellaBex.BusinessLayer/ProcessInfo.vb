' Holds one process step as a read-only snapshot: its id, step name, start and end dates, process
' type and deciding team member. An instance is filled in one of two ways. GetProcessInfo asks the
' data portal for a single row by id, or a list hands over a reader already on a row. Both routes
' end in FetchObject, which reads the columns by name, and nothing can change the values
' afterwards.
Option Explicit On
Option Strict On

Imports Csla
Imports Csla.Data
Imports WellaBex.DataLayer

<Serializable()> _
Public Class ProcessInfo
  Inherits ReadOnlyBase(Of ProcessInfo)
  Implements IHasId

#Region " Business Methods "

  Private _processId As Guid
  <System.ComponentModel.DataObjectField(True, True)> _
  Public ReadOnly Property Id() As Guid Implements IHasId.Id
    Get
      Return _processId
    End Get
  End Property

  Private _stepName As String
  Public ReadOnly Property StepName() As String
    Get
      Return _stepName
    End Get
  End Property

  ''' <summary>
  ''' Kept as SmartDate so that a null column can be held as an empty date, which StartDate exposes
  ''' as a plain DateTime.
  ''' </summary>
  Private _startDate As SmartDate
  Public ReadOnly Property StartDate() As DateTime
    Get
      Return _startDate.Date
    End Get
  End Property

  Private _endDate As SmartDate
  Public ReadOnly Property EndDate() As DateTime
    Get
      Return _endDate.Date
    End Get
  End Property

  Private _processTypeId As Guid
  Public ReadOnly Property ProcessTypeId() As Guid
    Get
      Return _processTypeId
    End Get
  End Property

  Private _decisionTeamMemberId As Guid
  Public ReadOnly Property DecisionTeamMemberId() As Guid
    Get
      Return _decisionTeamMemberId
    End Get
  End Property

  ''' <summary>
  ''' CSLA uses this value as the object's identity, so two instances loaded for the same process id
  ''' compare equal.
  ''' </summary>
  Protected Overloads Overrides Function GetIdValue() As Object
    Return _processId
  End Function
#End Region

#Region " Shared Factory Methods "

  Friend Shared Function GetProcessInfo(ByVal processId As Guid) As ProcessInfo

    ' Guid.Empty is refused with an ArgumentException before any data access runs.
    If processId.Equals(Guid.Empty) Then
      Throw New ArgumentException("processId")
    End If

    Return DataPortal.Fetch(Of ProcessInfo)(New Criteria(processId))

  End Function

#End Region

#Region " Data Access "

  <Serializable()> _
   Private Class Criteria
    Public ProcessId As Guid
    Public Sub New(ByVal processId As Guid)
      Me.ProcessId = processId
    End Sub
  End Class

  Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
    Using dr As New SafeExclusiveDataReader(TProcesses.SelectOne(criteria.ProcessId))
      dr.Read()
      FetchObject(dr)
    End Using
  End Sub

  Private Sub New()
  End Sub

  ''' <summary>
  ''' One process step of a list, read from the row the reader is on.
  ''' </summary>
  Friend Sub New(ByVal dr As SafeDataReader)
    FetchObject(dr)
  End Sub

  Private Sub FetchObject(ByVal dr As SafeDataReader)

    _processId = dr.GetGuid("ProcessId")

    _stepName = dr.GetString("StepName")

    ' The field's own EmptyIsMin setting is passed, so a null column becomes an empty date that
    ' reads back as DateTime.MinValue or MaxValue to match that setting.
    _startDate = dr.GetSmartDate("StartDate", Me._startDate.EmptyIsMin)

    _endDate = dr.GetSmartDate("EndDate", Me._endDate.EmptyIsMin)

    _processTypeId = dr.GetGuid("ProcessTypeId")

    _decisionTeamMemberId = dr.GetGuid("DecisionTeamMemberId")

  End Sub

#End Region

End Class
