' Represents an editable group record with a Guid key, a required name, an optional description
' and read-only creation and last-edit dates. The shared factories go through the CSLA DataPortal
' to the DataPortal_ methods, while the reader constructor builds a child object straight from a
' row the caller supplies. Every load path ends in FetchObject. Every write copies fields into a
' TGroups object through FillParameters before calling Insert or Update, and both kinds of
' deletion end in TGroups.Delete.
Option Explicit On
Option Strict On

Imports Csla
Imports Csla.Data
Imports Csla.Validation
Imports Csla.Validation.CommonRules

Imports WellaBex.CommonData
Imports WellaBex.DataLayer
Imports System.ComponentModel

<Serializable()> _
Public Class Group
    Inherits CslaBusinessBase(Of Group)
    Implements IHasAuditInfo

#Region " Business Methods "

    ''' <summary>
    ''' Guid.Empty until DataPortal_Create assigns a new Guid or FetchObject loads the stored one;
    ''' DataPortal_Insert then replaces it with the id the table object reports.
    ''' </summary>
    Private _groupId As Guid = Guid.Empty
    Private _name As String = String.Empty
    Private _description As String = String.Empty


    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return _groupId
        End Get
    End Property

    <DataObjectField(True, True)> _
    Public ReadOnly Property GroupId() As Guid
        Get
            Return _groupId
        End Get
    End Property

    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            ' Nothing is stored as an empty string, and PropertyHasChanged runs only on a real
            ' change, so assigning the same text does not mark the object changed.
            If value Is Nothing Then value = String.Empty
            If _name <> value Then
                _name = value
                PropertyHasChanged("Name")
            End If
        End Set
    End Property

    Public Property Description() As String
        Get
            Return _description
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _description <> value Then
                _description = value
                PropertyHasChanged("Description")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the same Guid as Id and GroupId, so the base class identity matches the stored key.
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object
        Return _groupId
    End Function


#End Region

#Region " Validation Rules "

    Private Sub AddCustomRules()

    End Sub

    Private Sub AddSharedCustomRules()
        ' Add here rules that access only shared fields values
        ' and do not depend on instance fields
    End Sub

    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub

    ''' <summary>
    ''' Name must be non-empty and at most 50 characters; Description may be empty but is capped at
    ''' 150, so a 51-character name breaks a rule.
    ''' </summary>
    Private Sub AddSharedCommonRules()
        With ValidationRules
            .AddRule(AddressOf StringRequired, "Name")

            .AddRule(AddressOf CommonRules.StringMaxLength, _
                New CommonRules.MaxLengthRuleArgs("Name", 50))

            .AddRule(AddressOf CommonRules.StringMaxLength, _
                New CommonRules.MaxLengthRuleArgs("Description", 150))
        End With
    End Sub

    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
        AddSharedCustomRules()
    End Sub


#End Region

#Region " Authorization Rules "

#End Region

#Region " Factory Methods "

    Private Sub New()
        ' Prevent direct creation
    End Sub

    ''' <summary>
    ''' The reader must already be on the row to load, and the object is marked as a child, so it is
    ''' saved through its parent rather than on its own.
    ''' </summary>
    Private Sub New(ByVal reader As SafeDataReader)
        ' Prevent direct creation
        MarkAsChild()
        FetchObject(reader)
    End Sub

    Public Shared Function NewGroup() As Group
        Return DataPortal.Create(Of Group)(Nothing)
    End Function

    Friend Shared Function GetGroup(ByVal reader As SafeDataReader) As Group
        Return New Group(reader)
    End Function

    Public Shared Function GetGroup(ByVal groupId As Guid) As Group
        Return DataPortal.Fetch(Of Group)(New Criteria(groupId))
    End Function

    Public Shared Sub DeleteGroup(ByVal groupId As Guid)
        DataPortal.Delete(New Criteria(groupId))
    End Sub

#End Region

#Region " Data Access "

    <Serializable()> _
    Private Class Criteria
        Public GroupId As Guid
        Public Sub New(ByVal groupId As Guid)
            Me.GroupId = groupId
        End Sub
    End Class
    <RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal criteria As Object)
        ' A preset id is kept, otherwise a fresh Guid is assigned; the rules then run, so a new
        ' group with an empty Name starts out invalid.
        If _groupId = Guid.Empty Then _groupId = Guid.NewGuid
        ValidationRules.CheckRules()
    End Sub

    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)
        Using reader As SafeDataReader = New SafeExclusiveDataReader(TGroups.SelectOne(criteria.GroupId))
            ' Moves to the row SelectOne returns for the id, and the rules are checked after
            ' loading, so bad stored data shows up as invalid.
            reader.Read()
            FetchObject(reader)
            ValidationRules.CheckRules()
        End Using
    End Sub

    Public ReadOnly Property CreationDate() As Date Implements WellaBex.CommonData.IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property
    Dim _creationDate As Date

    Public ReadOnly Property LastEditDate() As Date Implements WellaBex.CommonData.IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property
    Dim _lastEditDate As Date

    Private Sub FetchObject(ByVal dr As SafeDataReader)
        _groupId = dr.GetGuid("GroupId")
        _name = dr.GetString("Name")
        _description = dr.GetString("Description")
        ' Audit dates are read as UTC and are not written by FillParameters, so they change only
        ' when the object is fetched again.
        Me._lastEditDate = dr.GetDateTimeUtc("LastEditDate")
        Me._creationDate = dr.GetDateTimeUtc("CreationDate")
        ' Marks the object as already persisted, so a later save goes to DataPortal_Update instead
        ' of DataPortal_Insert.
        MarkOld(True)
    End Sub

    Protected Overrides Sub DataPortal_Insert()
        Dim groupTable As New TGroups
        FillParameters(groupTable)
        groupTable.Insert(Me)
        ' The id is read back from the table object after Insert, so the object carries whatever
        ' key the insert produced.
        _groupId = groupTable.GroupId
    End Sub

    Protected Overrides Sub DataPortal_Update()
        Dim groupTable As New TGroups

        ' A clean object makes no database call.
        If IsDirty Then
            FillParameters(groupTable)
            groupTable.Update(Me)
        End If
    End Sub

    Protected Overrides Sub DataPortal_DeleteSelf()
        DataPortal_Delete(New Criteria(_groupId))
    End Sub

    Private Sub DataPortal_Delete(ByVal criteria As Criteria)
        ' Settings.DelArgs supplies extra delete arguments chosen for ObjectTypeID.GroupId.
        TGroups.Delete(criteria.GroupId, Settings.DelArgs(ObjectTypeID.GroupId))
    End Sub

    Private Sub FillParameters(ByVal groupTable As TGroups)
        groupTable.Name = _name
        groupTable.Description = _description
        groupTable.GroupId = _groupId
    End Sub

#End Region

End Class
