<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EmailAssigneeDataForm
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EmailAssigneeDataForm))
        Me.buttonFrame = New Janus.Windows.EditControls.UIGroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtSubject = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.UiGroupBox1 = New Janus.Windows.EditControls.UIGroupBox()
        Me.HtmlEditor1 = New WellaBex.Application.HtmlDevXRichEditor()
        Me.UiGroupBox2 = New Janus.Windows.EditControls.UIGroupBox()
        Me.btnFieldNames = New Janus.Windows.EditControls.UIButton()
        Me.btnCancel = New Janus.Windows.EditControls.UIButton()
        Me.btnRunSpellCheck = New Janus.Windows.EditControls.UIButton()
        Me.btnSetDefault = New Janus.Windows.EditControls.UIButton()
        Me.btnOK = New Janus.Windows.EditControls.UIButton()
        Me.errorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ACCOUNTNAMEToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.STARTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DURATIONToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ENDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LOCATIONToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EMAILToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PHONEToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NOTESToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.buttonFrame, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.buttonFrame.SuspendLayout()
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox1.SuspendLayout()
        CType(Me.UiGroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox2.SuspendLayout()
        CType(Me.errorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'buttonFrame
        '
        Me.buttonFrame.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.buttonFrame.Controls.Add(Me.Label2)
        Me.buttonFrame.Controls.Add(Me.txtSubject)
        Me.buttonFrame.Controls.Add(Me.Label5)
        Me.buttonFrame.Controls.Add(Me.UiGroupBox1)
        Me.buttonFrame.Dock = System.Windows.Forms.DockStyle.Fill
        Me.buttonFrame.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.buttonFrame.Location = New System.Drawing.Point(0, 0)
        Me.buttonFrame.MinimumSize = New System.Drawing.Size(346, 287)
        Me.buttonFrame.Name = "buttonFrame"
        Me.buttonFrame.Size = New System.Drawing.Size(784, 562)
        Me.buttonFrame.TabIndex = 0
        Me.buttonFrame.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(10, 55)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Message Body"
        '
        'txtSubject
        '
        Me.txtSubject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSubject.Location = New System.Drawing.Point(12, 28)
        Me.txtSubject.Name = "txtSubject"
        Me.txtSubject.Size = New System.Drawing.Size(760, 20)
        Me.txtSubject.TabIndex = 1
        Me.txtSubject.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(10, 12)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(43, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Subject"
        '
        'UiGroupBox1
        '
        Me.UiGroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UiGroupBox1.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.UiGroupBox1.Controls.Add(Me.HtmlEditor1)
        Me.UiGroupBox1.Controls.Add(Me.UiGroupBox2)
        Me.UiGroupBox1.Location = New System.Drawing.Point(12, 65)
        Me.UiGroupBox1.Name = "UiGroupBox1"
        Me.UiGroupBox1.Size = New System.Drawing.Size(760, 485)
        Me.UiGroupBox1.TabIndex = 3
        Me.UiGroupBox1.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'HtmlEditor1
        '
        Me.HtmlEditor1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HtmlEditor1.Location = New System.Drawing.Point(3, 8)
        Me.HtmlEditor1.Name = "HtmlEditor1"
        Me.HtmlEditor1.Size = New System.Drawing.Size(754, 444)
        Me.HtmlEditor1.TabIndex = 0
        '
        'UiGroupBox2
        '
        Me.UiGroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UiGroupBox2.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.UiGroupBox2.Controls.Add(Me.btnFieldNames)
        Me.UiGroupBox2.Controls.Add(Me.btnCancel)
        Me.UiGroupBox2.Controls.Add(Me.btnRunSpellCheck)
        Me.UiGroupBox2.Controls.Add(Me.btnSetDefault)
        Me.UiGroupBox2.Controls.Add(Me.btnOK)
        Me.UiGroupBox2.FrameStyle = Janus.Windows.EditControls.FrameStyle.Left
        Me.UiGroupBox2.Location = New System.Drawing.Point(1, 448)
        Me.UiGroupBox2.Margin = New System.Windows.Forms.Padding(0)
        Me.UiGroupBox2.Name = "UiGroupBox2"
        Me.UiGroupBox2.Size = New System.Drawing.Size(758, 34)
        Me.UiGroupBox2.TabIndex = 1
        Me.UiGroupBox2.TextOffset = 0
        Me.UiGroupBox2.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'btnFieldNames
        '
        Me.btnFieldNames.ButtonStyle = Janus.Windows.EditControls.ButtonStyle.DropDown
        Me.btnFieldNames.Icon = CType(resources.GetObject("btnFieldNames.Icon"), System.Drawing.Icon)
        Me.btnFieldNames.Location = New System.Drawing.Point(5, 8)
        Me.btnFieldNames.Name = "btnFieldNames"
        Me.btnFieldNames.Size = New System.Drawing.Size(106, 24)
        Me.btnFieldNames.TabIndex = 0
        Me.btnFieldNames.Text = "Insert Field"
        Me.btnFieldNames.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(673, 8)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'btnRunSpellCheck
        '
        Me.btnRunSpellCheck.Location = New System.Drawing.Point(227, 8)
        Me.btnRunSpellCheck.Name = "btnRunSpellCheck"
        Me.btnRunSpellCheck.Size = New System.Drawing.Size(80, 24)
        Me.btnRunSpellCheck.TabIndex = 2
        Me.btnRunSpellCheck.Text = "Spell check"
        Me.btnRunSpellCheck.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'btnSetDefault
        '
        Me.btnSetDefault.Location = New System.Drawing.Point(128, 8)
        Me.btnSetDefault.Name = "btnSetDefault"
        Me.btnSetDefault.Size = New System.Drawing.Size(80, 24)
        Me.btnSetDefault.TabIndex = 1
        Me.btnSetDefault.Text = "Set Default"
        Me.btnSetDefault.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(587, 8)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 24)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'errorProvider
        '
        Me.errorProvider.ContainerControl = Me
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem5, Me.ToolStripMenuItem2, Me.ACCOUNTNAMEToolStripMenuItem, Me.ToolStripMenuItem4, Me.STARTToolStripMenuItem, Me.DURATIONToolStripMenuItem, Me.ENDToolStripMenuItem, Me.LOCATIONToolStripMenuItem, Me.EMAILToolStripMenuItem, Me.PHONEToolStripMenuItem, Me.NOTESToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ContextMenuStrip1.ShowImageMargin = False
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(151, 268)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(150, 22)
        Me.ToolStripMenuItem1.Text = "_ACCOUNTNAME_"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(150, 22)
        Me.ToolStripMenuItem5.Text = "_CONTACTNAME_"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(150, 22)
        Me.ToolStripMenuItem2.Text = "_ACTIVITYTYPE_"
        '
        'ACCOUNTNAMEToolStripMenuItem
        '
        Me.ACCOUNTNAMEToolStripMenuItem.Name = "ACCOUNTNAMEToolStripMenuItem"
        Me.ACCOUNTNAMEToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.ACCOUNTNAMEToolStripMenuItem.Text = "_SUBJECT_"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(150, 22)
        Me.ToolStripMenuItem4.Text = "_PRIORITY_"
        '
        'STARTToolStripMenuItem
        '
        Me.STARTToolStripMenuItem.Name = "STARTToolStripMenuItem"
        Me.STARTToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.STARTToolStripMenuItem.Text = "_START_"
        '
        'DURATIONToolStripMenuItem
        '
        Me.DURATIONToolStripMenuItem.Name = "DURATIONToolStripMenuItem"
        Me.DURATIONToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.DURATIONToolStripMenuItem.Text = "_DURATION_"
        '
        'ENDToolStripMenuItem
        '
        Me.ENDToolStripMenuItem.Name = "ENDToolStripMenuItem"
        Me.ENDToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.ENDToolStripMenuItem.Text = "_END_"
        '
        'LOCATIONToolStripMenuItem
        '
        Me.LOCATIONToolStripMenuItem.Name = "LOCATIONToolStripMenuItem"
        Me.LOCATIONToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.LOCATIONToolStripMenuItem.Text = "_LOCATION_"
        '
        'EMAILToolStripMenuItem
        '
        Me.EMAILToolStripMenuItem.Name = "EMAILToolStripMenuItem"
        Me.EMAILToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.EMAILToolStripMenuItem.Text = "_EMAIL_"
        '
        'PHONEToolStripMenuItem
        '
        Me.PHONEToolStripMenuItem.Name = "PHONEToolStripMenuItem"
        Me.PHONEToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.PHONEToolStripMenuItem.Text = "_PHONE_"
        '
        'NOTESToolStripMenuItem
        '
        Me.NOTESToolStripMenuItem.Name = "NOTESToolStripMenuItem"
        Me.NOTESToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.NOTESToolStripMenuItem.Text = "_NOTES_"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        '
        'EmailAssigneeDataForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.buttonFrame)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(500, 370)
        Me.Name = "EmailAssigneeDataForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "E-mail Assignee Template"
        CType(Me.buttonFrame, System.ComponentModel.ISupportInitialize).EndInit()
        Me.buttonFrame.ResumeLayout(False)
        Me.buttonFrame.PerformLayout()
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox1.ResumeLayout(False)
        CType(Me.UiGroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox2.ResumeLayout(False)
        CType(Me.errorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Protected WithEvents btnOK As Janus.Windows.EditControls.UIButton
    Protected WithEvents btnCancel As Janus.Windows.EditControls.UIButton
    Friend WithEvents errorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents txtSubject As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ACCOUNTNAMEToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Protected WithEvents btnFieldNames As Janus.Windows.EditControls.UIButton
    Friend WithEvents HtmlEditor1 As WellaBex.Application.HtmlDevXRichEditor
    Friend WithEvents UiGroupBox1 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents UiGroupBox2 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents NOTESToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents PHONEToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EMAILToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents STARTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ENDToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LOCATIONToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DURATIONToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Protected WithEvents btnSetDefault As Janus.Windows.EditControls.UIButton
    Protected WithEvents btnRunSpellCheck As Janus.Windows.EditControls.UIButton
End Class
