<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class SelectEmailsDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents grbBackground As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents optionContacts As Janus.Windows.EditControls.UIRadioButton
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents btnCancel As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnOK As Janus.Windows.EditControls.UIButton
    Friend WithEvents optionLeads As Janus.Windows.EditControls.UIRadioButton

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grbBackground = New Janus.Windows.EditControls.UIGroupBox()
        Me.pnlContent = New System.Windows.Forms.Panel()
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.label2 = New System.Windows.Forms.Label()
        Me.btnCancel = New Janus.Windows.EditControls.UIButton()
        Me.txtEmails = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.btnOK = New Janus.Windows.EditControls.UIButton()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.btnSearch = New Janus.Windows.EditControls.UIButton()
        Me.txtSearch = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.optionContacts = New Janus.Windows.EditControls.UIRadioButton()
        Me.optionLeads = New Janus.Windows.EditControls.UIRadioButton()
        Me.lblInfo = New System.Windows.Forms.Label()
        CType(Me.grbBackground, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbBackground.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'grbBackground
        '
        Me.grbBackground.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.grbBackground.Controls.Add(Me.pnlContent)
        Me.grbBackground.Controls.Add(Me.pnlBottom)
        Me.grbBackground.Controls.Add(Me.pnlTop)
        Me.grbBackground.Controls.Add(Me.lblInfo)
        Me.grbBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grbBackground.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.grbBackground.Location = New System.Drawing.Point(0, 0)
        Me.grbBackground.Name = "grbBackground"
        Me.grbBackground.Size = New System.Drawing.Size(610, 516)
        Me.grbBackground.TabIndex = 0
        Me.grbBackground.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'pnlContent
        '
        Me.pnlContent.BackColor = System.Drawing.Color.Transparent
        Me.pnlContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlContent.Location = New System.Drawing.Point(0, 46)
        Me.pnlContent.Name = "pnlContent"
        Me.pnlContent.Size = New System.Drawing.Size(610, 434)
        Me.pnlContent.TabIndex = 20
        '
        'pnlBottom
        '
        Me.pnlBottom.BackColor = System.Drawing.Color.Transparent
        Me.pnlBottom.Controls.Add(Me.label2)
        Me.pnlBottom.Controls.Add(Me.btnCancel)
        Me.pnlBottom.Controls.Add(Me.txtEmails)
        Me.pnlBottom.Controls.Add(Me.btnOK)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 480)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(610, 36)
        Me.pnlBottom.TabIndex = 19
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.BackColor = System.Drawing.Color.Transparent
        Me.label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.label2.Location = New System.Drawing.Point(12, 9)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(52, 13)
        Me.label2.TabIndex = 18
        Me.label2.Text = "Selected:"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(519, 9)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 13
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'txtEmails
        '
        Me.txtEmails.ControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        Me.txtEmails.Location = New System.Drawing.Point(70, 9)
        Me.txtEmails.Name = "txtEmails"
        Me.txtEmails.Size = New System.Drawing.Size(347, 20)
        Me.txtEmails.TabIndex = 17
        Me.txtEmails.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txtEmails.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(423, 9)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 24)
        Me.btnOK.TabIndex = 12
        Me.btnOK.Text = "OK"
        Me.btnOK.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'pnlTop
        '
        Me.pnlTop.BackColor = System.Drawing.Color.Transparent
        Me.pnlTop.Controls.Add(Me.btnSearch)
        Me.pnlTop.Controls.Add(Me.txtSearch)
        Me.pnlTop.Controls.Add(Me.optionContacts)
        Me.pnlTop.Controls.Add(Me.optionLeads)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(610, 46)
        Me.pnlTop.TabIndex = 18
        '
        'btnSearch
        '
        Me.btnSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSearch.Location = New System.Drawing.Point(453, 5)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(60, 22)
        Me.btnSearch.TabIndex = 12
        Me.btnSearch.Text = "Search"
        Me.btnSearch.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'txtSearch
        '
        Me.txtSearch.ControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        Me.txtSearch.Location = New System.Drawing.Point(134, 7)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(179, 20)
        Me.txtSearch.TabIndex = 17
        Me.txtSearch.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txtSearch.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'optionContacts
        '
        Me.optionContacts.BackColor = System.Drawing.Color.Transparent
        Me.optionContacts.Checked = True
        Me.optionContacts.Location = New System.Drawing.Point(23, 7)
        Me.optionContacts.Name = "optionContacts"
        Me.optionContacts.Size = New System.Drawing.Size(105, 14)
        Me.optionContacts.TabIndex = 16
        Me.optionContacts.TabStop = True
        Me.optionContacts.Text = "Contacts"
        '
        'optionLeads
        '
        Me.optionLeads.BackColor = System.Drawing.Color.Transparent
        Me.optionLeads.Location = New System.Drawing.Point(23, 27)
        Me.optionLeads.Name = "optionLeads"
        Me.optionLeads.Size = New System.Drawing.Size(105, 19)
        Me.optionLeads.TabIndex = 15
        Me.optionLeads.Text = "Leads"
        '
        'lblInfo
        '
        Me.lblInfo.BackColor = System.Drawing.Color.Transparent
        Me.lblInfo.Location = New System.Drawing.Point(54, 7)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(204, 52)
        Me.lblInfo.TabIndex = 14
        '
        'SelectEmailsDialog
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(610, 516)
        Me.Controls.Add(Me.grbBackground)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SelectEmailsDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select email addresses"
        CType(Me.grbBackground, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbBackground.ResumeLayout(False)
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlBottom.PerformLayout()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents btnSearch As Janus.Windows.EditControls.UIButton
    Friend WithEvents txtSearch As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents pnlContent As System.Windows.Forms.Panel
    Friend WithEvents txtEmails As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents label2 As System.Windows.Forms.Label
End Class
