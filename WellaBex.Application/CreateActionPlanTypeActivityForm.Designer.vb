<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CreateActionPlanTypeActivityForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
      Me.components = New System.ComponentModel.Container()
      Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
      Me.UiGroupBox1 = New Janus.Windows.EditControls.UIGroupBox()
      Me.UiGroupBox4 = New Janus.Windows.EditControls.UIGroupBox()
      Me.Label5 = New System.Windows.Forms.Label()
      Me.Label2 = New System.Windows.Forms.Label()
      Me.Label7 = New System.Windows.Forms.Label()
      Me.nudDueAfterDays = New Janus.Windows.GridEX.EditControls.IntegerUpDown()
      Me.Label6 = New System.Windows.Forms.Label()
      Me.nudStartAfterDays = New Janus.Windows.GridEX.EditControls.IntegerUpDown()
      Me.UiGroupBox3 = New Janus.Windows.EditControls.UIGroupBox()
      Me.cbxAssignedTo = New WellaBex.Application.AssignedToComboBox()
      Me.Label4 = New System.Windows.Forms.Label()
      Me.UiGroupBox2 = New Janus.Windows.EditControls.UIGroupBox()
      Me.Label3 = New System.Windows.Forms.Label()
      Me.txtRegarding = New Janus.Windows.GridEX.EditControls.EditBox()
      Me.Label1 = New System.Windows.Forms.Label()
      Me.cbxActivityType = New WellaBex.Application.ActivityTypeComboBox()
      Me.btnCancel = New Janus.Windows.EditControls.UIButton()
      Me.btnOk = New Janus.Windows.EditControls.UIButton()
      CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.UiGroupBox1.SuspendLayout()
      CType(Me.UiGroupBox4, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.UiGroupBox4.SuspendLayout()
      CType(Me.UiGroupBox3, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.UiGroupBox3.SuspendLayout()
      CType(Me.UiGroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.UiGroupBox2.SuspendLayout()
      Me.SuspendLayout()
      '
      'ErrorProvider1
      '
      Me.ErrorProvider1.ContainerControl = Me
      '
      'UiGroupBox1
      '
      Me.UiGroupBox1.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.PanelGroupBox
      Me.UiGroupBox1.Controls.Add(Me.UiGroupBox4)
      Me.UiGroupBox1.Controls.Add(Me.UiGroupBox3)
      Me.UiGroupBox1.Controls.Add(Me.UiGroupBox2)
      Me.UiGroupBox1.Controls.Add(Me.btnCancel)
      Me.UiGroupBox1.Controls.Add(Me.btnOk)
      Me.UiGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
      Me.UiGroupBox1.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
      Me.UiGroupBox1.Location = New System.Drawing.Point(0, 0)
      Me.UiGroupBox1.Name = "UiGroupBox1"
      Me.UiGroupBox1.Size = New System.Drawing.Size(308, 256)
      Me.UiGroupBox1.TabIndex = 0
      Me.UiGroupBox1.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
      '
      'UiGroupBox4
      '
      Me.UiGroupBox4.BackColor = System.Drawing.Color.Transparent
      Me.UiGroupBox4.Controls.Add(Me.Label5)
      Me.UiGroupBox4.Controls.Add(Me.Label2)
      Me.UiGroupBox4.Controls.Add(Me.Label7)
      Me.UiGroupBox4.Controls.Add(Me.nudDueAfterDays)
      Me.UiGroupBox4.Controls.Add(Me.Label6)
      Me.UiGroupBox4.Controls.Add(Me.nudStartAfterDays)
      Me.UiGroupBox4.Dock = System.Windows.Forms.DockStyle.Top
      Me.UiGroupBox4.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
      Me.UiGroupBox4.Location = New System.Drawing.Point(0, 126)
      Me.UiGroupBox4.Name = "UiGroupBox4"
      Me.UiGroupBox4.Size = New System.Drawing.Size(308, 89)
      Me.UiGroupBox4.TabIndex = 16
      '
      'Label5
      '
      Me.Label5.AutoSize = True
      Me.Label5.BackColor = System.Drawing.Color.Transparent
      Me.Label5.Location = New System.Drawing.Point(125, 16)
      Me.Label5.Name = "Label5"
      Me.Label5.Size = New System.Drawing.Size(168, 13)
      Me.Label5.TabIndex = 8
      Me.Label5.Text = "Days After Action Plan Start Date"
      '
      'Label2
      '
      Me.Label2.AutoSize = True
      Me.Label2.BackColor = System.Drawing.Color.Transparent
      Me.Label2.Location = New System.Drawing.Point(14, 16)
      Me.Label2.Name = "Label2"
      Me.Label2.Size = New System.Drawing.Size(70, 13)
      Me.Label2.TabIndex = 6
      Me.Label2.Text = "Start Activity"
      '
      'Label7
      '
      Me.Label7.AutoSize = True
      Me.Label7.BackColor = System.Drawing.Color.Transparent
      Me.Label7.Location = New System.Drawing.Point(14, 47)
      Me.Label7.Name = "Label7"
      Me.Label7.Size = New System.Drawing.Size(65, 13)
      Me.Label7.TabIndex = 9
      Me.Label7.Text = "Activity Due"
      '
      'nudDueAfterDays
      '
      Me.nudDueAfterDays.Location = New System.Drawing.Point(86, 42)
      Me.nudDueAfterDays.Maximum = 999
      Me.nudDueAfterDays.Name = "nudDueAfterDays"
      Me.nudDueAfterDays.Size = New System.Drawing.Size(36, 21)
      Me.nudDueAfterDays.TabIndex = 10
      Me.nudDueAfterDays.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
      Me.nudDueAfterDays.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
      '
      'Label6
      '
      Me.Label6.AutoSize = True
      Me.Label6.BackColor = System.Drawing.Color.Transparent
      Me.Label6.Location = New System.Drawing.Point(125, 47)
      Me.Label6.Name = "Label6"
      Me.Label6.Size = New System.Drawing.Size(168, 13)
      Me.Label6.TabIndex = 11
      Me.Label6.Text = "Days After Action Plan Start Date"
      '
      'nudStartAfterDays
      '
      Me.nudStartAfterDays.Location = New System.Drawing.Point(86, 11)
      Me.nudStartAfterDays.Maximum = 999
      Me.nudStartAfterDays.Name = "nudStartAfterDays"
      Me.nudStartAfterDays.Size = New System.Drawing.Size(36, 21)
      Me.nudStartAfterDays.TabIndex = 7
      Me.nudStartAfterDays.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
      Me.nudStartAfterDays.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
      '
      'UiGroupBox3
      '
      Me.UiGroupBox3.BackColor = System.Drawing.Color.Transparent
      Me.UiGroupBox3.Controls.Add(Me.cbxAssignedTo)
      Me.UiGroupBox3.Controls.Add(Me.Label4)
      Me.UiGroupBox3.Dock = System.Windows.Forms.DockStyle.Top
      Me.UiGroupBox3.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
      Me.UiGroupBox3.Location = New System.Drawing.Point(0, 86)
      Me.UiGroupBox3.Name = "UiGroupBox3"
      Me.UiGroupBox3.Size = New System.Drawing.Size(308, 40)
      Me.UiGroupBox3.TabIndex = 15
      '
      'cbxAssignedTo
      '
      Me.cbxAssignedTo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
      Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.cbxAssignedTo.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
      Me.cbxAssignedTo.Location = New System.Drawing.Point(12, 19)
      Me.cbxAssignedTo.Name = "cbxAssignedTo"
      Me.cbxAssignedTo.Size = New System.Drawing.Size(284, 21)
      Me.cbxAssignedTo.Sorted = True
      Me.cbxAssignedTo.TabIndex = 5
      Me.cbxAssignedTo.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
      '
      'Label4
      '
      Me.Label4.AutoSize = True
      Me.Label4.BackColor = System.Drawing.Color.Transparent
      Me.Label4.Location = New System.Drawing.Point(12, 3)
      Me.Label4.Name = "Label4"
      Me.Label4.Size = New System.Drawing.Size(65, 13)
      Me.Label4.TabIndex = 4
      Me.Label4.Text = "Assigned To"
      '
      'UiGroupBox2
      '
      Me.UiGroupBox2.BackColor = System.Drawing.Color.Transparent
      Me.UiGroupBox2.Controls.Add(Me.Label3)
      Me.UiGroupBox2.Controls.Add(Me.txtRegarding)
      Me.UiGroupBox2.Controls.Add(Me.Label1)
      Me.UiGroupBox2.Controls.Add(Me.cbxActivityType)
      Me.UiGroupBox2.Dock = System.Windows.Forms.DockStyle.Top
      Me.UiGroupBox2.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
      Me.UiGroupBox2.Location = New System.Drawing.Point(0, 0)
      Me.UiGroupBox2.Name = "UiGroupBox2"
      Me.UiGroupBox2.Size = New System.Drawing.Size(308, 86)
      Me.UiGroupBox2.TabIndex = 14
      '
      'Label3
      '
      Me.Label3.AutoSize = True
      Me.Label3.BackColor = System.Drawing.Color.Transparent
      Me.Label3.Location = New System.Drawing.Point(11, 9)
      Me.Label3.Name = "Label3"
      Me.Label3.Size = New System.Drawing.Size(70, 13)
      Me.Label3.TabIndex = 0
      Me.Label3.Text = "Activity Type"
      '
      'txtRegarding
      '
      Me.txtRegarding.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
      Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.txtRegarding.Location = New System.Drawing.Point(12, 65)
      Me.txtRegarding.MaxLength = 128
      Me.txtRegarding.Name = "txtRegarding"
      Me.txtRegarding.Size = New System.Drawing.Size(284, 21)
      Me.txtRegarding.TabIndex = 3
      Me.txtRegarding.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
      '
      'Label1
      '
      Me.Label1.AutoSize = True
      Me.Label1.BackColor = System.Drawing.Color.Transparent
      Me.Label1.Location = New System.Drawing.Point(11, 49)
      Me.Label1.Name = "Label1"
      Me.Label1.Size = New System.Drawing.Size(56, 13)
      Me.Label1.TabIndex = 2
      Me.Label1.Text = "Regarding"
      '
      'cbxActivityType
      '
      Me.cbxActivityType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
      Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.cbxActivityType.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
      Me.cbxActivityType.Location = New System.Drawing.Point(12, 25)
      Me.cbxActivityType.Name = "cbxActivityType"
      Me.cbxActivityType.Size = New System.Drawing.Size(284, 21)
      Me.cbxActivityType.TabIndex = 1
      Me.cbxActivityType.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
      '
      'btnCancel
      '
      Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
      Me.btnCancel.Location = New System.Drawing.Point(221, 221)
      Me.btnCancel.Name = "btnCancel"
      Me.btnCancel.Size = New System.Drawing.Size(75, 23)
      Me.btnCancel.TabIndex = 13
      Me.btnCancel.Text = "Cancel"
      Me.btnCancel.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
      '
      'btnOk
      '
      Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
      Me.btnOk.Location = New System.Drawing.Point(140, 221)
      Me.btnOk.Name = "btnOk"
      Me.btnOk.Size = New System.Drawing.Size(75, 23)
      Me.btnOk.TabIndex = 12
      Me.btnOk.Text = "OK"
      Me.btnOk.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
      '
      'CreateActionPlanTypeActivityForm
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.ClientSize = New System.Drawing.Size(308, 256)
      Me.ControlBox = False
      Me.Controls.Add(Me.UiGroupBox1)
      Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
      Me.ForeColor = System.Drawing.Color.Black
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
      Me.MaximizeBox = False
      Me.MinimizeBox = False
      Me.Name = "CreateActionPlanTypeActivityForm"
      Me.ShowInTaskbar = False
      Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
      Me.Text = "Create ActionPlanTypeActivity"
      CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
      Me.UiGroupBox1.ResumeLayout(False)
      CType(Me.UiGroupBox4, System.ComponentModel.ISupportInitialize).EndInit()
      Me.UiGroupBox4.ResumeLayout(False)
      Me.UiGroupBox4.PerformLayout()
      CType(Me.UiGroupBox3, System.ComponentModel.ISupportInitialize).EndInit()
      Me.UiGroupBox3.ResumeLayout(False)
      Me.UiGroupBox3.PerformLayout()
      CType(Me.UiGroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
      Me.UiGroupBox2.ResumeLayout(False)
      Me.UiGroupBox2.PerformLayout()
      Me.ResumeLayout(False)

    End Sub
  Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents UiGroupBox1 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents txtRegarding As Janus.Windows.GridEX.EditControls.EditBox
  Friend WithEvents btnCancel As Janus.Windows.EditControls.UIButton
  Friend WithEvents btnOk As Janus.Windows.EditControls.UIButton
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents Label7 As System.Windows.Forms.Label
  Friend WithEvents Label5 As System.Windows.Forms.Label
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents cbxAssignedTo As AssignedToComboBox
  Friend WithEvents cbxActivityType As ActivityTypeComboBox
  Friend WithEvents nudStartAfterDays As Janus.Windows.GridEX.EditControls.IntegerUpDown
  Friend WithEvents nudDueAfterDays As Janus.Windows.GridEX.EditControls.IntegerUpDown
  Friend WithEvents UiGroupBox3 As Janus.Windows.EditControls.UIGroupBox
  Friend WithEvents UiGroupBox2 As Janus.Windows.EditControls.UIGroupBox
  Friend WithEvents UiGroupBox4 As Janus.Windows.EditControls.UIGroupBox
End Class
