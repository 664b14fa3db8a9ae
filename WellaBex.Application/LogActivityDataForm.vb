' A Windows Forms dialog for viewing and editing one activity. Setting ActivityObject copies the
' Activity's fields into the controls and may switch the form to read-only. Reading ActivityObject
' writes the controls back into that same object through UpdateActivity, but only while edits are
' allowed. The OK button sets DialogResult only after ValidateData passes. EnableCreateNew can
' turn on a create-new-contact mode, whose check box swaps the contact combo for the new-contact
' account combo.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData
Imports WellaBex.CommonData.DataManagement

Public Class LogActivityDataForm

    Private _allowEdit As Boolean = True

    Private _activityObject As Activity
    ''' <summary>
    ''' Set only by EnableCreateNew, when the user may edit contacts; until then
    ''' IsNewContactSelected is False and SetCreateNew does nothing.
    ''' </summary>
    Private _enableNewContact As Boolean
    Private _appCreatedFormat As String

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The designer text of lblAppCreated is kept as a format string, with {0} for the creation
        ' time and {1} for the owner name. It must be captured here, before the ActivityObject
        ' setter overwrites the label with the formatted result.
        _appCreatedFormat = lblAppCreated.Text
    End Sub

    Public Sub DisableContactCombo()
        cmbContact.ShowLabelOnly(Nothing)
    End Sub

    Public Sub EnableContactCombo(ByVal state As Boolean)
        cmbContact.Enabled = state
    End Sub

    Public Sub SetCompletedDateAsNow()
        dtcCompletedDate.Value = DateTime.Now
    End Sub

    Public ReadOnly Property SelectedComboContactId() As Guid
        Get
            Return cmbContact.SelectedId
        End Get
    End Property

    Public Property ActivityTypeId() As Guid
        Get
            ' The activity type is carried as a Guid through the combo's SelectedActivityTypeIndex
            ' property, and Guid.Empty means none is chosen.
            Return cmbActivity.SelectedActivityTypeIndex
        End Get
        Set(ByVal value As Guid)
            cmbActivity.SelectedActivityTypeIndex = value
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
     System.ComponentModel.DefaultValue(True)> _
    Public Property AllowEdit() As Boolean
        Get
            Return _allowEdit
        End Get
        Set(ByVal value As Boolean)
            ' With edits off, OK is hidden so the dialog can only be closed without an OK result,
            ' and every input, including attachments, is locked.
            _allowEdit = value
            btnOK.Visible = _allowEdit
            txtNote.ReadOnly = Not _allowEdit
            dtcCompletedDate.Enabled = _allowEdit
            cmbCategoryID1.ReadOnly = Not _allowEdit
            cmbCategoryID2.ReadOnly = Not _allowEdit
            txtRegarding.ReadOnly = Not _allowEdit
            cmbActivity.ReadOnly = Not _allowEdit
            cmbContact.ReadOnly = Not _allowEdit
            AttachmentsDataTabPageControl1.SetAllowEnabled(_allowEdit)
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property ActivityObject() As Activity
        Get
            ' Reading this property has a side effect: each read pushes the current control values
            ' into the stored Activity. When AllowEdit is False, the object is returned untouched.
            If _activityObject IsNot Nothing AndAlso _allowEdit Then
                UpdateActivity(_activityObject)
            End If
            Return _activityObject
        End Get
        Set(ByVal value As Activity)
            _activityObject = value

            ' A Nothing value disables the whole form and leaves the controls showing whatever
            ' they held before.
            If value Is Nothing Then
                Me.Enabled = False
            Else
                Me.Enabled = True

                txtRegarding.Text = value.Description

                cmbContact.SelectedId = value.ContactId

                ' With no contact but a source object, the combo or label shows a "Key: Value"
                ' text from the sub-object description. For example, key "A" and value "B" give
                ' "A: B". An empty value gives an empty text.
                If value.ContactId = Guid.Empty AndAlso value.SourceObjectID <> Guid.Empty Then
                    Dim objectDescription = GlobalCache.Instance.GetSubObjectDescription(value)
                    Dim regarding As String
                    If Not String.IsNullOrEmpty(objectDescription.Value) Then
                        regarding = String.Format("{0}: {1}", objectDescription.Key, objectDescription.Value)
                    Else
                        regarding = ""
                    End If
                    ' An editable combo shows the text as its null-value text and has
                    ' SetAnyAllowed(False) applied. Otherwise the combo is hidden and the text
                    ' goes into lblContact, even when it is empty.
                    If cmbContact.Enabled AndAlso Not cmbContact.ReadOnly Then
                        If Not String.IsNullOrEmpty(regarding) Then
                            cmbContact.SetAnyAllowed(False)
                            cmbContact.NullValueText = regarding
                            cmbContact.Text = regarding
                        End If
                    Else
                        cmbContact.Visible = False
                        lblContact.Text = regarding
                    End If
                End If

                cmbActivity.SelectedActivityTypeIndex = value.ActivityTypeId
                dtcCompletedDate.Value = value.CompletedDate
                txtNote.Text = value.Notes

                If ObjectAttachments.Supported Then
                    AttachmentsDataTabPageControl1.DataSource = value.GetAttachments()
                End If


                lblAppCreated.Text = String.Format(_appCreatedFormat, value.CreationLocal, value.OwnerName)
                lblAppCreated.Visible = True
                ' Ownership is checked only for saved activities that have a contact. The controls
                ' are filled before the form is locked, and turning AllowEdit off also stops the
                ' ActivityObject getter from writing control values back.
                If Not value.IsNew AndAlso value.ContactId <> Guid.Empty AndAlso Not Settings.IsOwner(GlobalCache.Instance.FetchContact(value), OwnershipMode.Edit) Then
                    AllowEdit = False
                End If

                Dim vParent = GlobalCache.Instance.GetSubObjectDescription(value)

                ' An empty key hides the parent link; otherwise the link shows key and value
                ' separated by a space.
                If String.IsNullOrEmpty(vParent.Key) Then
                    lnkParentName.Visible = False
                Else
                    lnkParentName.Text = String.Format("{0} {1}", vParent.Key, vParent.Value)
                    lnkParentName.Visible = True
                End If

            End If

        End Set
    End Property

    ''' <summary>
    ''' Attachments are copied first, then the text, type and date fields. StartDate is replaced by
    ''' the current time only when BizUtils rejects it as a CRM date.
    ''' </summary>
    Public Sub UpdateActivity(ByVal value As Activity)
        UpdateAttachments(value)
        value.Description = txtRegarding.Text

        value.ActivityTypeId = cmbActivity.SelectedActivityTypeIndex
        value.CompletedDate = dtcCompletedDate.Value
        If Not BizUtils.IsValidCrmDate(value.StartDate) Then
            value.StartDate = DateTime.Now
        End If
        value.Notes = txtNote.Text

        ' The contact is written only while the combo is enabled. When it is disabled, for example
        ' in create-new-contact mode, the object keeps its existing ContactId.
        If cmbContact.Enabled Then
            value.ContactId = cmbContact.SelectedId
            ' Choosing a contact for an activity whose source object is a lead clears that source
            ' object.
            If value.ContactId <> Guid.Empty AndAlso value.SourceObjectID <> Guid.Empty AndAlso CType(value.SourceObjectTypeID, Guid) = ObjectTypeID.LeadID Then
                value.SetSourceObject(Nothing)
            End If
        End If

        ' A missing owner defaults to the current user's id as a string.
        If String.IsNullOrEmpty(value.Owner) Then
            value.Owner = WellaBexApp.UserId.ToString()
        End If

    End Sub

    Private Sub UpdateAttachments(ByVal value As IObjectAttachmentsContainer)
        ' Does nothing unless attachments are supported and the ActivityObject setter has given
        ' the attachments page a data source.
        If ObjectAttachments.Supported AndAlso AttachmentsDataTabPageControl1.DataSource IsNot Nothing Then
            CType(AttachmentsDataTabPageControl1.DataSource, ObjectAttachments).CopyTo(value)
        End If
    End Sub

    ''' <summary>
    ''' The Task overload maps the Regarding text to Name. It leaves contact, start date and owner
    ''' untouched.
    ''' </summary>
    Public Sub UpdateActivity(ByVal value As Task)
        UpdateAttachments(value)

        value.Name = txtRegarding.Text

        value.ActivityTypeId = cmbActivity.SelectedActivityTypeIndex
        value.CompletedDate = dtcCompletedDate.Value
        value.Notes = txtNote.Text
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        If WellaBexApp.MainForm IsNot Nothing Then
            WellaBexApp.MainForm.VisualStyleManager.AddControl(Me, True)
        End If

        ' When attachments are unsupported, the panel that would hold them is collapsed.
        SplitWithAttachments.Panel2Collapsed = Not ObjectAttachments.Supported
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' On failed validation the dialog stays open with the error icons showing.
        If ValidateData() Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' All three checks run rather than stopping at the first failure, so every error shows at
    ''' once. Passing an empty string clears an icon left over from an earlier attempt.
    ''' </summary>
    Protected Overridable Function ValidateData() As Boolean
        Dim returnValue = True

        If String.IsNullOrEmpty(txtRegarding.Text) Then
            errorProvider.SetError(txtRegarding, "Regarding is required")
            returnValue = False
        Else
            errorProvider.SetError(txtRegarding, "")
        End If

        ' A contact is required only when the combo disallows a null value, no new contact is
        ' being created, and the combo is enabled and editable.
        If Not cmbContact.NullValueAllowed AndAlso Not IsNewContactSelected AndAlso cmbContact.SelectedId = Guid.Empty AndAlso cmbContact.Enabled AndAlso Not cmbContact.ReadOnly Then
            errorProvider.SetError(cmbContact, "Contact is required")
            returnValue = False
        Else
            errorProvider.SetError(cmbContact, "")
        End If

        If cmbActivity.SelectedActivityTypeIndex = Guid.Empty Then
            errorProvider.SetError(cmbActivity, "Activity type is required")
            returnValue = False
        Else
            errorProvider.SetError(cmbActivity, "")
        End If

        Return returnValue
    End Function

    Public ReadOnly Property IsNewContactSelected() As Boolean
        Get
            ' True only when the new-contact mode was enabled and its check box is ticked.
            If Not _enableNewContact OrElse Not chkCreateNewContact.Checked Then
                Return False
            End If

            Return True
        End Get
    End Property

    Public Property NewContactAccount() As NameWithId
        Get
            ' The trimmed typed text is paired with the selected id, which stays Guid.Empty when
            ' the name was typed freely rather than picked.
            Dim v As New NameWithId(cmbNewContactAccount.Text.Trim(), cmbNewContactAccount.SelectedId)
            Return v
        End Get
        Set(ByVal value As NameWithId)
            cmbNewContactAccount.SelectedId = value.Id
            ' A name is written into the combo only when there is no id, so a free-typed account
            ' name can be restored.
            If value.Id = Guid.Empty AndAlso Not String.IsNullOrEmpty(value.Name) Then
                cmbNewContactAccount.Text = value.Name
            End If
        End Set
    End Property

    Public Sub EnableCreateNew(ByVal text As String, ByVal companyName As String, ByVal setValue As Boolean)
        ' Without edit permission on contacts, the new-contact fields stay hidden and only the
        ' existing-contact combo is enabled.
        If Settings.HasAccessToModule(ObjectTypeID.ContactID, AccessPermissionLevels.Edit) Then
            _enableNewContact = True
            chkCreateNewContact.Visible = True
            txtNewContactName.Visible = True
            txtNewContactName.Text = text
            cmbNewContactAccount.Visible = True
            cmbNewContactAccount.Text = companyName
            lblNewContactAccount.Visible = True
            ' Checked is set last so that, if it changes, CheckedChanged switches the combos to
            ' match.
            chkCreateNewContact.Checked = setValue
        Else
            EnableContactCombo(True)
        End If
    End Sub

    Public Sub SetCreateNew()
        If _enableNewContact Then
            chkCreateNewContact.Checked = True
        End If
    End Sub

    Private Sub chkCreateNewContact_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCreateNewContact.CheckedChanged
        ' Ticking the box disables the existing-contact combo and enables the new-contact account
        ' combo and its label; unticking reverses this.
        Dim enableCombo = Not chkCreateNewContact.Checked
        cmbContact.Enabled = enableCombo
        cmbNewContactAccount.Enabled = Not enableCombo
        lblNewContactAccount.Enabled = Not enableCombo
    End Sub

End Class
