' Represents one contact's place on an opportunity's decision team as an editable CSLA object. It
' stores the role, opportunity and contact ids plus audit dates. Display values such as the role
' name, contact name, title, email, phone and account are looked up lazily from those ids and
' cached until the id changes. Three child collections (decision criteria, change drivers,
' processes) load on first access and are folded into IsValid and IsDirty. A member is fetched
' alone through the data portal or built from a parent's reader, and is saved through the Insert,
' Update and DeleteSelf calls that receive the owning opportunity.
Imports Csla

<Serializable()> _
Public Class DecisionTeamMember
    Inherits CslaBusinessBase(Of DecisionTeamMember)
    Implements CommonData.IContactRefObject, CommonData.IHasAuditInfo

#Region " Business Methods "


    ''' <summary>
    ''' A fresh Guid is assigned at construction, so an unsaved member already has an id. Loading
    ''' from a reader overwrites it, and an insert replaces it with the id the table object reports.
    ''' </summary>
    Private _decisionTeamMemberId As System.Guid = Guid.NewGuid()

    Public Overrides ReadOnly Property Id() As System.Guid
        Get
            Return _decisionTeamMemberId
        End Get
    End Property
    Private _decisionRoleId As System.Guid = Guid.Empty
    Private _opportunityId As System.Guid = Guid.Empty
    Private _contactId As System.Guid = Guid.Empty
    Private _creationDate As Date
    Private _lastEditDate As Date

    <System.ComponentModel.DataObjectField(True, True)> _
    Public ReadOnly Property DecisionTeamMemberId() As System.Guid
        Get
            Return _decisionTeamMemberId
        End Get
    End Property

    Public Property DecisionRoleId() As System.Guid
        Get
            Return _decisionRoleId
        End Get
        Set(ByVal value As System.Guid)
            If Not _decisionRoleId.Equals(value) Then
                _decisionRoleId = value
                ' Clearing the cached role makes Role look up the name for the new id on its next
                ' read.
                _role = Nothing
                PropertyHasChanged("DecisionRoleId")
            End If
        End Set
    End Property

    Public Property OpportunityId() As System.Guid
        Get
            Return _opportunityId
        End Get
        Set(ByVal value As System.Guid)
            If Not _opportunityId.Equals(value) Then
                _opportunityId = value
                PropertyHasChanged("OpportunityId")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Derived from the cached contact rather than stored, so it follows ContactId. Returns
    ''' Guid.Empty when no contact info is found.
    ''' </summary>
    Public ReadOnly Property AccountId As Guid
        Get
            Dim c = CacheContact()
            If c Is Nothing Then
                Return Guid.Empty
            Else
                Return c.AccountId
            End If
        End Get
    End Property

    Public Property ContactId() As System.Guid
        Get
            Return _contactId
        End Get
        Set(ByVal value As System.Guid)
            If Not _contactId.Equals(value) Then
                _contactId = value
                ' Dropping the cached contact makes Contact, Title, Email, Phone and AccountId
                ' reload for the new id. AccountId is raised as changed too, because it is derived
                ' from the contact.
                _cachedContact = Nothing
                PropertyHasChanged("ContactId")
                PropertyHasChanged("AccountId")
            End If
        End Set
    End Property

    Private ReadOnly Property IContactRefObject_ContactId() As System.Guid Implements CommonData.IContactRefObject.ContactId
        Get
            Return ContactId
        End Get
    End Property

    ''' <summary>
    ''' Not serialized, so after the object crosses a serialization boundary the role is looked up
    ''' again on first use.
    ''' </summary>
    <NonSerialized()> _
    Private _role As DecisionRole

    ''' <summary>
    ''' Returns an empty string instead of Nothing when no role is found for the id.
    ''' </summary>
    Public ReadOnly Property Role() As String
        Get
            If _role Is Nothing Then
                _role = DecisionRole.GetDecisionRole(_decisionRoleId)
            End If
            If _role Is Nothing Then
                Return ""
            Else
                Return _role.DecisionRole
            End If
        End Get
    End Property


    <NonSerialized()> _
    Private _cachedContact As ContactInfo = Nothing
    ''' <summary>
    ''' This is the one lookup behind every contact-derived property. A Nothing result is not kept,
    ''' so a missing contact is looked up again on each call.
    ''' </summary>
    Private Function CacheContact() As ContactInfo
        If _cachedContact Is Nothing Then
            _cachedContact = ContactInfo.GetContactInfo(_contactId)
        End If

        Return _cachedContact
    End Function

    Public ReadOnly Property Contact() As String
        Get
            Dim info = CacheContact()
            If info Is Nothing Then
                Return ""
            Else
                Return info.ContactFullName
            End If
        End Get
    End Property

    Public ReadOnly Property Title() As String
        Get
            Dim info = CacheContact()
            If info Is Nothing Then
                Return ""
            Else
                Return info.Title
            End If
        End Get
    End Property

    Public ReadOnly Property Email() As String
        Get
            Dim info As ContactInfo = CacheContact()
            If info Is Nothing Then
                Return ""
            Else
                Return info.Email
            End If
        End Get
    End Property

    Public ReadOnly Property Phone() As String
        Get
            Dim c = CacheContact()
            If c Is Nothing Then
                Return ""
            Else
                Return c.Phone
            End If
        End Get
    End Property

    ''' <summary>
    ''' Each child collection is loaded from the database on first access. Until then it is Nothing
    ''' and is skipped by IsValid and IsDirty.
    ''' </summary>
    Private _decisionCriteries As DecisionCriteries = Nothing

    Public ReadOnly Property DecisionCriteries() As DecisionCriteries
        Get
            If _decisionCriteries Is Nothing Then
                FetchDecisionCriteries()
            End If
            Return _decisionCriteries
        End Get
    End Property

    Private _changeDrivers As ChangeDrivers

    Public ReadOnly Property ChangeDrivers() As ChangeDrivers
        Get
            If _changeDrivers Is Nothing Then
                FetchChangeDrivers()
            End If
            Return _changeDrivers
        End Get
    End Property

    Private _processes As Processes

    Public ReadOnly Property Processes() As Processes
        Get
            If _processes Is Nothing Then
                FetchProcesses()
            End If
            Return _processes
        End Get
    End Property

    ''' <summary>
    ''' A member is valid only if its own rules pass and every child collection already loaded is
    ''' valid. Collections that are not loaded are skipped.
    ''' </summary>
    Public Overrides ReadOnly Property IsValid() As Boolean
        Get
            If Not MyBase.IsValid Then
                Return False
            End If

            If Not _decisionCriteries Is Nothing AndAlso Not _decisionCriteries.IsValid Then
                Return False
            End If

            If Not _changeDrivers Is Nothing AndAlso Not _changeDrivers.IsValid Then
                Return False
            End If

            If Not _processes Is Nothing AndAlso Not _processes.IsValid Then
                Return False
            End If

            Return True
        End Get
    End Property

    ''' <summary>
    ''' Reports changes in any loaded child collection as changes of this member, even when its own
    ''' fields are untouched.
    ''' </summary>
    Public Overrides ReadOnly Property IsDirty() As Boolean
        Get
            If MyBase.IsDirty Then
                Return True
            End If
            If Not _decisionCriteries Is Nothing AndAlso _decisionCriteries.IsDirty Then
                Return True
            End If

            If Not _changeDrivers Is Nothing AndAlso _changeDrivers.IsDirty Then
                Return True
            End If

            If Not _processes Is Nothing AndAlso _processes.IsDirty Then
                Return True
            End If

            Return False
        End Get
    End Property


    Protected Overrides Function GetIdValue() As Object
        Return _decisionTeamMemberId
    End Function


#End Region

#Region " Validation Rules "

    Private Sub AddCustomRules()

        ' other validation rules
    End Sub

    Private Sub AddSharedCustomRules()

    End Sub

    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub

    Private Sub AddSharedCommonRules()
    End Sub


    ''' <summary>
    ''' Only the shared hooks are called here, and the per-instance hook is called in
    ''' AddInstanceBusinessRules. All three hooks are empty, so no validation rules are registered.
    ''' </summary>
    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
        AddSharedCustomRules()
    End Sub

#End Region

#Region " Constructors "

    Private Sub New()

    End Sub

    ''' <summary>
    ''' Child constructor used while a parent collection walks reader rows. The reader must already
    ''' be positioned on a row.
    ''' </summary>
    Private Sub New(ByVal reader As Csla.Data.SafeDataReader)
        MarkAsChild()
        FetchObject(reader)
    End Sub

#End Region

#Region " Factory Methods "

    Public Shared Function NewDecisionTeamMember() As DecisionTeamMember
        Return DataPortal.Create(Of DecisionTeamMember)(Nothing)
    End Function

    Public Shared Function NewDecisionTeamMember(ByVal opportunityId As System.Guid) As DecisionTeamMember
        ' Guid.Empty is rejected, so a member created this way always carries a real opportunity
        ' id. This path passes RootCriteria, whose create handler sets that id and does not mark
        ' the object as a child.
        If opportunityId.Equals(System.Guid.Empty) Then
            Throw New ArgumentException("opportunityid")
        End If
        Return DataPortal.Create(Of DecisionTeamMember)(New RootCriteria(opportunityId))
    End Function

    Friend Shared Function GetDecisionTeamMember(ByVal reader As Csla.Data.SafeDataReader) As DecisionTeamMember
        Return New DecisionTeamMember(reader)
    End Function

    Public Shared Function GetDecisionTeamMember(ByVal decisionteammemberId As System.Guid) As DecisionTeamMember
        Return DataPortal.Fetch(Of DecisionTeamMember)(New Criteria(decisionteammemberId))
    End Function

    Public Shared Sub DeleteDecisionTeamMember(ByVal decisionteammemberId As System.Guid)
        DataPortal.Delete(New Criteria(decisionteammemberId))
    End Sub

#End Region

#Region " Data Access Methods "

    <Serializable()> _
    Protected Class Criteria
        Public Sub New(ByVal teamMemberId As System.Guid)
            DecisionTeamMemberId = teamMemberId

        End Sub

        Public DecisionTeamMemberId As System.Guid
    End Class

    Protected Class RootCriteria
        Public Sub New(ByVal parentOpportunityId As System.Guid)
            OpportunityId = parentOpportunityId
        End Sub

        Public OpportunityId As System.Guid
    End Class

    <RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal criteria As Object)
        MarkAsChild()
    End Sub

    <RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal criteria As Criteria)
        MarkAsChild()
    End Sub

    <RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal criteria As RootCriteria)
        _opportunityId = criteria.OpportunityId
    End Sub

    ''' <summary>
    ''' Reads the single matching row, copies its columns into the fields and runs the validation
    ''' rules once on the loaded values.
    ''' </summary>
    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)


        Using reader As New SafeExclusiveDataReader(DataLayer.TDecisionTeamMembers.SelectOne(criteria.DecisionTeamMemberId))
            reader.Read()
            FetchObject(reader)
            ValidationRules.CheckRules()
        End Using

    End Sub

    ''' <summary>
    ''' Copies the stored columns into the fields. MarkOld then makes the loaded object count as
    ''' existing and unchanged. Lazy caches and child collections are left as they are.
    ''' </summary>
    Private Shadows Sub FetchObject(ByVal dr As Csla.Data.SafeDataReader)
        _decisionRoleId = dr.GetGuid("DecisionRoleId")
        _contactId = dr.GetGuid("ContactId")
        _decisionTeamMemberId = dr.GetGuid("DecisionTeamMemberId")
        _opportunityId = dr.GetGuid("OpportunityId")
        _decisionTeamMemberId = dr.GetGuid("DecisionTeamMemberId")

        ' The audit dates are read with GetDateTimeUtc and returned unchanged by CreationDate and
        ' LastEditDate.
        _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
        _creationDate = dr.GetDateTimeUtc("CreationDate")

        MarkOld(True)
    End Sub

    Public Shadows ReadOnly Property CreationDate As Date Implements CommonData.IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property

    Public Shadows ReadOnly Property LastEditDate As Date Implements CommonData.IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property

    Private Sub FetchDecisionCriteries()
        ' Each child list is selected by this member's id, so the id must be final first, for
        ' example after a load or an insert.
        Using reader As New SafeExclusiveDataReader(DataLayer.TDecisionCriteria.SelectAllForTeamMember(_decisionTeamMemberId))
            _decisionCriteries = DecisionCriteries.GetDecisionCriteries(reader)
        End Using

    End Sub

    Private Sub FetchChangeDrivers()
        Using reader As New SafeExclusiveDataReader(DataLayer.TChangeDrivers.SelectAllForTeamMember(_decisionTeamMemberId))
            _changeDrivers = ChangeDrivers.GetChangeDrivers(reader)
        End Using
    End Sub

    Private Sub FetchProcesses()
        Using reader As New SafeExclusiveDataReader(DataLayer.TProcesses.SelectAllForTeamMember(_decisionTeamMemberId))
            _processes = Processes.GetProcesses(reader)
        End Using
    End Sub

    ''' <summary>
    ''' The table object is filled from the fields and inserts the row. Its DecisionTeamMemberId is
    ''' then copied back, so this object keeps the id the insert used.
    ''' </summary>
    Protected Overrides Sub DataPortal_Insert()
        Dim decisionteammemberTable As New DataLayer.TDecisionTeamMembers
        FillParameters(decisionteammemberTable)
        decisionteammemberTable.Insert(Me)
        _decisionTeamMemberId = decisionteammemberTable.DecisionTeamMemberId
        ' float back the key values that are database-generated.
        UpdateChildren()
    End Sub

    ''' <summary>
    ''' Takes the opportunity id from the owning opportunity before saving, so a member created
    ''' without one gets its parent's id.
    ''' </summary>
    Friend Shadows Sub Insert(ByVal opportunity As Opportunity)
        _opportunityId = opportunity.OpportunityID
        SaveObject()
    End Sub

    Protected Overrides Sub DataPortal_Update()


        ' Only this object's own field changes trigger the row update. When just a child
        ' collection is dirty, the row write is skipped and control goes straight to
        ' UpdateChildren.
        If MyBase.IsDirty Then


            Dim decisionteammemberTable As New DataLayer.TDecisionTeamMembers
            FillParameters(decisionteammemberTable)
            decisionteammemberTable.Update(Me)
        End If
        UpdateChildren()
    End Sub


    ''' <summary>
    ''' Runs the update directly rather than through the data portal. MarkOld then clears the dirty
    ''' state, so an immediate second save skips this member.
    ''' </summary>
    Friend Shadows Sub Update(ByVal opportunity As Opportunity)
        _opportunityId = opportunity.OpportunityID
        DataPortal_Update()
        MarkOld(True)
    End Sub

    Private Sub UpdateChildren()

    End Sub

    Protected Overrides Sub DataPortal_DeleteSelf()
        ' Deletes by the member's current id, through the same method a delete by criteria uses.
        DataPortal_Delete(New Criteria(_decisionTeamMemberId))
    End Sub

    Private Sub DataPortal_Delete(ByVal criteria As Criteria)

        DataLayer.TDecisionTeamMembers.Delete(criteria.DecisionTeamMemberId, Settings.DelArgs(CommonData.ObjectTypeID.Unknown))
    End Sub

    Friend Shadows Sub DeleteSelf(ByVal opportunity As Opportunity)
        ' A new member has no stored row, so nothing is deleted. Otherwise the row is removed and
        ' MarkNew flags the object as not stored, so a later save would insert it again.
        If Me.IsNew Then
            Return
        End If
        DataPortal_DeleteSelf()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Copies the id, role, opportunity and contact into the table object; the audit dates are not
    ''' passed.
    ''' </summary>
    Private Sub FillParameters(ByVal decisionteammemberTable As DataLayer.TDecisionTeamMembers)
        With decisionteammemberTable
            .DecisionTeamMemberId = _decisionTeamMemberId
            .DecisionRoleId = _decisionRoleId
            .OpportunityId = _opportunityId
            .ContactId = _contactId
            .DecisionTeamMemberId = _decisionTeamMemberId
        End With
    End Sub

#End Region

#Region " ToString "

    Public Overrides Function ToString() As String
        ' Shows the contact's full name, or an empty string when the contact is not found.
        Return Contact
    End Function

#End Region



End Class
