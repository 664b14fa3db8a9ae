' Business object for a named decision role, together with the collection DecisionRoles that loads
' all roles. A role holds only an id and a name of at most 32 characters. It is created through
' the data portal, loaded by id or from a reader row, and saved through DataLayer.TDecisionRoles.
' DecisionRoles reads every row, finds roles by id with linear scans and can return a sorted copy.
' The name is also what ToString and IHasName.Name return.
Imports WellaBex.CommonData
Imports Csla
Imports Csla.Validation

#If cslaMetaGenerationSupport = 1 Then
<MetaDataGenerate()> _
#End If
<Serializable()> Public Class DecisionRole
    Inherits CslaBusinessBase(Of DecisionRole)
    Implements IHasName
    Implements CommonData.IHasAuditInfo

#Region " Business Methods "

    ''' <summary>
    ''' Stays Guid.Empty until DataPortal_Create or FetchObject sets it; GetDecisionRole relies on
    ''' this to detect a missing row.
    ''' </summary>
    Private _decisionRoleId As Guid = Guid.Empty
    Private _decisionRole As String = String.Empty

#End Region

    Public Overrides ReadOnly Property Id As Guid
        Get
            Return _decisionRoleId
        End Get
    End Property

    <System.ComponentModel.DataObjectField(True, True)> _
    Public ReadOnly Property DecisionRoleId As Guid
        Get
            Return _decisionRoleId
        End Get
    End Property

    Public Property DecisionRole As String
        Get
            Return _decisionRole
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _decisionRole <> value Then
                _decisionRole = value
                PropertyHasChanged("DecisionRole")
            End If
        End Set
    End Property

    Protected Overrides Function GetIdValue() As Object
        Return _decisionRoleId
    End Function

#Region " Validation Rules "

    Private Sub AddCustomRules()

    End Sub

    Private Sub AddSharedCustomRules()

    End Sub

    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub

    ''' <summary>
    ''' The name is required and capped at 32 characters, and both rules are checked on create and
    ''' on fetch.
    ''' </summary>
    Private Sub AddSharedCommonRules()
        ValidationRules.AddRule( _
            AddressOf CommonRules.StringRequired, _
            "DecisionRole")
        ValidationRules.AddRule( _
            AddressOf CommonRules.StringMaxLength, _
            New CommonRules.MaxLengthRuleArgs("DecisionRole", 32))
    End Sub

    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
        AddSharedCustomRules()
    End Sub

#End Region

#Region " Factory Methods "

    Private Sub New()
        ' requires use of factory methods
    End Sub
    Private Sub New(ByVal reader As Csla.Data.SafeDataReader)
        MarkAsChild()
        FetchObject(reader)
    End Sub

    Public Shared Function NewDecisionRole() As DecisionRole
        ' Passes Nothing as criteria, which the Object overload of DataPortal_Create accepts.
        Return DataPortal.Create(Of DecisionRole)(Nothing)
    End Function

    Friend Shared Function GetDecisionRole(ByVal reader As Csla.Data.SafeDataReader) As DecisionRole
        Return New DecisionRole(reader)
    End Function

    ''' <summary>
    ''' Returns Nothing when no row matches, because the fetched object then keeps Guid.Empty as its
    ''' Id and that differs from roleId. Asking for Guid.Empty itself returns that blank object
    ''' instead of Nothing, since both ids are empty.
    ''' </summary>
    Public Shared Function GetDecisionRole(ByVal roleId As Guid) As DecisionRole
        Dim result As DecisionRole = DataPortal.Fetch(Of DecisionRole)(New Criteria(roleId))
        If result.Id <> roleId Then Return Nothing
        Return result
    End Function

    Public Shared Sub DeleteDecisionRole(ByVal roleId As Guid)
        DataPortal.Delete(New Criteria(roleId))
    End Sub

    <Serializable()> _
    Private Class Criteria
        Public DecisionRoleId As Guid
        Public Sub New(ByVal roleId As Guid)
            Me.DecisionRoleId = roleId
        End Sub
    End Class

    <RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal crit As Object)
        ' Gives a new role its own id, but only if none is set yet.
        If _decisionRoleId = Guid.Empty Then _decisionRoleId = Guid.NewGuid()
        ValidationRules.CheckRules()
    End Sub

    ''' <summary>
    ''' When no row is found, the object stays blank and no rules are checked.
    ''' </summary>
    Private Overloads Sub DataPortal_Fetch(ByVal crit As Criteria)
        Using dr As New SafeExclusiveDataReader(DataLayer.TDecisionRoles.SelectOne(crit.DecisionRoleId))
            If dr.Read Then
                FetchObject(dr)
                ValidationRules.CheckRules()
            End If
        End Using
    End Sub

    Public ReadOnly Property CreationDate As DateTime Implements CommonData.IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property
    Public ReadOnly Property LastEditDate As DateTime Implements CommonData.IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property

    Private _creationDate As DateTime
    Private _lastEditDate As DateTime
    ''' <summary>
    ''' Maps a row onto the fields and marks the object saved and clean, so a later save runs an
    ''' update.
    ''' </summary>
    Private Sub FetchObject(ByVal dr As Csla.Data.SafeDataReader)
        _decisionRoleId = dr.GetGuid("DecisionRoleId")
        _decisionRole = dr.GetString("DecisionRole")
        _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
        _creationDate = dr.GetDateTimeUtc("CreationDate")
        MarkOld(True)
    End Sub

    ''' <summary>
    ''' Inserts the row and takes back the id the table holds after inserting.
    ''' </summary>
    Protected Overrides Sub DataPortal_Insert()
        Dim decisionRoleTable As New DataLayer.TDecisionRoles
        FillParameters(decisionRoleTable)
        decisionRoleTable.Insert(Me)
        _decisionRoleId = decisionRoleTable.DecisionRoleId
    End Sub

    ''' <summary>
    ''' Makes no database call when nothing has changed; only the name and the id are sent.
    ''' </summary>
    Protected Overrides Sub DataPortal_Update()
        If Not IsDirty Then Return
        Dim decisionRoleTable As New DataLayer.TDecisionRoles
        FillParameters(decisionRoleTable)
        decisionRoleTable.Update(Me)
    End Sub

    Protected Overrides Sub DataPortal_DeleteSelf()
        DataPortal_Delete(New Criteria(_decisionRoleId))
    End Sub

    Private Overloads Sub DataPortal_Delete(ByVal crit As Criteria)
        DataLayer.TDecisionRoles.Delete(crit.DecisionRoleId, Settings.DelArgs(ObjectTypeID.Unknown))
    End Sub

    ''' <summary>
    ''' Deletes only a role that is saved and unchanged. Afterwards it is marked new, so saving it
    ''' again inserts it.
    ''' </summary>
    Friend Sub DeleteSelf(ByVal roles As DecisionRoles)
        If Me.IsDirty Then Exit Sub
        If Me.IsNew Then Exit Sub
        DataPortal_DeleteSelf()
        MarkNew()
    End Sub

    Private Sub FillParameters(ByVal decisionRoleTable As DataLayer.TDecisionRoles)
        decisionRoleTable.DecisionRole = _decisionRole
        decisionRoleTable.DecisionRoleId = _decisionRoleId
    End Sub

    Public Overloads Overrides Function ToString() As String
        Return _decisionRole
    End Function

    Private ReadOnly Property IHasName_Name As String Implements IHasName.Name
        Get
            Return DecisionRole
        End Get
    End Property

