<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class UserGroupSelectorDataForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.buttonFrame = New Janus.Windows.EditControls.UIGroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnCancel = New Janus.Windows.EditControls.UIButton()
        Me.btnOK = New Janus.Windows.EditControls.UIButton()
        Me.SplitWithAttachments = New System.Windows.Forms.SplitContainer()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbUsers = New WellaBex.Application.IdCheckedListBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cbGroups = New WellaBex.Application.IdCheckedListBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.chkEnabled = New System.Windows.Forms.CheckBox()
        Me.chkIsRegion = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblDropDownValues = New System.Windows.Forms.Label()
        Me.txtName = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtDescription = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        CType(Me.buttonFrame, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.buttonFrame.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.SplitWithAttachments, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitWithAttachments.Panel1.SuspendLayout()
        Me.SplitWithAttachments.Panel2.SuspendLayout()
        Me.SplitWithAttachments.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'buttonFrame
        '
        Me.buttonFrame.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.ControlContainer
        Me.buttonFrame.Controls.Add(Me.Panel1)
        Me.buttonFrame.Controls.Add(Me.SplitWithAttachments)
        Me.buttonFrame.Controls.Add(Me.Panel2)
        Me.buttonFrame.Dock = System.Windows.Forms.DockStyle.Fill
        Me.buttonFrame.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.buttonFrame.Location = New System.Drawing.Point(0, 0)
        Me.buttonFrame.MinimumSize = New System.Drawing.Size(346, 287)
        Me.buttonFrame.Name = "buttonFrame"
        Me.buttonFrame.Size = New System.Drawing.Size(655, 536)
        Me.buttonFrame.TabIndex = 1
        Me.buttonFrame.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Standard
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnOK)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 500)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(655, 36)
        Me.Panel1.TabIndex = 16
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(572, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 15
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(486, 3)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 24)
        Me.btnOK.TabIndex = 14
        Me.btnOK.Text = "OK"
        Me.btnOK.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'SplitWithAttachments
        '
        Me.SplitWithAttachments.BackColor = System.Drawing.Color.Transparent
        Me.SplitWithAttachments.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitWithAttachments.Location = New System.Drawing.Point(0, 198)
        Me.SplitWithAttachments.Name = "SplitWithAttachments"
        '
        'SplitWithAttachments.Panel1
        '
        Me.SplitWithAttachments.Panel1.Controls.Add(Me.Label1)
        Me.SplitWithAttachments.Panel1.Controls.Add(Me.cbUsers)
        '
        'SplitWithAttachments.Panel2
        '
        Me.SplitWithAttachments.Panel2.Controls.Add(Me.Label2)
        Me.SplitWithAttachments.Panel2.Controls.Add(Me.cbGroups)
        Me.SplitWithAttachments.Size = New System.Drawing.Size(655, 338)
        Me.SplitWithAttachments.SplitterDistance = 322
        Me.SplitWithAttachments.TabIndex = 13
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(4, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Group Members"
        '
        'cbUsers
        '
        Me.cbUsers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbUsers.CheckOnClick = True
        Me.cbUsers.FormattingEnabled = True
        Me.cbUsers.GetValueDelegate = Nothing
        Me.cbUsers.Location = New System.Drawing.Point(3, 22)
        Me.cbUsers.Name = "cbUsers"
        Me.cbUsers.Size = New System.Drawing.Size(316, 259)
        Me.cbUsers.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(67, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Child Groups"
        '
        'cbGroups
        '
        Me.cbGroups.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbGroups.CheckOnClick = True
        Me.cbGroups.FormattingEnabled = True
        Me.cbGroups.GetValueDelegate = Nothing
        Me.cbGroups.Location = New System.Drawing.Point(3, 22)
        Me.cbGroups.Name = "cbGroups"
        Me.cbGroups.Size = New System.Drawing.Size(323, 259)
        Me.cbGroups.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.chkEnabled)
        Me.Panel2.Controls.Add(Me.chkIsRegion)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.lblDropDownValues)
        Me.Panel2.Controls.Add(Me.txtName)
        Me.Panel2.Controls.Add(Me.txtDescription)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(655, 198)
        Me.Panel2.TabIndex = 17
        '
        'chkEnabled
        '
        Me.chkEnabled.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkEnabled.AutoSize = True
        Me.chkEnabled.Location = New System.Drawing.Point(123, 164)
        Me.chkEnabled.Name = "chkEnabled"
        Me.chkEnabled.Size = New System.Drawing.Size(65, 17)
        Me.chkEnabled.TabIndex = 17
        Me.chkEnabled.Text = "Enabled"
        Me.chkEnabled.UseVisualStyleBackColor = True
        '
        'chkIsRegion
        '
        Me.chkIsRegion.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkIsRegion.AutoSize = True
        Me.chkIsRegion.Location = New System.Drawing.Point(23, 164)
        Me.chkIsRegion.Name = "chkIsRegion"
        Me.chkIsRegion.Size = New System.Drawing.Size(77, 17)
        Me.chkIsRegion.TabIndex = 17
        Me.chkIsRegion.Text = "Is Region?"
        Me.chkIsRegion.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(20, 15)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Name"
        '
        'lblDropDownValues
        '
        Me.lblDropDownValues.AutoSize = True
        Me.lblDropDownValues.BackColor = System.Drawing.Color.Transparent
        Me.lblDropDownValues.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblDropDownValues.Location = New System.Drawing.Point(20, 54)
        Me.lblDropDownValues.Name = "lblDropDownValues"
        Me.lblDropDownValues.Size = New System.Drawing.Size(60, 13)
        Me.lblDropDownValues.TabIndex = 14
        Me.lblDropDownValues.Text = "Description"
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(20, 31)
        Me.txtName.MaxLength = 32
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(620, 20)
        Me.txtName.TabIndex = 12
        Me.txtName.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtDescription
        '
        Me.txtDescription.AcceptsReturn = True
        Me.txtDescription.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Location = New System.Drawing.Point(20, 70)
        Me.txtDescription.MaxLength = 1024
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(620, 72)
        Me.txtDescription.TabIndex = 15
        Me.txtDescription.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'UserGroupSelectorDataForm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(655, 536)
        Me.Controls.Add(Me.buttonFrame)
        Me.Name = "UserGroupSelectorDataForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "SecurityDataForm"
        CType(Me.buttonFrame, System.ComponentModel.ISupportInitialize).EndInit()
        Me.buttonFrame.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.SplitWithAttachments.Panel1.ResumeLayout(False)
        Me.SplitWithAttachments.Panel1.PerformLayout()
        Me.SplitWithAttachments.Panel2.ResumeLayout(False)
        Me.SplitWithAttachments.Panel2.PerformLayout()
        CType(Me.SplitWithAttachments, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitWithAttachments.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Protected WithEvents buttonFrame As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents SplitWithAttachments As System.Windows.Forms.SplitContainer
    Protected WithEvents btnCancel As Janus.Windows.EditControls.UIButton
    Protected WithEvents btnOK As Janus.Windows.EditControls.UIButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbUsers As WellaBex.Application.IdCheckedListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbGroups As WellaBex.Application.IdCheckedListBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents chkIsRegion As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblDropDownValues As System.Windows.Forms.Label
    Friend WithEvents txtName As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtDescription As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents chkEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
End Class
