' Represents one editable process step: a step name, start and end dates, a process type id and a
' decision team member id. A new Process is created either as a child through Criteria or as a
' root already tied to a team member through RootCriteria; DataPortal_Create picks the matching
' overload by criteria type. Stored steps load as a root by id or as a child from a parent's
' reader, and all saves go through TProcesses. TeamMember loads the DecisionTeamMember on first
' read and keeps it until DecisionTeamMemberId changes.
Imports Csla
Imports WellaBex.DataLayer
Imports WellaBex.CommonData
Imports WellaBex.BusinessLayer.Services
<Serializable()> _
Public Class Process
    Inherits CslaBusinessBase(Of Process)
    Implements IHasAuditInfo

#Region " Scalar properties "

    ''' <summary>
    ''' Gets a fresh Guid when constructed; FetchObject and DataPortal_Insert replace it with stored
    ''' values.
    ''' </summary>
    Private _processId As Guid = Guid.NewGuid
    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return _processId
        End Get
    End Property
    <System.ComponentModel.DataObjectField(True, True)> _
    Public ReadOnly Property ProcessId() As Guid
        Get
            Return _processId
        End Get
    End Property

    Private _stepName As String = String.Empty
    Public Property StepName() As String
        Get
            Return _stepName
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _stepName <> value Then
                _stepName = value
                PropertyHasChanged("StepName")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Defaults to the local current time at construction; FetchObject overwrites it for stored
    ''' steps.
    ''' </summary>
    Private _startDate As Date = Date.Now
    Public Property StartDate() As Date
        Get
            Return _startDate
        End Get
        Set(ByVal value As Date)
            If _startDate <> value Then
                _startDate = value
                PropertyHasChanged("StartDate")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Marked Obsolete with error set to True, so any code that uses it fails to compile; it only
    ''' forwards to StartDate.
    ''' </summary>
    <Obsolete("Use StartDate instead", True)> Public ReadOnly Property StartDateString() As Date
        Get
            Return StartDate
        End Get
    End Property

    ''' <summary>
    ''' Like StartDate, this defaults to the local current time.
    ''' </summary>
    Private _endDate As Date = Date.Now
    Public Property EndDate() As Date
        Get
            Return _endDate
        End Get
        Set(ByVal value As Date)
            If _endDate <> value Then
                _endDate = value
                PropertyHasChanged("EndDate")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Using this is a compile error; it forwards to EndDate.
    ''' </summary>
    <Obsolete("Use EndDate instead", True)> Public ReadOnly Property EndDateString() As Date
        Get
            Return EndDate
        End Get
    End Property

    Private _processTypeId As Guid = Guid.Empty
    Property ProcessTypeId() As Guid
        Get
            Return _processTypeId
        End Get
        Set(ByVal value As Guid)
            If _processTypeId <> value Then
                _processTypeId = value
                PropertyHasChanged("ProcessTypeId")
            End If
        End Set
    End Property

    Private _decisionTeamMemberId As Guid = Guid.Empty
    Property DecisionTeamMemberId() As Guid
        Get
            Return _decisionTeamMemberId
        End Get
        Set(ByVal value As Guid)
            If _decisionTeamMemberId <> value Then
                _decisionTeamMemberId = value
                ' Clearing the cached member makes the next TeamMember read load the member for
                ' the new id.
                _decisionTeamMember = Nothing
                PropertyHasChanged("DecisionTeamMemberId")
            End If
        End Set
    End Property
    Private _decisionTeamMember As DecisionTeamMember = Nothing
    ''' <summary>
    ''' Loads the member on the first read and caches it. When the lookup returns Nothing, this
    ''' yields "" and the lookup is tried again on the next read because nothing is cached.
    ''' </summary>
    ReadOnly Property TeamMember() As String
        Get
            If _decisionTeamMember Is Nothing Then

                _decisionTeamMember = DecisionTeamMember.GetDecisionTeamMember(_decisionTeamMemberId)
            End If

            If _decisionTeamMember Is Nothing Then
                Return ""
            Else
                Return _decisionTeamMember.ToString
            End If
        End Get
    End Property


#End Region

#Region " Get Id Value "

    Protected Overrides Function GetIdValue() As Object
        Return _processId
    End Function

#End Region

#Region " Validation Rules "

    Private Sub AddCustomRules()

    End Sub

    Private Sub AddSharedCustomRules()

    End Sub

    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()

    End Sub

    Private Sub AddSharedCommonRules()

    End Sub

    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
        AddSharedCustomRules()

    End Sub

#End Region

#Region " Children "

#End Region

#Region " Constructors "

    Private Sub New()
    End Sub

    Private Sub New(ByVal reader As Csla.Data.SafeDataReader)
        MarkAsChild()
        FetchObject(reader)
    End Sub

#End Region

