''' <summary>
''' Collects an outgoing email to contacts: the subject, the HTML body, file attachments, the
''' spell-check culture and how the sent mail is recorded as an activity. The body lives in
''' HtmlEditor1, which is preloaded with the saved signature. Opening a template stores it in
''' lastTemplate and locks the editor until cbEditTemplate is checked; while locked, GetEmailData
''' and the preview tab take the body from the template, not from the editor. lastEditHtml keeps the
''' user's own edit of the template, so switching editing off and on again restores it. OK closes
''' only after ValidateData passes; callers then read GetEmailData and RecordActivityMode.
''' </summary>
Public Class EmailContactsDataForm
    ''' <summary>
    ''' Template picked in the open dialog; Nothing means no template is loaded, and the editor
    ''' stays freely editable.
    ''' </summary>
    Private lastTemplate As HtmlTemplate
    ''' <summary>
    ''' Editor HTML captured when a template loads and each time the editor loses focus; put back
    ''' when template editing is switched on again.
    ''' </summary>
    Private lastEditHtml As String
    Private _disableSave As Boolean

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Tabs stay hidden until the editor first gets focus. The signature comes from the connection
    ''' manager first and falls back to the saved user setting when that is null or empty.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        Me.contentTabs.ShowTabs = False
        If WellaBexApp.MainForm IsNot Nothing Then WellaBexApp.MainForm.VisualStyleManager.AddControl(Me, True)

        Dim signature As String = BusinessLayer.ConnectionManager.Instance.UserSignature
        If String.IsNullOrEmpty(signature) Then
            signature = My.Settings.UserEmailSignature
        End If
        Me.HtmlEditor1.HtmlText = signature

        ' Each culture is added with its display name as text and the culture object as value, so
        ' SelectedValue can be set from SpellCheckerCulture right after.
        For Each cultureInfo As System.Globalization.CultureInfo In Me.HtmlEditor1.GetSupportedCultures
            cmbCultures.Items.Add(cultureInfo.DisplayName, cultureInfo)
        Next
        cmbCultures.SelectedValue = HtmlEditor1.SpellCheckerCulture

        ' Restores the choices that btnOK_Click last stored.
        cbSaveIndividualAttachments.Checked = My.Settings.RecordActivityAttachments
        cbSaveMailMessageAsAttachment.Checked = My.Settings.RecordActivityMainAttachment
    End Sub

    ''' <summary>
    ''' Hidden from designer serialization. Setting it True hides both attachment checkboxes, and
    ''' RecordActivityMode and btnOK_Click then ignore them.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property DisableSaveAttachments() As Boolean
        Get
            Return _disableSave
        End Get
        Set(ByVal value As Boolean)
            _disableSave = value
            Me.cbSaveMailMessageAsAttachment.Visible = Not _disableSave
            Me.cbSaveIndividualAttachments.Visible = Not _disableSave
        End Set
    End Property

    ''' <summary>
    ''' When a template is locked, the body HTML and plain text come from the template unchanged,
    ''' and images are parsed out of that HTML. Otherwise the editor resolves HTML, images and plain
    ''' text together. Attachments are copied to an array, so later list changes don't alter the
    ''' result.
    ''' </summary>
    Public Function GetEmailData() As BusinessLayer.EmailContactsModule
        Dim emailData As New BusinessLayer.EmailContactsModule
        With emailData
            .Attachments = Me.Attachments.ToArray
            .Subject = Me.Subject
            If Me.IsTemplateLocked Then
                Dim html As String = Me.lastTemplate.HtmlText
                .Images = HtmlDevXRichEditor.ParseImageData(html)

                .BodyTemplate = html
                .BodyTemplateText = Me.lastTemplate.PlainText
            Else
                Dim htmlAndImageData As BusinessLayer.HtmlAndImageData = Me.ResolveHtml()
                .Images = htmlAndImageData.Images
                .BodyTemplate = htmlAndImageData.Html
                .BodyTemplateText = htmlAndImageData.PlainText
            End If
        End With

        Return emailData
    End Function

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnOK.Click
        If Me.ValidateData() Then
            ' Preferences are stored only when recording is on and the checkboxes are shown, so a
            ' hidden or disabled choice never overwrites them.
            If Me.cbRecordActivity.Checked AndAlso Not Me.DisableSaveAttachments Then
                My.Settings.RecordActivityMainAttachment = Me.cbSaveMailMessageAsAttachment.Checked
                My.Settings.RecordActivityAttachments = Me.cbSaveIndividualAttachments.Checked
            End If
            ' Only valid data closes the dialog (Mono closes a modal form as soon as DialogResult is set).
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Flags are combined with Or. With recording checked, saving not disabled and both boxes
    ''' checked, the result is RecordOnly Or IndividualAttachments Or MhtArchive. With recording
    ''' unchecked it is None, whatever the other boxes say.
    ''' </summary>
    Public ReadOnly Property RecordActivityMode() As RecordActivityMode
        Get
            Dim mode As RecordActivityMode = Application.RecordActivityMode.None
            If Me.cbRecordActivity.Checked Then
                mode = Application.RecordActivityMode.RecordOnly
                If Not Me.DisableSaveAttachments Then
                    If Me.cbSaveIndividualAttachments.Checked Then
                        mode = mode Or Application.RecordActivityMode.IndividualAttachments
                    End If
                    If Me.cbSaveMailMessageAsAttachment.Checked Then
                        mode = mode Or Application.RecordActivityMode.MhtArchive
                    End If
                End If
            End If
            Return mode
        End Get
    End Property

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnCancel.Click
        ' Closes without validating and without storing any preference.
        Me.Close()
    End Sub
    ''' <summary>
    ''' Only the subject is checked. A null or empty subject puts an error beside the textbox and
    ''' returns False; a non-empty one clears any earlier error. A subject of only spaces passes.
    ''' </summary>
    Protected Overridable Function ValidateData() As Boolean
        Dim result As Boolean = True

        If String.IsNullOrEmpty(Me.txtSubject.Text) Then
            errorProvider.SetError(Me.txtSubject, "Subject is required")
            result = False
        Else
            errorProvider.SetError(Me.txtSubject, "")
        End If

        Return result
    End Function

    Public Property Subject() As String
        Get
            Return Me.txtSubject.Text
        End Get
        Set(ByVal value As String)
            Me.txtSubject.Text = value
        End Set
    End Property

    ''' <summary>
    ''' GetEmailData uses this when no template is locked.
    ''' </summary>
    Public Function ResolveHtml() As BusinessLayer.HtmlAndImageData
        Return Me.HtmlEditor1.ResolveHtml
    End Function

    Public ReadOnly Property MessageBodyText() As String
        Get
            Return Me.HtmlEditor1.BodyText
        End Get
    End Property

    ''' <summary>
    ''' Each list item becomes an ImageData with only FilePath set, taken from the item's ToString.
    ''' An empty list gives an empty sequence.
    ''' </summary>
    Public ReadOnly Property Attachments() As IEnumerable(Of CommonData.ImageData)
        Get
            Dim result As New List(Of CommonData.ImageData)
            Dim attachment As Object
            For Each attachment In Me.lstAttachments.Items
                result.Add(New CommonData.ImageData With {.FilePath = attachment.ToString})
            Next
            Return result
        End Get
    End Property

    ''' <summary>
    ''' Images embedded in the editor, as opposed to the file attachments.
    ''' </summary>
    Public ReadOnly Property Images() As IEnumerable(Of CommonData.ImageData)
        Get
            Return Me.HtmlEditor1.GetImages
        End Get
    End Property

    Private Sub btnFieldNames_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles btnFieldNames.Click
        ' The Y offset equal to the button height opens the menu just below the button.
        Me.ContextMenuStrip1.Show(Me.btnFieldNames, New Point(0, Me.btnFieldNames.Height))
    End Sub

    ''' <summary>
    ''' Shared by all field-name menu items: the item's caption itself is inserted at the caret as a
    ''' placeholder, then focus returns to the editor so typing continues there.
    ''' </summary>
    Private Sub ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles ToolStripMenuItem1.Click, ToolStripMenuItem5.Click, ToolStripMenuItem2.Click, ACCOUNTNAMEToolStripMenuItem.Click, ToolStripMenuItem4.Click, NAMEPREFIXToolStripMenuItem.Click, MIDDLENAMEToolStripMenuItem.Click, NAMESUFFIXToolStripMenuItem.Click, FULLNAMEToolStripMenuItem.Click
        Me.HtmlEditor1.InsertText(CType(sender, ToolStripMenuItem).Text)
        Me.HtmlEditor1.Focus()
    End Sub

    Private Sub btnAddAttachment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles btnAddAttachment.Click
        Dim fd As OpenFileDialog = New OpenFileDialog()
        Dim strFileName As String

        fd.InitialDirectory = "c:\"
        fd.Filter = "All files (*.*)|*.*"
        ' Each chosen file is added in order; cancelling adds nothing, and the same path can be
        ' added twice.
        fd.Multiselect = True

        If fd.ShowDialog() = DialogResult.OK Then
            For Each strFileName In fd.FileNames
                AddAttachment(strFileName)
            Next
        End If
    End Sub

    Public Sub AddAttachment(ByVal filePath As String)
        Me.lstAttachments.Items.Add(filePath)
    End Sub

    Private Sub lstAttachments_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstAttachments.KeyUp
        ' Only the selected item is removed; with nothing selected the key does nothing.
        If e.KeyCode = Keys.Delete AndAlso Me.lstAttachments.SelectedItem IsNot Nothing Then
            Me.lstAttachments.Items.Remove(Me.lstAttachments.SelectedItem)
        End If
    End Sub

    Private Function GetTemplatesFolder() As String
        Return WellaBexApp.GetTemplatesFolder("HtmlTemplates", False)
    End Function

    ''' <summary>
    ''' The HTML goes to the chosen file and the plain body text to the same name with a .txt
    ''' extension, for example offer.htm and offer.txt. The inner handler reports write errors with
    ''' the file name; the outer one covers creating and showing the dialog.
    ''' </summary>
    Private Sub btnSaveTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles btnSaveTemplate.Click
        Try
            Using f As New SaveHtmlTemplateDialog()
                If f.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                    Try
                        Dim fileName As String = f.FileName
                        System.IO.File.WriteAllText(fileName, HtmlEditor1.HtmlText)
                        System.IO.File.WriteAllText(System.IO.Path.ChangeExtension(fileName, ".txt"), HtmlEditor1.BodyText)

                        WellaBexApp.Show(Me, "Template successfully saved.", WellaBexApp.MessageCaption, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    Catch ex As Exception
                        GCF.LogService.ShowEx(ex, String.Format("Error saving file '{0}': {1}", f.FileName, ex.Message), True)
                    End Try
                End If
            End Using
        Catch ex As Exception
            WellaBexApp.ShowEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A cancelled dialog or a Nothing template leaves the editor and lastTemplate's display state
    ''' untouched.
    ''' </summary>
    Private Sub btnOpenTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles btnOpenTemplate.Click
        Using f As New OpenHtmlTemplateDialog()
            If f.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                lastTemplate = f.HtmlTemplate

                If lastTemplate IsNot Nothing Then
                    Me.HtmlEditor1.HtmlText = lastTemplate.HtmlText
                    ' Read back from the editor after loading, so it matches what the editor
                    ' actually holds.
                    lastEditHtml = Me.HtmlEditor1.HtmlText
                    Me.cbEditTemplate.Visible = True
                    ' Unchecking fires CheckedChanged only if the box was checked, so
                    ' EnableTemplateEditing is called directly to apply the lock either way.
                    Me.cbEditTemplate.Checked = False
                    EnableTemplateEditing()
                End If
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The first warning appears only when the editor holds non-blank text. Cancel at either prompt
    ''' ends with no change. An empty result from Outlook leaves both the editor and the signature
    ''' as they were.
    ''' </summary>
    Private Sub cmdGetSignature_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles cmdGetSignature.Click

        If Me.HtmlEditor1.BodyText.Trim.Length > 0 Then
            If WellaBexApp.Show(Me, _
                   "This command will clear all your text, do you want to continue?", _
                   MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) _
                   <> System.Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If
        End If

        If WellaBexApp.Show(Me, _
               "This command will open Outlook message window and grab its text. Your text will be overwritten. Please answer OK to allow access to Outlook for one minute if asked for.", _
               MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.OK Then
            Try
                Dim html As String = BusinessLayer.OutlookRemoteManager.GetOutlookSignatureHtml
                If Not String.IsNullOrEmpty(html) Then
                    Me.HtmlEditor1.NewDocument(html)
                    SetSignature(html)
                    WellaBexApp.Show(Me, "Signature saved", Me.Text, MessageBoxButtons.OK)
                End If
            Catch ex As Exception
                GCF.LogService.ShowEx(ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Stored in both places OnLoad reads from; the settings are saved at once so the signature
    ''' survives a restart.
    ''' </summary>
    Private Sub SetSignature(ByVal html As String)
        My.Settings.UserEmailSignature = html
        My.Settings.Save()
        BusinessLayer.ConnectionManager.Instance.UserSignature = html
    End Sub

    Private Sub cmdUpdateSignature_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles cmdUpdateSignature.Click
        Try
            Dim msg As String
            Dim html As String = Me.HtmlEditor1.BodyHtml
            ' Text that is blank still counts as content when the HTML contains "data:", so a body
            ' holding only inline data such as an image can be saved. Otherwise the prompt offers
            ' to clear the signature by storing an empty string.
            If Me.HtmlEditor1.BodyText.Trim.Length > 0 OrElse html.Contains("data:") Then
                msg = "Save current text as signature?"
            Else
                msg = "Clear your signature?"
                html = ""
            End If
            If WellaBexApp.Show(Me, msg, Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.OK Then
                SetSignature(html)
                WellaBexApp.Show(Me, "Signature saved", Me.Text, MessageBoxButtons.OK)
            End If
        Catch ex As Exception
            GCF.LogService.ShowEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' An empty collection hides both the label and the box.
    ''' </summary>
    Public Sub SetRecipients(ByVal data As IEnumerable(Of EmailAddress))
        Dim arr As EmailAddress() = data.ToArray
        If arr.Count = 0 Then
            Me.lblRecipients.Visible = False
            Me.txtRecipients.Visible = False
            Exit Sub
        End If

        Dim sb As New System.Text.StringBuilder
        Dim msg As String = String.Format("Total: {0:#,##0}", arr.Count)
        Dim shown As Integer = 0
        For Each m As EmailAddress In arr
            Dim rec As String = String.Format(", {0} <{1}>", m.Name, m.Email)
            ' Entries stop before the text would pass the smaller of 4000 and MaxLength minus 200.
            ' For example, with 30-character entries and a limit of 4000, 133 entries make 3990
            ' characters; the 134th would reach 4020, so the header reads "first 133 shown".
            If sb.Length + rec.Length > Math.Min(4000, Me.txtRecipients.MaxLength - 200) Then
                msg += String.Format(", first {0:#,##0} shown", shown)
                Exit For
            Else
                shown += 1
                sb.Append(rec)
            End If
        Next

        ' The header is inserted only after the loop, so its length is not counted against the
        ' limit; each entry starts with ", ", so it joins the header directly.
        sb.Insert(0, msg)
        Me.txtRecipients.Text = sb.ToString
        Me.lblRecipients.Visible = True
        Me.txtRecipients.Visible = True
    End Sub

    Private Sub btnDoSpellCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles btnDoSpellCheck.Click
        HtmlEditor1.RunSpellCheck()
        ' The combo is synced back to the editor's culture after the run.
        cmbCultures.SelectedValue = HtmlEditor1.SpellCheckerCulture
    End Sub

    ''' <summary>
    ''' Checking puts back the last captured edit, if there is one; unchecking shows the template
    ''' HTML again. Clicking the checkbox normally takes focus from the editor, so its Leave handler
    ''' has already captured the latest edit.
    ''' </summary>
    Private Sub cbEditTemplate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles cbEditTemplate.CheckedChanged
        If lastTemplate IsNot Nothing Then
            If cbEditTemplate.Checked Then
                If lastEditHtml IsNot Nothing Then
                    Me.HtmlEditor1.HtmlText = lastEditHtml
                End If
            Else
                Me.HtmlEditor1.HtmlText = lastTemplate.HtmlText
            End If
        End If

        EnableTemplateEditing()
    End Sub

    Private ReadOnly Property IsTemplateLocked() As Boolean
        Get
            ' Locked means a template is loaded and the user has not chosen to edit it.
            Return (Me.lastTemplate IsNot Nothing AndAlso Not cbEditTemplate.Checked)
        End Get
    End Property

    Private Sub EnableTemplateEditing()
        Me.lblReadOnlyTemplate.Visible = Me.IsTemplateLocked

        ' Editing is allowed exactly when the template is not locked.
        Dim enableEditing As Boolean = _
            If(Me.lastTemplate Is Nothing OrElse Me.cbEditTemplate.Checked, 1, 0) <> 0
        Me.HtmlEditor1.RichEditControl1.ReadOnly = Not enableEditing
        If enableEditing Then
            ' Empty restores the default background; the lighter system color marks the read-only
            ' state.
            Me.HtmlEditor1.BackColor = System.Drawing.Color.Empty
        Else
            Me.HtmlEditor1.BackColor = System.Drawing.SystemColors.ControlLightLight
        End If
    End Sub

    Private Sub HtmlEditor1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles HtmlEditor1.Leave
        lastEditHtml = Me.HtmlEditor1.HtmlText
    End Sub

    Private Sub cmbCultures_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles cmbCultures.SelectedIndexChanged
        Me.HtmlEditor1.SpellCheckerCulture = cmbCultures.SelectedValue
    End Sub

    Private Sub contentTabs_SelectedTabChanged(ByVal sender As System.Object, ByVal e As Janus.Windows.UI.Tab.TabEventArgs) _
            Handles contentTabs.SelectedTabChanged
        ' Tab index 1 is the preview. It shows the same source GetEmailData uses: the editor's
        ' HTML when editable, otherwise the template's HTML.
        If Me.contentTabs.SelectedIndex = 1 Then
            If Me.cbEditTemplate.Checked OrElse Me.lastTemplate Is Nothing Then
                Me.previewInBrowser.DocumentText = Me.HtmlEditor1.HtmlText
            Else
                Me.previewInBrowser.DocumentText = Me.lastTemplate.HtmlText
            End If
        End If
    End Sub

    Private Sub HtmlEditor1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles HtmlEditor1.Enter
        ' The tabs appear once the editor first gets focus.
        Me.contentTabs.ShowTabs = True
    End Sub

    Private Sub contentTabs_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles contentTabs.Enter
        ' While the tabs are hidden, entering the tab control passes focus to the editor, which
        ' then shows the tabs.
        If Not Me.contentTabs.ShowTabs Then
            Me.HtmlEditor1.Focus()
        End If
    End Sub

    Private Sub cbRecordActivity_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbRecordActivity.CheckedChanged
        ' The attachment options are usable only while recording is on; RecordActivityMode also
        ' ignores them when it is off.
        Me.cbSaveIndividualAttachments.Enabled = Me.cbRecordActivity.Checked
        Me.cbSaveMailMessageAsAttachment.Enabled = Me.cbRecordActivity.Checked
    End Sub
End Class