#End Region

End Class

#If cslaMetaGenerationSupport = 1 Then
<MetaDataGenerate()> _
#End If
<Serializable()> Public Class DecisionRoles : Inherits CslaBusinessCollectionBase(Of DecisionRoles, DecisionRole)

#Region "Find-Functions"

    ''' <summary>
    ''' Linear scan by DecisionRoleId that stops at the first match; GetItem below returns that
    ''' role, or Nothing.
    ''' </summary>
    Public Function Contains(ByVal Id As Guid) As Boolean
        For Each Role As DecisionRole In Me
            If Role.DecisionRoleId = Id Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Function GetItem(ByVal Id As Guid) As DecisionRole
        For Each Role As DecisionRole In Me
            If Role.DecisionRoleId = Id Then
                Return Role
            End If
        Next
        Return Nothing
    End Function

#End Region

#Region "Constructors"

    Private Sub New()
    End Sub

    Public Shared Function GetDecisionRoles() As DecisionRoles
        Return DataPortal.Fetch(Of DecisionRoles)(New FilterCriteria())
    End Function

    Private Sub New(ByVal list As IList(Of DecisionRole))
        MarkAsChild()
        Import(list, False)
    End Sub

    ''' <summary>
    ''' Sorts a SortedBindingList view over this collection by the named property, then builds a new
    ''' child collection from the sorted view through Import.
    ''' </summary>
    Public Function GetSortedDecisionRoles(ByVal propertyName As String, ByVal direction As System.ComponentModel.ListSortDirection) As DecisionRoles
        Dim list As New SortedBindingList(Of DecisionRole)(Me)
        list.ApplySort(propertyName, direction)
        Return New DecisionRoles(list)
    End Function

#End Region

#Region "Data Access"

    <Serializable()> _
    Private Class FilterCriteria
    End Class

    Private Overloads Sub DataPortal_Fetch(ByVal criteria As FilterCriteria)
        Using dr As New SafeExclusiveDataReader(DataLayer.TDecisionRoles.SelectAll())
            Fetch(dr)
        End Using
    End Sub

    ''' <summary>
    ''' Adds one child role per remaining row, with StartFetch and EndFetch around the loop.
    ''' </summary>
    Private Sub Fetch(ByVal reader As Csla.Data.SafeDataReader)
        StartFetch()
        While reader.Read
            Add(DecisionRole.GetDecisionRole(reader))
        End While
        EndFetch()
    End Sub

#End Region


End Class