#Region " Factory Methods "

    Public Shared Function NewProcess() As Process

        ' The Criteria type selects the create overload that only marks the object as a child; the
        ' Guid passed in is not copied into _processId, which keeps its constructed value.
        Return DataPortal.Create(Of Process)(New Criteria(System.Guid.NewGuid))

    End Function
    Public Shared Function NewProcess(ByVal decisionTeamMemberId As Guid) As Process

        ' An empty member id is rejected before any create work. The RootCriteria overload stores
        ' the id and leaves the object as a root.
        If decisionTeamMemberId.Equals(Guid.Empty) Then Throw New ArgumentException("decisionTeamMemberId")
        Return DataPortal.Create(Of Process)(New RootCriteria(decisionTeamMemberId))

    End Function
    Friend Shared Function GetProcess(ByVal reader As Csla.Data.SafeDataReader) As Process
        ' The caller must already have moved the reader onto a row; the object is marked as a
        ' child.
        Return New Process(reader)
    End Function

    Public Shared Function GetProcess(ByVal processId As Guid) As Process

        ' Goes through DataPortal_Fetch(Criteria) and returns the stored step.
        Return DataPortal.Fetch(Of Process)(New Criteria(processId))

    End Function


#End Region

#Region " Data Access Methods "

    <Serializable()> _
    Protected Class Criteria
        Public ProcessId As Guid
        Public Sub New(ByVal processid As Guid)
            Me.ProcessId = processid
        End Sub
    End Class
    Protected Class RootCriteria
        Public DecisionTeamMemberId As Guid
        Public Sub New(ByVal decisionteammemberId As Guid)
            Me.DecisionTeamMemberId = decisionteammemberId
        End Sub
    End Class

    ''' <summary>
    ''' RunLocal keeps this create on the client, and the criteria type decides which overload the
    ''' data portal calls.
    ''' </summary>
    <RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal criteria As Criteria)
        MarkAsChild()
    End Sub

    <RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal criteria As RootCriteria)
        _decisionTeamMemberId = criteria.DecisionTeamMemberId
    End Sub

    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Criteria)

        ' Loads the single row for the id and then checks rules against the stored values.
        Using dr As New SafeExclusiveDataReader(TProcesses.SelectOne(criteria.ProcessId))
            dr.Read()
            FetchObject(dr)
            ValidationRules.CheckRules()
        End Using

    End Sub

    Private _creationDate As DateTime
    Private _lastEditDate As DateTime
    Public ReadOnly Property CreationDate() As DateTime Implements IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property
    Public ReadOnly Property LastEditDate() As DateTime Implements IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property

    ''' <summary>
    ''' StartDate and EndDate are read with GetDateTime, whereas the audit dates are read as UTC.
    ''' MarkOld makes a later save an update.
    ''' </summary>
    Private Sub FetchObject(ByVal dr As Csla.Data.SafeDataReader)

        _processId = dr.GetGuid("ProcessId")
        _stepName = dr.GetString("StepName")
        _startDate = dr.GetDateTime("StartDate")
        _endDate = dr.GetDateTime("EndDate")
        _processTypeId = dr.GetGuid("ProcessTypeId")
        _decisionTeamMemberId = dr.GetGuid("DecisionTeamMemberId")

        _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
        _creationDate = dr.GetDateTimeUtc("CreationDate")
        MarkOld(True)

    End Sub

    Protected Overrides Sub DataPortal_Insert()
        Dim processTable As New DataLayer.TProcesses

        FillParameters(processTable)
        processTable.Insert(Me)
        ' The data layer's id replaces the local one so the object matches the stored row.
        _processId = processTable.ProcessId

    End Sub

    Protected Overrides Sub DataPortal_Update()
        ' A clean object is not written.
        If IsDirty Then


            Dim processTable As New DataLayer.TProcesses

            FillParameters(processTable)
            processTable.Update(Me)
        End If

    End Sub

    Protected Overrides Sub DataPortal_DeleteSelf()

        ' Builds criteria from the current id so self-deletion and the criteria delete share one
        ' path.
        DataPortal_Delete(New Criteria(_processId))

    End Sub

    Private Overloads Sub DataPortal_Delete(ByVal criteria As Criteria)

        TProcesses.Delete(criteria.ProcessId, Settings.DelArgs(ObjectTypeID.Unknown))

    End Sub

    Friend Sub DeleteSelf()
        ' A step that was never inserted has no row to delete.
        If Me.IsNew Then Exit Sub
        DataPortal_DeleteSelf()
    End Sub

    Private Sub FillParameters(ByVal processTable As DataLayer.TProcesses)


        processTable.ProcessId = _processId
        processTable.StepName = _stepName
        processTable.StartDate = _startDate
        processTable.EndDate = _endDate
        processTable.ProcessTypeId = _processTypeId
        processTable.DecisionTeamMemberId = _decisionTeamMemberId

    End Sub

#End Region

End Class
