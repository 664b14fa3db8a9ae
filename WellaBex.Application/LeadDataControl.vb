''' <summary>
''' A user control that edits a lead on a host DataForm and keeps its action links in step with the
''' lead's state. On load it fills the campaign, contact-mode, source, stage, quality and status
''' pickers, with "any" choices set by IsSearch. The handlers read the lead through GetCurrentLead,
''' change assignment and closure times or create or open a contact, then call UpdateEditable so
''' link states match. A copy link gathers the non-empty fields and the lead's detail data into
''' labelled lines on the clipboard.
''' </summary>
Public Class LeadDataControl

    Private Sub EditBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBoundContactName.TextChanged

    End Sub

    Private Sub LeadDataControl_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' Pickers are filled only when UIUtils.IsDevStudio is false, so the designer never queries
        ' the cache or business layer.
        If Not UIUtils.IsDevStudio Then
            Me.cmbCampaign.Items = BusinessLayer.GlobalCache.Instance.GetCampaignList().Select(Function(x) New NameWithId(x)).ToArray()
            ' Four fixed entries in the order Any, Phone, EMail, Fax, each built by
            ' Lead.CreateNameID.
            Me.cmbPreferredContactMode.Items = New NameWithId() {BusinessLayer.Lead.CreateNameID(WellaBex.BusinessLayer.PreferredContactMode.Any), _
            BusinessLayer.Lead.CreateNameID(WellaBex.BusinessLayer.PreferredContactMode.Phone), _
            BusinessLayer.Lead.CreateNameID(WellaBex.BusinessLayer.PreferredContactMode.EMail), _
            BusinessLayer.Lead.CreateNameID(WellaBex.BusinessLayer.PreferredContactMode.Fax)}

            Me.cmbLeadSourceID.ObjectTypeID = CommonData.ObjectTypeID.LeadSourceTypeID
            Me.cmbLeadStageID.ObjectTypeID = CommonData.ObjectTypeID.LeadStageID
            Me.cmbLeadQualityID.ObjectTypeID = CommonData.ObjectTypeID.LeadQualityID

            ' IsSearch is read only here, so it must be set before Load to take effect. Status and
            ' contact mode allow an "any" choice; quality and source are explicitly set not to.
            If IsSearch Then
                cmbLeadStatusID.SetAnyAllowed(True)
                cmbPreferredContactMode.SetAnyAllowed(True)
                cmbLeadQualityID.SetAnyAllowed(False)
                cmbLeadSourceID.SetAnyAllowed(False)
            End If

            ' Status items are assigned in both edit and search mode, after the any-flag above.
            cmbLeadStatusID.Items = CommonData.ObjectTypeID.GetKnownLeadStatusID()
        End If
    End Sub

    ''' <summary>
    ''' Chooses the search-mode picker setup in Load; it is read nowhere else.
    ''' </summary>
    Friend Property IsSearch As Boolean

    Private Sub lnkContactName_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkContactName.LinkClicked
        ' The host form must be a DataForm, because CType throws on any other form type.
        CType(FindForm(), DataForm).EditContactName()
    End Sub

    ''' <summary>
    ''' Updates editable state for ohter controls based on current values of data-bound controls on the form
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UpdateEditable()
        ' Nothing happens without a current lead, so link states keep their previous values.
        Dim cont = GetCurrentLead()

        If cont IsNot Nothing Then
            ' Assigning needs a chosen owner and a lead that is either never assigned or already
            ' closed, which lets a closed lead be reassigned.
            Me.lnkMarkAssigned.Enabled = Me.cmbOwner.SelectedUserId <> Guid.Empty AndAlso (Not cont.AssignedOn.HasValue OrElse cont.ClosedOn.HasValue)
            ' Closing is offered only for an assigned lead that is still open.
            Me.lnkMarkClosed.Enabled = Not cont.ClosedOn.HasValue AndAlso cont.AssignedOn.HasValue
            ' The open link and bound name appear only once a contact is linked, while create is
            ' enabled only before that.
            Me.lnkOpenContact.Visible = cont.ContactID <> Guid.Empty
            Me.txtBoundContactName.Visible = cont.ContactID <> Guid.Empty
            Me.lnkCreateContact.Enabled = cont.ContactID = Guid.Empty
        End If
    End Sub

    Private Sub lnkCopyText_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkCopyText.LinkClicked
        Dim text As New System.Text.StringBuilder()

        If Not String.IsNullOrEmpty(Me.txtContact.Text) Then
            text.Append("Contact: ")
            text.AppendLine(Me.txtContact.Text)
        End If

        If Not String.IsNullOrEmpty(Me.txtCompanyName.Text) Then
            text.Append("Account: ")
            text.AppendLine(Me.txtCompanyName.Text)
        End If

        If Not String.IsNullOrEmpty(Me.txtTitle.Text) Then
            text.Append("Title: ")
            text.AppendLine(Me.txtTitle.Text)
        End If

        ' The first address part that prints also writes the "Address: " label, so the label
        ' appears once however many parts are filled.
        Dim NeedsBreak As Boolean = False

        If Not String.IsNullOrEmpty(Me.AddressBox1.txtAddress1.Text) Then
            text.Append("Address: ")
            text.AppendLine(Me.AddressBox1.txtAddress1.Text)
            NeedsBreak = True
        End If

        If Not String.IsNullOrEmpty(Me.AddressBox1.txtAddress2.Text) Then
            If Not NeedsBreak Then
                text.Append("Address: ")
                NeedsBreak = True
            End If
            text.AppendLine(Me.AddressBox1.txtAddress2.Text)
        End If

        If Not String.IsNullOrEmpty(Me.AddressBox1.txtCity.Text) OrElse _
               Not String.IsNullOrEmpty(Me.AddressBox1.cmbProvince.Text) OrElse _
               Not String.IsNullOrEmpty(Me.AddressBox1.txtZip.Text) OrElse _
               Not String.IsNullOrEmpty(Me.AddressBox1.CountrySelector.Code) OrElse _
               Not String.IsNullOrEmpty(Me.AddressBox1.CountrySelector.Text) Then
            If Not NeedsBreak Then
                text.Append("Address: ")
                NeedsBreak = True
            End If
            ' With only city "Springfield" and zip "12345", this gives "Address: Springfield,
            ' 12345  ". The empty province and country leave extra spaces, and the line is ended
            ' below.
            text.AppendFormat("{0}, {1} {2} {3} {4}", _
                              Me.AddressBox1.txtCity.Text, _
                              Me.AddressBox1.cmbProvince.Text, Me.AddressBox1.txtZip.Text, _
                              Me.AddressBox1.CountrySelector.Code, Me.AddressBox1.CountrySelector.Text)

        End If

        ' Ends the address block. When Address1 already ended its own line, this adds a blank
        ' separator line.
        If NeedsBreak Then
            text.AppendLine()
        End If

        If Not String.IsNullOrEmpty(Me.txtEmail.Text) Then
            text.AppendLine("Email: " & Me.txtEmail.Text)
        End If

        ' Shows the line when either phone or extension is filled, so an extension of "12" alone
        ' gives "Phone:  12".
        If Not (String.IsNullOrEmpty(Me.txtPhone.Text) AndAlso String.IsNullOrEmpty(Me.txtPhoneExt.Text)) Then
            text.AppendLine("Phone: " & Me.txtPhone.Text & " " & Me.txtPhoneExt.Text)
        End If

        If Not String.IsNullOrEmpty(Me.txtMobile.Text) Then
            text.AppendLine("Mobile: " & Me.txtMobile.Text)
        End If

        If Not String.IsNullOrEmpty(Me.txtFax.Text) Then
            text.AppendLine("Fax: " & Me.txtFax.Text)
        End If

        Dim df = Me.FindForm()
        If (df IsNot Nothing) AndAlso (TypeOf df Is DataForm) Then
            Dim curr = CType(df, DataForm).CurrentItem
            ' Detail rows are added only when the form's current item is a Lead, and empty values
            ' are skipped.
            If Not (curr Is Nothing OrElse Not (TypeOf curr Is BusinessLayer.Lead)) Then
                Dim lead = CType(curr, BusinessLayer.Lead)

                For Each d As BusinessLayer.ObjectDetailData In lead.GetDetails
                    If Not String.IsNullOrEmpty(d.Data) Then
                        text.AppendFormat("{0}: {1}", d.FieldName, d.Data).AppendLine()
                    End If
                Next
            End If
        End If

        ' Clipboard.SetText throws on an empty string, so nothing is copied when no field was
        ' filled.
        If text.Length > 0 Then
            Clipboard.SetText(text.ToString())
        End If
    End Sub

    Private Function GetCurrentLead() As BusinessLayer.Lead
        ' DirectCast throws when the form is not a DataForm or the item is not a Lead. A Nothing
        ' item passes through, and every caller checks for it.
        Return DirectCast(DirectCast(Me.FindForm(), DataForm).CurrentItem, BusinessLayer.Lead)
    End Function

    Private Sub lnkMarkAssigned_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkMarkAssigned.LinkClicked
        Dim cont = GetCurrentLead()
        If cont IsNot Nothing Then
            ' Stamping assignment and clearing closure reopens a closed lead; the link refresh
            ' then re-enables closing.
            cont.AssignedUtc = DateTime.UtcNow
            cont.ClosedUtc = Nothing
            UpdateEditable()
        End If
    End Sub

    Private Sub lnkMarkClosed_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkMarkClosed.LinkClicked
        Dim cont = GetCurrentLead()
        If cont IsNot Nothing Then
            cont.ClosedUtc = DateTime.UtcNow
            UpdateEditable()
        End If
    End Sub

    Private Sub lnkOpenContact_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkOpenContact.LinkClicked
        Dim cont = GetCurrentLead()
        If cont IsNot Nothing AndAlso cont.ContactID <> Guid.Empty Then
            WellaBexApp.EditContact(cont.ContactID)
        End If
    End Sub

    Private Sub lnkCreateContact_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkCreateContact.LinkClicked
        Try
            Dim lead = GetCurrentLead()
            If lead IsNot Nothing AndAlso lead.ContactID = Guid.Empty Then
                ' After the conversion, UpdateEditable re-reads ContactID so the create link turns
                ' off once a contact is linked. Any exception is shown through ShowEx.
                Dim CreateContact As Boolean = ConvertLeadForm.ConvertLead(lead, Me)
                UpdateEditable()
            End If
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try
    End Sub

    Private Sub cmbOwner_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbOwner.SelectedValueChanged
        ' Owner choice is one input to the mark-assigned rule, so each change re-evaluates it.
        UpdateEditable()
    End Sub

    Private Sub lblEmail_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblEmail.LinkClicked
        Dim saveToString = Me.txtEmail.Text
        If (Not String.IsNullOrEmpty(saveToString)) Then
            ' Passes the parent DataForm's DataSource, so the parent form must be a DataForm. An
            ' empty address shows a prompt instead.
            ActionHelper.MailTo(saveToString, "lead", CType(Me.ParentForm, DataForm).DataSource, Me)
        Else
            WellaBexApp.ShowInfo("Fill out email address to send email")
        End If
    End Sub
End Class
