<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EmailContactsDataForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Protected WithEvents buttonFrame As Janus.Windows.EditControls.UIGroupBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EmailContactsDataForm))
        Me.buttonFrame = New Janus.Windows.EditControls.UIGroupBox
        Me.contentTabs = New Janus.Windows.UI.Tab.UITab
        Me.UiTabPage1 = New Janus.Windows.UI.Tab.UITabPage
        Me.UiGroupBox1 = New Janus.Windows.EditControls.UIGroupBox
        Me.HtmlEditor1 = New WellaBex.Application.HtmlDevXRichEditor
        Me.UiGroupBox2 = New Janus.Windows.EditControls.UIGroupBox
        Me.cmbCultures = New Janus.Windows.EditControls.UIComboBox
        Me.btnDoSpellCheck = New Janus.Windows.EditControls.UIButton
        Me.btnAddAttachment = New Janus.Windows.EditControls.UIButton
        Me.btnOpenTemplate = New Janus.Windows.EditControls.UIButton
        Me.btnFieldNames = New Janus.Windows.EditControls.UIButton
        Me.btnSaveTemplate = New Janus.Windows.EditControls.UIButton
        Me.UiTabPage2 = New Janus.Windows.UI.Tab.UITabPage
        Me.previewInBrowser = New System.Windows.Forms.WebBrowser
        Me.cbEditTemplate = New Janus.Windows.EditControls.UICheckBox
        Me.cbSaveMailMessageAsAttachment = New Janus.Windows.EditControls.UICheckBox
        Me.cbRecordActivity = New Janus.Windows.EditControls.UICheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.lstAttachments = New System.Windows.Forms.ListBox
        Me.lblReadOnlyTemplate = New System.Windows.Forms.Label
        Me.txtRecipients = New Janus.Windows.GridEX.EditControls.EditBox
        Me.txtSubject = New Janus.Windows.GridEX.EditControls.EditBox
        Me.lblRecipients = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.btnCancel = New Janus.Windows.EditControls.UIButton
        Me.cmdUpdateSignature = New Janus.Windows.EditControls.UIButton
        Me.cmdGetSignature = New Janus.Windows.EditControls.UIButton
        Me.btnOK = New Janus.Windows.EditControls.UIButton
        Me.cbSaveIndividualAttachments = New Janus.Windows.EditControls.UICheckBox
        Me.errorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.FULLNAMEToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem
        Me.NAMEPREFIXToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.MIDDLENAMEToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.NAMESUFFIXToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ACCOUNTNAMEToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem
        CType(Me.buttonFrame, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.buttonFrame.SuspendLayout()
        CType(Me.contentTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.contentTabs.SuspendLayout()
        Me.UiTabPage1.SuspendLayout()
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox1.SuspendLayout()
        CType(Me.UiGroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox2.SuspendLayout()
        Me.UiTabPage2.SuspendLayout()
        CType(Me.errorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'buttonFrame
        '
        Me.buttonFrame.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.buttonFrame.Controls.Add(Me.contentTabs)
        Me.buttonFrame.Controls.Add(Me.cbEditTemplate)
        Me.buttonFrame.Controls.Add(Me.cbSaveMailMessageAsAttachment)
        Me.buttonFrame.Controls.Add(Me.cbRecordActivity)
        Me.buttonFrame.Controls.Add(Me.Label1)
        Me.buttonFrame.Controls.Add(Me.lstAttachments)
        Me.buttonFrame.Controls.Add(Me.lblReadOnlyTemplate)
        Me.buttonFrame.Controls.Add(Me.txtRecipients)
        Me.buttonFrame.Controls.Add(Me.txtSubject)
        Me.buttonFrame.Controls.Add(Me.lblRecipients)
        Me.buttonFrame.Controls.Add(Me.Label5)
        Me.buttonFrame.Controls.Add(Me.btnCancel)
        Me.buttonFrame.Controls.Add(Me.cmdUpdateSignature)
        Me.buttonFrame.Controls.Add(Me.cmdGetSignature)
        Me.buttonFrame.Controls.Add(Me.btnOK)
        Me.buttonFrame.Controls.Add(Me.cbSaveIndividualAttachments)
        Me.buttonFrame.Dock = System.Windows.Forms.DockStyle.Fill
        Me.buttonFrame.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.buttonFrame.Location = New System.Drawing.Point(0, 0)
        Me.buttonFrame.MinimumSize = New System.Drawing.Size(346, 287)
        Me.buttonFrame.Name = "buttonFrame"
        Me.buttonFrame.Size = New System.Drawing.Size(805, 562)
        Me.buttonFrame.TabIndex = 0
        Me.buttonFrame.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'contentTabs
        '
        Me.contentTabs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.contentTabs.Location = New System.Drawing.Point(12, 74)
        Me.contentTabs.Name = "contentTabs"
        Me.contentTabs.SettingsKey = "contentTabs"
        Me.contentTabs.ShowCloseButton = True
        Me.contentTabs.Size = New System.Drawing.Size(781, 359)
        Me.contentTabs.TabIndex = 6
        Me.contentTabs.TabPages.AddRange(New Janus.Windows.UI.Tab.UITabPage() {Me.UiTabPage1, Me.UiTabPage2})
        Me.contentTabs.VisualStyle = Janus.Windows.UI.Tab.TabVisualStyle.OfficeXP
        '
        'UiTabPage1
        '
        Me.UiTabPage1.Controls.Add(Me.UiGroupBox1)
        Me.UiTabPage1.Location = New System.Drawing.Point(1, 21)
        Me.UiTabPage1.Name = "UiTabPage1"
        Me.UiTabPage1.Size = New System.Drawing.Size(779, 337)
        Me.UiTabPage1.TabStop = True
        Me.UiTabPage1.Text = "Compose"
        '
        'UiGroupBox1
        '
        Me.UiGroupBox1.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.UiGroupBox1.Controls.Add(Me.HtmlEditor1)
        Me.UiGroupBox1.Controls.Add(Me.UiGroupBox2)
        Me.UiGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UiGroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.UiGroupBox1.Name = "UiGroupBox1"
        Me.UiGroupBox1.Size = New System.Drawing.Size(779, 337)
        Me.UiGroupBox1.TabIndex = 3
        Me.UiGroupBox1.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'HtmlEditor1
        '
        Me.HtmlEditor1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HtmlEditor1.Location = New System.Drawing.Point(3, 8)
        Me.HtmlEditor1.Name = "HtmlEditor1"
        Me.HtmlEditor1.Size = New System.Drawing.Size(773, 293)
        Me.HtmlEditor1.TabIndex = 0
        '
        'UiGroupBox2
        '
        Me.UiGroupBox2.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.UiGroupBox2.Controls.Add(Me.cmbCultures)
        Me.UiGroupBox2.Controls.Add(Me.btnDoSpellCheck)
        Me.UiGroupBox2.Controls.Add(Me.btnAddAttachment)
        Me.UiGroupBox2.Controls.Add(Me.btnOpenTemplate)
        Me.UiGroupBox2.Controls.Add(Me.btnFieldNames)
        Me.UiGroupBox2.Controls.Add(Me.btnSaveTemplate)
        Me.UiGroupBox2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.UiGroupBox2.FrameStyle = Janus.Windows.EditControls.FrameStyle.Bottom
        Me.UiGroupBox2.Location = New System.Drawing.Point(3, 301)
        Me.UiGroupBox2.Margin = New System.Windows.Forms.Padding(0)
        Me.UiGroupBox2.Name = "UiGroupBox2"
        Me.UiGroupBox2.Size = New System.Drawing.Size(773, 33)
        Me.UiGroupBox2.TabIndex = 1
        Me.UiGroupBox2.TextOffset = 0
        Me.UiGroupBox2.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'cmbCultures
        '
        Me.cmbCultures.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbCultures.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cmbCultures.Location = New System.Drawing.Point(327, 11)
        Me.cmbCultures.Name = "cmbCultures"
        Me.cmbCultures.Size = New System.Drawing.Size(163, 20)
        Me.cmbCultures.TabIndex = 16
        Me.cmbCultures.VisualStyle = Janus.Windows.UI.VisualStyle.VS2005
        '
        'btnDoSpellCheck
        '
        Me.btnDoSpellCheck.Icon = CType(resources.GetObject("btnDoSpellCheck.Icon"), System.Drawing.Icon)
        Me.btnDoSpellCheck.Location = New System.Drawing.Point(228, 11)
        Me.btnDoSpellCheck.Name = "btnDoSpellCheck"
        Me.btnDoSpellCheck.Size = New System.Drawing.Size(93, 21)
        Me.btnDoSpellCheck.TabIndex = 2
        Me.btnDoSpellCheck.Text = "Spell check"
        Me.btnDoSpellCheck.VisualStyle = Janus.Windows.UI.VisualStyle.VS2005
        '
        'btnAddAttachment
        '
        Me.btnAddAttachment.Icon = CType(resources.GetObject("btnAddAttachment.Icon"), System.Drawing.Icon)
        Me.btnAddAttachment.Location = New System.Drawing.Point(116, 11)
        Me.btnAddAttachment.Name = "btnAddAttachment"
        Me.btnAddAttachment.Size = New System.Drawing.Size(106, 21)
        Me.btnAddAttachment.TabIndex = 1
        Me.btnAddAttachment.Text = "Add Attachment"
        Me.btnAddAttachment.VisualStyle = Janus.Windows.UI.VisualStyle.VS2005
        '
        'btnOpenTemplate
        '
        Me.btnOpenTemplate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOpenTemplate.Icon = CType(resources.GetObject("btnOpenTemplate.Icon"), System.Drawing.Icon)
        Me.btnOpenTemplate.Location = New System.Drawing.Point(663, 11)
        Me.btnOpenTemplate.Name = "btnOpenTemplate"
        Me.btnOpenTemplate.Size = New System.Drawing.Size(106, 21)
        Me.btnOpenTemplate.TabIndex = 4
        Me.btnOpenTemplate.Text = "Templates"
        Me.btnOpenTemplate.VisualStyle = Janus.Windows.UI.VisualStyle.VS2005
        '
        'btnFieldNames
        '
        Me.btnFieldNames.ButtonStyle = Janus.Windows.EditControls.ButtonStyle.DropDownButton
        Me.btnFieldNames.Icon = CType(resources.GetObject("btnFieldNames.Icon"), System.Drawing.Icon)
        Me.btnFieldNames.Location = New System.Drawing.Point(4, 11)
        Me.btnFieldNames.Name = "btnFieldNames"
        Me.btnFieldNames.Size = New System.Drawing.Size(106, 21)
        Me.btnFieldNames.TabIndex = 0
        Me.btnFieldNames.Text = "Insert Field"
        Me.btnFieldNames.VisualStyle = Janus.Windows.UI.VisualStyle.VS2005
        '
        'btnSaveTemplate
        '
        Me.btnSaveTemplate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveTemplate.Icon = CType(resources.GetObject("btnSaveTemplate.Icon"), System.Drawing.Icon)
        Me.btnSaveTemplate.Location = New System.Drawing.Point(551, 11)
        Me.btnSaveTemplate.Name = "btnSaveTemplate"
        Me.btnSaveTemplate.Size = New System.Drawing.Size(106, 21)
        Me.btnSaveTemplate.TabIndex = 3
        Me.btnSaveTemplate.Text = "Save Template"
        Me.btnSaveTemplate.VisualStyle = Janus.Windows.UI.VisualStyle.VS2005
        '
        'UiTabPage2
        '
        Me.UiTabPage2.Controls.Add(Me.previewInBrowser)
        Me.UiTabPage2.Location = New System.Drawing.Point(1, 21)
        Me.UiTabPage2.Name = "UiTabPage2"
        Me.UiTabPage2.Size = New System.Drawing.Size(779, 337)
        Me.UiTabPage2.TabStop = True
        Me.UiTabPage2.Text = "Preview"
        '
        'previewInBrowser
        '
        Me.previewInBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.previewInBrowser.Location = New System.Drawing.Point(0, 0)
        Me.previewInBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.previewInBrowser.Name = "previewInBrowser"
        Me.previewInBrowser.ScriptErrorsSuppressed = True
        Me.previewInBrowser.Size = New System.Drawing.Size(779, 337)
        Me.previewInBrowser.TabIndex = 0
        '
        'cbEditTemplate
        '
        Me.cbEditTemplate.AutoSize = True
        Me.cbEditTemplate.BackColor = System.Drawing.Color.Transparent
        Me.cbEditTemplate.Location = New System.Drawing.Point(85, 51)
        Me.cbEditTemplate.Name = "cbEditTemplate"
        Me.cbEditTemplate.Size = New System.Drawing.Size(95, 17)
        Me.cbEditTemplate.TabIndex = 4
        Me.cbEditTemplate.TabStop = False
        Me.cbEditTemplate.Text = "Modify template"
        Me.cbEditTemplate.TextAlignment = Janus.Windows.EditControls.TextAlignment.Far
        Me.cbEditTemplate.Visible = False
        Me.cbEditTemplate.VisualStyle = Janus.Windows.UI.VisualStyle.VS2005
        '
        'cbSaveMailMessageAsAttachment
        '
        Me.cbSaveMailMessageAsAttachment.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbSaveMailMessageAsAttachment.AutoSize = True
        Me.cbSaveMailMessageAsAttachment.BackColor = System.Drawing.Color.Transparent
        Me.cbSaveMailMessageAsAttachment.Location = New System.Drawing.Point(343, 436)
        Me.cbSaveMailMessageAsAttachment.Name = "cbSaveMailMessageAsAttachment"
        Me.cbSaveMailMessageAsAttachment.Size = New System.Drawing.Size(250, 17)
        Me.cbSaveMailMessageAsAttachment.TabIndex = 7
        Me.cbSaveMailMessageAsAttachment.Text = "Save mail message as attachment (Outlook only)"
        Me.cbSaveMailMessageAsAttachment.TextAlignment = Janus.Windows.EditControls.TextAlignment.Far
        Me.cbSaveMailMessageAsAttachment.VisualStyle = Janus.Windows.UI.VisualStyle.VS2005
        '
        'cbRecordActivity
        '
        Me.cbRecordActivity.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbRecordActivity.AutoSize = True
        Me.cbRecordActivity.BackColor = System.Drawing.Color.Transparent
        Me.cbRecordActivity.Checked = True
        Me.cbRecordActivity.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbRecordActivity.Location = New System.Drawing.Point(244, 436)
        Me.cbRecordActivity.Name = "cbRecordActivity"
        Me.cbRecordActivity.Size = New System.Drawing.Size(93, 17)
        Me.cbRecordActivity.TabIndex = 6
        Me.cbRecordActivity.Text = "Record Activity"
        Me.cbRecordActivity.TextAlignment = Janus.Windows.EditControls.TextAlignment.Far
        Me.cbRecordActivity.VisualStyle = Janus.Windows.UI.VisualStyle.VS2005
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(10, 442)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(66, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Attachments"
        '
        'lstAttachments
        '
        Me.lstAttachments.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstAttachments.FormattingEnabled = True
        Me.lstAttachments.Location = New System.Drawing.Point(12, 458)
        Me.lstAttachments.Name = "lstAttachments"
        Me.lstAttachments.Size = New System.Drawing.Size(781, 56)
        Me.lstAttachments.TabIndex = 10
        '
        'lblReadOnlyTemplate
        '
        Me.lblReadOnlyTemplate.AutoSize = True
        Me.lblReadOnlyTemplate.BackColor = System.Drawing.Color.Gold
        Me.lblReadOnlyTemplate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblReadOnlyTemplate.Location = New System.Drawing.Point(201, 54)
        Me.lblReadOnlyTemplate.Name = "lblReadOnlyTemplate"
        Me.lblReadOnlyTemplate.Size = New System.Drawing.Size(293, 13)
        Me.lblReadOnlyTemplate.TabIndex = 5
        Me.lblReadOnlyTemplate.Text = "This template is read-only. Check ""Modify template"" to edit it."
        Me.lblReadOnlyTemplate.Visible = False
        '
        'txtRecipients
        '
        Me.txtRecipients.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRecipients.BackColor = System.Drawing.SystemColors.Control
        Me.txtRecipients.Location = New System.Drawing.Point(85, 5)
        Me.txtRecipients.Name = "txtRecipients"
        Me.txtRecipients.ReadOnly = True
        Me.txtRecipients.Size = New System.Drawing.Size(707, 20)
        Me.txtRecipients.TabIndex = 1
        Me.txtRecipients.TabStop = False
        Me.txtRecipients.Visible = False
        Me.txtRecipients.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'txtSubject
        '
        Me.txtSubject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSubject.Location = New System.Drawing.Point(85, 28)
        Me.txtSubject.Name = "txtSubject"
        Me.txtSubject.Size = New System.Drawing.Size(707, 20)
        Me.txtSubject.TabIndex = 3
        Me.txtSubject.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'lblRecipients
        '
        Me.lblRecipients.AutoSize = True
        Me.lblRecipients.BackColor = System.Drawing.Color.Transparent
        Me.lblRecipients.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRecipients.Location = New System.Drawing.Point(14, 9)
        Me.lblRecipients.Name = "lblRecipients"
        Me.lblRecipients.Size = New System.Drawing.Size(66, 13)
        Me.lblRecipients.TabIndex = 0
        Me.lblRecipients.Text = "Recipient(s):"
        Me.lblRecipients.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label5.Location = New System.Drawing.Point(14, 32)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(43, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Subject"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(713, 526)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 14
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.VisualStyle = Janus.Windows.UI.VisualStyle.VS2005
        '
        'cmdUpdateSignature
        '
        Me.cmdUpdateSignature.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdUpdateSignature.Location = New System.Drawing.Point(12, 526)
        Me.cmdUpdateSignature.Name = "cmdUpdateSignature"
        Me.cmdUpdateSignature.Size = New System.Drawing.Size(147, 24)
        Me.cmdUpdateSignature.TabIndex = 11
        Me.cmdUpdateSignature.Text = "Save as Signature"
        Me.cmdUpdateSignature.VisualStyle = Janus.Windows.UI.VisualStyle.VS2005
        '
        'cmdGetSignature
        '
        Me.cmdGetSignature.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdGetSignature.Location = New System.Drawing.Point(331, 526)
        Me.cmdGetSignature.Name = "cmdGetSignature"
        Me.cmdGetSignature.Size = New System.Drawing.Size(147, 24)
        Me.cmdGetSignature.TabIndex = 12
        Me.cmdGetSignature.Text = "Query Outlook signature"
        Me.cmdGetSignature.Visible = False
        Me.cmdGetSignature.VisualStyle = Janus.Windows.UI.VisualStyle.VS2005
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(627, 526)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 24)
        Me.btnOK.TabIndex = 13
        Me.btnOK.Text = "Send"
        Me.btnOK.VisualStyle = Janus.Windows.UI.VisualStyle.VS2005
        '
        'cbSaveIndividualAttachments
        '
        Me.cbSaveIndividualAttachments.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbSaveIndividualAttachments.AutoSize = True
        Me.cbSaveIndividualAttachments.BackColor = System.Drawing.Color.Transparent
        Me.cbSaveIndividualAttachments.Location = New System.Drawing.Point(599, 436)
        Me.cbSaveIndividualAttachments.Name = "cbSaveIndividualAttachments"
        Me.cbSaveIndividualAttachments.Size = New System.Drawing.Size(154, 17)
        Me.cbSaveIndividualAttachments.TabIndex = 8
        Me.cbSaveIndividualAttachments.Text = "Save individual attachments"
        Me.cbSaveIndividualAttachments.TextAlignment = Janus.Windows.EditControls.TextAlignment.Far
        Me.cbSaveIndividualAttachments.VisualStyle = Janus.Windows.UI.VisualStyle.VS2005
        '
        'errorProvider
        '
        Me.errorProvider.ContainerControl = Me
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FULLNAMEToolStripMenuItem, Me.ToolStripMenuItem5, Me.NAMEPREFIXToolStripMenuItem, Me.ToolStripMenuItem1, Me.MIDDLENAMEToolStripMenuItem, Me.ToolStripMenuItem2, Me.NAMESUFFIXToolStripMenuItem, Me.ACCOUNTNAMEToolStripMenuItem, Me.ToolStripMenuItem4})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ContextMenuStrip1.ShowImageMargin = False
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(141, 202)
        '
        'FULLNAMEToolStripMenuItem
        '
        Me.FULLNAMEToolStripMenuItem.Name = "FULLNAMEToolStripMenuItem"
        Me.FULLNAMEToolStripMenuItem.Size = New System.Drawing.Size(140, 22)
        Me.FULLNAMEToolStripMenuItem.Text = "FULLNAME"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(140, 22)
        Me.ToolStripMenuItem5.Text = "SALUTATION"
        '
        'NAMEPREFIXToolStripMenuItem
        '
        Me.NAMEPREFIXToolStripMenuItem.Name = "NAMEPREFIXToolStripMenuItem"
        Me.NAMEPREFIXToolStripMenuItem.Size = New System.Drawing.Size(140, 22)
        Me.NAMEPREFIXToolStripMenuItem.Text = "PREFIXNAME"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(140, 22)
        Me.ToolStripMenuItem1.Text = "FIRSTNAME"
        '
        'MIDDLENAMEToolStripMenuItem
        '
        Me.MIDDLENAMEToolStripMenuItem.Name = "MIDDLENAMEToolStripMenuItem"
        Me.MIDDLENAMEToolStripMenuItem.Size = New System.Drawing.Size(140, 22)
        Me.MIDDLENAMEToolStripMenuItem.Text = "MIDDLENAME"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(140, 22)
        Me.ToolStripMenuItem2.Text = "LASTNAME"
        '
        'NAMESUFFIXToolStripMenuItem
        '
        Me.NAMESUFFIXToolStripMenuItem.Name = "NAMESUFFIXToolStripMenuItem"
        Me.NAMESUFFIXToolStripMenuItem.Size = New System.Drawing.Size(140, 22)
        Me.NAMESUFFIXToolStripMenuItem.Text = "SUFFIXNAME"
        '
        'ACCOUNTNAMEToolStripMenuItem
        '
        Me.ACCOUNTNAMEToolStripMenuItem.Name = "ACCOUNTNAMEToolStripMenuItem"
        Me.ACCOUNTNAMEToolStripMenuItem.Size = New System.Drawing.Size(140, 22)
        Me.ACCOUNTNAMEToolStripMenuItem.Text = "ACCOUNTNAME"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(140, 22)
        Me.ToolStripMenuItem4.Text = "JOBTITLE"
        '
        'EmailContactsDataForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(805, 562)
        Me.Controls.Add(Me.buttonFrame)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(500, 370)
        Me.Name = "EmailContactsDataForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "E-mail Contacts"
        CType(Me.buttonFrame, System.ComponentModel.ISupportInitialize).EndInit()
        Me.buttonFrame.ResumeLayout(False)
        Me.buttonFrame.PerformLayout()
        CType(Me.contentTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.contentTabs.ResumeLayout(False)
        Me.UiTabPage1.ResumeLayout(False)
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox1.ResumeLayout(False)
        CType(Me.UiGroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox2.ResumeLayout(False)
        Me.UiTabPage2.ResumeLayout(False)
        CType(Me.errorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Protected WithEvents btnOK As Janus.Windows.EditControls.UIButton

    Protected WithEvents btnCancel As Janus.Windows.EditControls.UIButton
    Friend WithEvents errorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents txtSubject As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ACCOUNTNAMEToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lstAttachments As System.Windows.Forms.ListBox
    Protected WithEvents btnAddAttachment As Janus.Windows.EditControls.UIButton
    Protected WithEvents btnFieldNames As Janus.Windows.EditControls.UIButton
    Friend WithEvents HtmlEditor1 As HtmlDevXRichEditor
    Friend WithEvents UiGroupBox1 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents UiGroupBox2 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents btnOpenTemplate As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnSaveTemplate As Janus.Windows.EditControls.UIButton
    Protected WithEvents cmdGetSignature As Janus.Windows.EditControls.UIButton
    Protected WithEvents cmdUpdateSignature As Janus.Windows.EditControls.UIButton
    Friend WithEvents cbRecordActivity As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents NAMEPREFIXToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MIDDLENAMEToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NAMESUFFIXToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FULLNAMEToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Protected WithEvents btnDoSpellCheck As Janus.Windows.EditControls.UIButton
    Friend WithEvents txtRecipients As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblRecipients As System.Windows.Forms.Label
    Friend WithEvents cbEditTemplate As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents lblReadOnlyTemplate As System.Windows.Forms.Label
    Friend WithEvents cmbCultures As Janus.Windows.EditControls.UIComboBox
    Protected WithEvents contentTabs As Janus.Windows.UI.Tab.UITab
    Friend WithEvents UiTabPage1 As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents UiTabPage2 As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents previewInBrowser As System.Windows.Forms.WebBrowser
    Friend WithEvents cbSaveIndividualAttachments As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents cbSaveMailMessageAsAttachment As Janus.Windows.EditControls.UICheckBox
End Class
