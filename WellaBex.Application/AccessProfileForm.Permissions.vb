' Binds the access-profile dialog's check boxes to a profile's permission editors. Init gets a
' profile editor, builds one CheckHelper per object type and a map of action check boxes, and
' loads every box from the stored permissions. Each CheckHelper owns the boxes for one object type
' and keeps them consistent as the user clicks: the visible box enables the others, and a shared
' edit or delete grant forces the matching own grant. On OK the form validates the name and writes
' the description, actions, name, data access and every helper back before calling the profile
' editor's Update. Init must run before the dialog is used, since the helpers and action map are
' built there.
Imports WellaBex.BusinessLayer
Imports WellaBex.BusinessLayer.Management
Imports WellaBex.CommonData

Partial Public Class AccessProfileForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Keyed by object type ID. Init fills it after clearing it, so a repeated Init does not hit
    ''' duplicate keys in Add, and OK walks it to save every type.
    ''' </summary>
    Private allHelpers As New Dictionary(Of Guid, CheckHelper)

    Public Sub New()
        InitializeComponent()
        ' Only the names go into the combo. Init later sets SelectedValue from the editor's data
        ' access, and OK reads the selected item's Value.
        For Each obj As NameWithId In ObjectPermissions.GetDefaultProfileIds()
            cbxDataAccess.Items.Add(obj.Name)
        Next
    End Sub

    ''' <summary>
    ''' Ties seven check boxes for one object type to that type's element security editor. It reads
    ''' the stored grants on construction and writes them back only when Update is called.
    ''' </summary>
    Public Class CheckHelper
        ''' <summary>
        ''' WithEvents means assigning the box in the constructor hooks Vis_CheckedChanged. Only
        ''' Vis, EditShared and DeleteShared carry handlers, so changes to the own or create boxes
        ''' trigger nothing.
        ''' </summary>
        Dim WithEvents Vis As Janus.Windows.EditControls.UICheckBox
        Dim View As Janus.Windows.EditControls.UICheckBox
        Dim Create As Janus.Windows.EditControls.UICheckBox
        Dim EditOwn As Janus.Windows.EditControls.UICheckBox
        Dim DeleteOwn As Janus.Windows.EditControls.UICheckBox
        Dim WithEvents EditShared As Janus.Windows.EditControls.UICheckBox
        Dim WithEvents DeleteShared As Janus.Windows.EditControls.UICheckBox
        Dim ReadOnly secEditor As IElementSecurityEditor
        Dim ReadOnly profileEditor As ISecurityEditorProfile
        Dim _disabled As Boolean

        Public Sub New(ByVal profileEditor As Management.ISecurityEditorProfile, ByVal t As CommonData.ObjectTypeID, ByVal chkVisible As Janus.Windows.EditControls.UICheckBox, ByVal chkView As Janus.Windows.EditControls.UICheckBox, ByVal chkCreate As Janus.Windows.EditControls.UICheckBox, ByVal chkEditOwn As Janus.Windows.EditControls.UICheckBox, ByVal chkDeleteOwn As Janus.Windows.EditControls.UICheckBox, ByVal chkEditShared As Janus.Windows.EditControls.UICheckBox, ByVal chkDeleteShared As Janus.Windows.EditControls.UICheckBox)
            Me.profileEditor = profileEditor
            ' Each helper gets its own editor for type t from the shared profile editor. Update
            ' writes into it, and the form calls the profile editor's Update afterwards.
            Me.secEditor = profileEditor.GetObjectPermissionEditor(t)

            ' The boxes are assigned before any Checked value is set. Setting Vis.Checked below
            ' can raise Vis_CheckedChanged, whose handler touches EditOwn, DeleteOwn, Create and
            ' the shared boxes.
            Me.Vis = chkVisible
            Me.View = chkView
            Me.Create = chkCreate
            Me.EditOwn = chkEditOwn
            Me.DeleteOwn = chkDeleteOwn
            Me.EditShared = chkEditShared
            Me.DeleteShared = chkDeleteShared


            Vis.Checked = secEditor.CheckPermission(ObjectPermissions.PERMISSION_MODULE_VISIBLE)
            EditOwn.Checked = secEditor.CheckPermission(ObjectPermissions.PERMISSION_MODULE_DATA_EDIT_OWN)
            DeleteOwn.Checked = secEditor.CheckPermission(ObjectPermissions.PERMISSION_MODULE_DATA_DELETE_OWN)
            Create.Checked = secEditor.CheckPermission(ObjectPermissions.PERMISSION_MODULE_DATA_CREATE)

            chkView.Visible = False

            If profileEditor.SharedPermissionsSupported Then
                ' The shared boxes are enabled before loading because OnEditSharedChecked and
                ' OnDeleteSharedChecked act only on enabled boxes. A stored edit-shared grant
                ' without edit-own therefore ticks EditOwn here. The explicit calls cover the case
                ' where Checked did not change and no event fired.
                DeleteShared.Enabled = True
                EditShared.Enabled = True
                EditShared.Checked = secEditor.CheckPermission(ObjectPermissions.PERMISSION_MODULE_DATA_EDIT_SHARED)
                DeleteShared.Checked = secEditor.CheckPermission(ObjectPermissions.PERMISSION_MODULE_DATA_DELETE_SHARED)
                OnEditSharedChecked()
                OnDeleteSharedChecked()
            Else
                ' Without shared support the shared boxes stay disabled and are neither loaded nor
                ' saved.
                DeleteShared.Enabled = False
                EditShared.Enabled = False
            End If

            ' Runs last so the final Enabled states follow Vis, which undoes the forced enabling
            ' above when the module is not visible. It is called directly because no event fires
            ' if Vis.Checked already held the loaded value.
            OnVisChecked()
        End Sub

        ''' <summary>
        ''' hides all related controls
        ''' </summary>
        ''' <value>if True hides all controls related to this CheckHelper</value>
        Public Property Disabled() As Boolean
            Get
                Return _disabled
            End Get
            Set(ByVal Value As Boolean)
                _disabled = Value
                ' Setting False only clears the flag and does not show the boxes again. While the
                ' flag is set, Update writes nothing for this type.
                If _disabled Then
                    DeleteOwn.Visible = False
                    DeleteShared.Visible = False
                    EditShared.Visible = False
                    EditOwn.Visible = False
                    Vis.Visible = False
                    View.Visible = False
                    Create.Visible = False
                End If
            End Set
        End Property

        ''' <summary>
        ''' Disabled boxes keep their checked state, so the visible, own and create grants are
        ''' written from them even when Vis is cleared.
        ''' </summary>
        Public Sub Update()
            If Not _disabled Then
                secEditor.SetPermission(ObjectPermissions.PERMISSION_MODULE_VISIBLE, Vis.Checked)
                secEditor.SetPermission(ObjectPermissions.PERMISSION_MODULE_DATA_EDIT_OWN, EditOwn.Checked)
                secEditor.SetPermission(ObjectPermissions.PERMISSION_MODULE_DATA_DELETE_OWN, DeleteOwn.Checked)
                If profileEditor.SharedPermissionsSupported Then
                    ' Shared grants are written only while their box is enabled, which after
                    ' OnVisChecked means Vis is checked. With Vis cleared, the stored shared
                    ' values are left as they were.
                    If EditShared.Enabled Then secEditor.SetPermission(ObjectPermissions.PERMISSION_MODULE_DATA_EDIT_SHARED, EditShared.Checked)
                    If DeleteShared.Enabled Then secEditor.SetPermission(ObjectPermissions.PERMISSION_MODULE_DATA_DELETE_SHARED, DeleteShared.Checked)
                End If

                secEditor.SetPermission(ObjectPermissions.PERMISSION_MODULE_DATA_CREATE, Create.Checked)
            End If
        End Sub

        Private Sub OnVisChecked()
            EditOwn.Enabled = Vis.Checked
            DeleteOwn.Enabled = Vis.Checked
            Create.Enabled = Vis.Checked
            If profileEditor.SharedPermissionsSupported Then
                EditShared.Enabled = Vis.Checked
                DeleteShared.Enabled = Vis.Checked
            End If
        End Sub

        Private Sub Vis_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Vis.CheckedChanged
            OnVisChecked()
        End Sub

        Private Sub EditShared_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditShared.CheckedChanged
            OnEditSharedChecked()
        End Sub

        Private Sub OnEditSharedChecked()
            ' Example: the user ticks Edit shared while it is enabled and Edit own is clear, and
            ' this sets Edit own to True. Clearing Edit own afterwards has no handler, so Edit
            ' shared stays ticked.
            If EditShared.Checked AndAlso (Not EditOwn.Checked) AndAlso EditShared.Enabled Then
                EditOwn.Checked = True
            End If
        End Sub

        Private Sub OnDeleteSharedChecked()
            ' Same rule for delete: a shared delete grant pulls in the own delete grant, but only
            ' while the shared box is enabled.
            If DeleteShared.Checked AndAlso (Not DeleteOwn.Checked) AndAlso DeleteShared.Enabled Then
                DeleteOwn.Checked = True
            End If
        End Sub

        Private Sub DeleteShared_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteShared.CheckedChanged
            OnDeleteSharedChecked()
        End Sub
    End Class

    Public ReadOnly Property NameValidator() As FieldNameValidator
        Get
            ' Created on first access and bound to txtName. Init reads this property before
            ' touching _fieldValidator directly, so the field is set by then.
            If _fieldValidator Is Nothing Then
                UIUtils.CreateComponent(components, _fieldValidator)
                _fieldValidator.Init(txtName)
            End If
            Return _fieldValidator
        End Get
    End Property

    Public Sub Init(ByVal profileObj As NamedObject, ByVal allowCustomizeDataAccess As Boolean)
        ' Fills profileFactory through GCF, then asks it for an editor over this profile. Every
        ' later read and write goes through profileEditor.
        GCF.GetService(profileFactory)
        profileEditor = profileFactory.GetProfileEditor(profileObj.ToCommonData)

        ' A new profile has no stored ID yet, so the validator gets Guid.Empty instead of
        ' profileObj.ID.
        If profileObj.IsNew Then
            NameValidator.ValueId = Guid.Empty
        Else
            NameValidator.ValueId = profileObj.ID
        End If
        ' When data access cannot be customized, the name also becomes read-only below, and OK
        ' skips writing the name and data access.
        cbxDataAccess.Enabled = profileEditor.AllowCustomizeDataAccess
        actionsEditor = profileEditor.GetActionPermissionEditor()
        txtDescription.Text = profileEditor.ProfileDescription


        cbxDataAccess.SelectedValue = profileEditor.DataAccess

        ' Both collections are cleared so a second Init call rebuilds them; Dictionary.Add throws
        ' on a key already present.
        allHelpers.Clear()
        actionCheckBoxes.Clear()

        allHelpers.Add(ObjectTypeID.AccountID, New CheckHelper(profileEditor, ObjectTypeID.AccountID, chkAccountVisible, chkAccountView, chkAccountCreate, chkAccountEditOwn, chkAccountDeleteOwn, chkAccountEditShared, chkAccountDeleteShared))
        allHelpers.Add(ObjectTypeID.ContactID, New CheckHelper(profileEditor, ObjectTypeID.ContactID, chkContactVisible, chkContactView, chkContactCreate, chkContactEditOwn, chkContactDeleteOwn, chkContactEditShared, chkContactDeleteShared))
        allHelpers.Add(ObjectTypeID.OpportunityID, New CheckHelper(profileEditor, ObjectTypeID.OpportunityID, chkOppVisible, chkOppView, chkOppCreate, chkOppEditOwn, chkOppDeleteOwn, chkOppEditShared, chkOppDeleteShared))
        allHelpers.Add(ObjectTypeID.QuotationID, New CheckHelper(profileEditor, ObjectTypeID.QuotationID, chkQuotationVisible, chkQuotationView, chkQuotationCreate, chkQuotationEditOwn, chkQuotationDeleteOwn, chkQuotationEditShared, chkQuotationDeleteShared))
        allHelpers.Add(ObjectTypeID.SaleID, New CheckHelper(profileEditor, ObjectTypeID.SaleID, chkSaleVisible, chkSaleView, chkSaleCreate, chkSaleEditOwn, chkSaleDeleteOwn, chkSaleEditShared, chkSaleDeleteShared))
        allHelpers.Add(ObjectTypeID.TaskID, New CheckHelper(profileEditor, ObjectTypeID.TaskID, chkActVisible, chkActView, chkActCreate, chkActEditOwn, chkActDeleteOwn, chkActEditShared, chkActDeleteShared))
        allHelpers.Add(ObjectTypeID.CalendarID, New CheckHelper(profileEditor, ObjectTypeID.CalendarID, chkCalendarVisible, chkCalendarView, chkCalendarCreate, chkCalendarEditOwn, chkCalendarDeleteOwn, chkCalendarEditShared, chkCalendarDeleteShared))
        allHelpers.Add(ObjectTypeID.DashboardID, New CheckHelper(profileEditor, ObjectTypeID.DashboardID, chkDashboardsVisible, chkDashboardsView, chkDashboardsCreate, chkDashboardsEditOwn, chkDashboardsDeleteOwn, chkDashboardsEditShared, chkDashboardsDeleteShared))
        allHelpers.Add(ObjectTypeID.LeadID, New CheckHelper(profileEditor, ObjectTypeID.LeadID, chkLeadsVisible, chkLeadsView, chkLeadsCreate, chkLeadsEditOwn, chkLeadsDeleteOwn, chkLeadsEditShared, chkLeadsDeleteShared))
        ' The With initializer sets Disabled after the constructor has already loaded this type's
        ' boxes. The boxes are filled, then hidden, and Update skips them.
        allHelpers.Add(ObjectTypeID.CampaignID, New CheckHelper(profileEditor, ObjectTypeID.CampaignID, chkCampaignsVisible, chkCampaignsView, chkCampaignsCreate, chkCampaignsEditOwn, chkCampaignsDeleteOwn, chkCampaignsEditShared, chkCampaignsDeleteShared) With {.Disabled = True})

        txtName.Text = profileEditor.ProfileName
        txtName.ReadOnly = Not profileEditor.AllowCustomizeDataAccess
        ' Relies on NameValidator having been read above, which creates _fieldValidator. The
        ' validator is enabled only while the name is editable.
        _fieldValidator.Enabled = Not txtName.ReadOnly
        If Not profileEditor.AllowCustomizeDataAccess Then
            txtName.BackColor = SystemColors.ControlLight
        End If

        AddAction(PermittedAction.PERMISSION_MODULE_ACTION_ARG_ACTIVITYMANAGER, chkActionActivityManager)
        AddAction(PermittedAction.PERMISSION_MODULE_ACTION_ARG_IMPORTDATA, chkActionImportData)
        AddAction(PermittedAction.PERMISSION_MODULE_ACTION_ARG_IMPORTPRODUCTS, chkActionImportProducts)
        AddAction(PermittedAction.PERMISSION_MODULE_ACTION_ARG_MAILMERGE, chkActionMailMerge)
        AddAction(PermittedAction.PERMISSION_MODULE_ACTION_ARG_MANAGEPRODUCTS, chkActionManageProducts)
        AddAction(PermittedAction.PERMISSION_MODULE_ACTION_ARG_MASSEMAIL, chkActionMassEmail)
        AddAction(PermittedAction.PERMISSION_MODULE_ACTION_ARG_PRINT, chkActionPrint)
        AddAction(PermittedAction.PERMISSION_MODULE_ACTION_ARG_PRINTLABELS, chkActionPrintLabels)
        AddAction(PermittedAction.PERMISSION_MODULE_ACTION_ARG_SALESPERSON, chkActionSalesPerson)
        AddAction(PermittedAction.PERMISSION_MODULE_ACTION_ARG_EXPORTTOEXCEL, chkActionExportExcel)
        AddAction(PermittedAction.PERMISSION_MODULE_ACTION_ARG_EXCELREPORT, chkActionExcelReports)
        AddAction(PermittedAction.PERMISSION_MODULE_ACTION_ARG_GROUPEDIT, chkActionGroupEdit)

        AddAction(PermittedAction.PERMISSION_MODULE_ACTION_ARG_LEADMANAGER, chkActionLeadManager)
        AddAction(PermittedAction.PERMISSION_MODULE_ACTION_ARG_ACCOUNTOWNERMANAGER, chkActionAccountOwnerManager)
    End Sub

    Private actionCheckBoxes As New Dictionary(Of Janus.Windows.EditControls.UICheckBox, System.Guid)

    ''' <summary>
    ''' Loads the box from the action editor and records which action it stands for. Adding the same
    ''' box twice makes Dictionary.Add throw.
    ''' </summary>
    Private Sub AddAction(ByVal id As System.Guid, ByVal chk As Janus.Windows.EditControls.UICheckBox)
        chk.Checked = actionsEditor.CheckPermission(id)
        actionCheckBoxes.Add(chk, id)
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click

        Try
            ' An invalid name returns before anything is written, leaving the dialog open with
            ' DialogResult unchanged.
            If NameValidator.Validate() = False Then
                Return
            End If

            profileEditor.ProfileDescription = txtDescription.Text
            ' Every action box is written, whether or not the user changed it.
            For Each pair As System.Collections.Generic.KeyValuePair(Of Janus.Windows.EditControls.UICheckBox, System.Guid) In actionCheckBoxes
                actionsEditor.SetPermission(pair.Value, pair.Key.Checked)
            Next

            If profileEditor.AllowCustomizeDataAccess Then
                profileEditor.ProfileName = txtName.Text
                profileEditor.DataAccess = CStr(cbxDataAccess.SelectedItem.Value)
            End If

            ' Each helper writes into its own element editor, and profileEditor.Update is called
            ' once, after every helper and action has been written.
            For Each helper In allHelpers.Values
                helper.Update()
            Next
            profileEditor.Update()
            ' Setting DialogResult closes a form shown with ShowDialog. On an exception it is
            ' never set, the error is shown through the log service and the dialog stays open,
            ' though values already written into the editors remain.
            DialogResult = System.Windows.Forms.DialogResult.OK
        Catch ex As Exception
            GCF.LogService.ShowEx(ex)
        End Try
    End Sub


End Class
