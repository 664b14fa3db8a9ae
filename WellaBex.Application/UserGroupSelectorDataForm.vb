' A dialog edits a user group's name, description, enabled and region flags, and its member users
' and member groups. Init must run before the dialog is used, because it fills the fields and
' loads both membership relations by group ID into the checked lists. On OK, the name is
' validated, edits are copied back onto the group object, and both relations are written to the
' database before the dialog closes.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

Public Class UserGroupSelectorDataForm
    Private memberGroups As RelationshipLoader
    Private memberUsers As RelationshipLoader
    Private _group As NamedObject
#Region "constructor"
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        cbGroups.GetValueDelegate = Function() GlobalCache.Instance.GetNamedObjects(ObjectTypeID.UserGroupID)
        cbUsers.GetValueDelegate = Function() GlobalCache.Instance.GetUserListFull()
    End Sub
    Public Sub Init(ByVal group As NamedObject)
        _group = group

        NameValidator.Mode = FieldNameValidatorMode.DropDownValue
        NameValidator.Init(CType(group.ObjectTypeID, ObjectTypeID))
        NameValidator.ValueId = _group.ID
        Me.Text = String.Format("Select group members for {0}", group.Name)
        Dim groupId = group.ID
        txtName.Text = group.Name
        txtDescription.Text = group.Description
        ' A SourceID of "region" in any letter case counts as a region.
        chkIsRegion.Checked = String.Equals(group.SourceID, "region", StringComparison.OrdinalIgnoreCase)
        chkEnabled.Checked = group.Enabled

        memberGroups = RelationshipLoader.CreateForGroupMemberOfGroup(groupId)
        memberUsers = RelationshipLoader.CreateForUsersMembersOfGroup(groupId)
        cbUsers.CheckedIDs = memberUsers.Value
        cbGroups.CheckedIDs = memberGroups.Value
    End Sub

    Private _nameValidator As FieldNameValidator

    Public ReadOnly Property NameValidator() As FieldNameValidator
        Get
            ' The validator is created on first access and bound to the name box and error
            ' provider.
            If _nameValidator Is Nothing Then
                UIUtils.CreateComponent(components, _nameValidator)
                _nameValidator.Init(txtName)
                _nameValidator.ErrorProvider = ErrorProvider1
            End If
            Return _nameValidator
        End Get
    End Property
#End Region

#Region "Private Methods"
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' An invalid name keeps the dialog open with nothing changed.
        If Not NameValidator.Validate Then
            Return
        End If
        Try

            ' The group object is changed in place before the database writes, so it keeps these
            ' edits even if a write fails.
            _group.Name = txtName.Text
            _group.Description = txtDescription.Text
            _group.Enabled = chkEnabled.Checked
            If chkIsRegion.Checked Then
                If _group.SourceID <> "region" Then _group.SourceID = "region"
            Else
                ' This comparison is case-sensitive, and only an exact "region" becomes "team".
                If _group.SourceID() = "region" Then _group.SourceID = "team"
            End If
            ''Save member groups
            memberUsers.Value = cbUsers.CheckedIDs
            memberGroups.Value = cbGroups.CheckedIDs
            ' Member groups are written first, so if that write throws, the member users are not
            ' written.
            memberGroups.UpdateDb()
            memberUsers.UpdateDb()
            DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        Catch ex As Exception
            GCF.LogService.ShowEx(ex)
            ' A failed save keeps the dialog open, so the caller does not take it as saved.
            DialogResult = System.Windows.Forms.DialogResult.None
        End Try

    End Sub
#End Region


End Class
