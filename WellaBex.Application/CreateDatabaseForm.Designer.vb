<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CreateDatabaseForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CreateDatabaseForm))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblDropDownValues = New System.Windows.Forms.Label()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.UiGroupBox1 = New Janus.Windows.EditControls.UIGroupBox()
        Me.txtPassword = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.gbPopulate = New Janus.Windows.EditControls.UIGroupBox()
        Me.rbPrepoluated = New Janus.Windows.EditControls.UIRadioButton()
        Me.rbClear = New Janus.Windows.EditControls.UIRadioButton()
        Me.btnBrowse = New Janus.Windows.EditControls.UIButton()
        Me.txtLocation = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.cmdMore = New Janus.Windows.EditControls.UIButton()
        Me.btnCancel = New Janus.Windows.EditControls.UIButton()
        Me.btnOk = New Janus.Windows.EditControls.UIButton()
        Me.txtDatabaseName = New Janus.Windows.GridEX.EditControls.EditBox()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox1.SuspendLayout()
        CType(Me.gbPopulate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbPopulate.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(12, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(169, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Create a Name for your database"
        '
        'lblDropDownValues
        '
        Me.lblDropDownValues.AutoSize = True
        Me.lblDropDownValues.BackColor = System.Drawing.Color.Transparent
        Me.lblDropDownValues.Location = New System.Drawing.Point(18, 232)
        Me.lblDropDownValues.Name = "lblDropDownValues"
        Me.lblDropDownValues.Size = New System.Drawing.Size(47, 13)
        Me.lblDropDownValues.TabIndex = 8
        Me.lblDropDownValues.Text = "Location"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'UiGroupBox1
        '
        Me.UiGroupBox1.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.UiGroupBox1.Controls.Add(Me.txtPassword)
        Me.UiGroupBox1.Controls.Add(Me.Label2)
        Me.UiGroupBox1.Controls.Add(Me.gbPopulate)
        Me.UiGroupBox1.Controls.Add(Me.btnBrowse)
        Me.UiGroupBox1.Controls.Add(Me.txtLocation)
        Me.UiGroupBox1.Controls.Add(Me.cmdMore)
        Me.UiGroupBox1.Controls.Add(Me.btnCancel)
        Me.UiGroupBox1.Controls.Add(Me.btnOk)
        Me.UiGroupBox1.Controls.Add(Me.txtDatabaseName)
        Me.UiGroupBox1.Controls.Add(Me.lblDropDownValues)
        Me.UiGroupBox1.Controls.Add(Me.Label1)
        Me.UiGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UiGroupBox1.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.UiGroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.UiGroupBox1.Name = "UiGroupBox1"
        Me.UiGroupBox1.Size = New System.Drawing.Size(364, 277)
        Me.UiGroupBox1.TabIndex = 0
        Me.UiGroupBox1.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'txtPassword
        '
        Me.txtPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPassword.Location = New System.Drawing.Point(12, 58)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(340, 21)
        Me.txtPassword.TabIndex = 3
        Me.txtPassword.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(12, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(188, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Create a Password for your database"
        '
        'gbPopulate
        '
        Me.gbPopulate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbPopulate.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.gbPopulate.Controls.Add(Me.rbPrepoluated)
        Me.gbPopulate.Controls.Add(Me.rbClear)
        Me.gbPopulate.Location = New System.Drawing.Point(12, 95)
        Me.gbPopulate.Name = "gbPopulate"
        Me.gbPopulate.Size = New System.Drawing.Size(340, 71)
        Me.gbPopulate.TabIndex = 4
        Me.gbPopulate.Text = "Pre-populated values"
        Me.gbPopulate.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'rbPrepoluated
        '
        Me.rbPrepoluated.BackColor = System.Drawing.Color.Transparent
        Me.rbPrepoluated.Location = New System.Drawing.Point(16, 39)
        Me.rbPrepoluated.Name = "rbPrepoluated"
        Me.rbPrepoluated.Size = New System.Drawing.Size(270, 23)
        Me.rbPrepoluated.TabIndex = 1
        Me.rbPrepoluated.Text = "Create database with pre-populated values"
        Me.rbPrepoluated.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'rbClear
        '
        Me.rbClear.BackColor = System.Drawing.Color.Transparent
        Me.rbClear.Checked = True
        Me.rbClear.Location = New System.Drawing.Point(16, 19)
        Me.rbClear.Name = "rbClear"
        Me.rbClear.Size = New System.Drawing.Size(177, 23)
        Me.rbClear.TabIndex = 0
        Me.rbClear.TabStop = True
        Me.rbClear.Text = "Create clear database"
        Me.rbClear.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(320, 248)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(35, 21)
        Me.btnBrowse.TabIndex = 10
        Me.btnBrowse.Text = "..."
        Me.btnBrowse.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'txtLocation
        '
        Me.txtLocation.Location = New System.Drawing.Point(15, 248)
        Me.txtLocation.Name = "txtLocation"
        Me.txtLocation.Size = New System.Drawing.Size(299, 21)
        Me.txtLocation.TabIndex = 9
        Me.txtLocation.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'cmdMore
        '
        Me.cmdMore.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdMore.Location = New System.Drawing.Point(15, 186)
        Me.cmdMore.Name = "cmdMore"
        Me.cmdMore.Size = New System.Drawing.Size(75, 23)
        Me.cmdMore.TabIndex = 7
        Me.cmdMore.Text = "more >>"
        Me.cmdMore.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(277, 186)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(196, 186)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 5
        Me.btnOk.Text = "OK"
        Me.btnOk.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'txtDatabaseName
        '
        Me.txtDatabaseName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDatabaseName.Location = New System.Drawing.Point(12, 18)
        Me.txtDatabaseName.Name = "txtDatabaseName"
        Me.txtDatabaseName.Size = New System.Drawing.Size(340, 21)
        Me.txtDatabaseName.TabIndex = 1
        Me.txtDatabaseName.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'CreateDatabaseForm
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(364, 277)
        Me.Controls.Add(Me.UiGroupBox1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CreateDatabaseForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Create Local Database"
        Me.TopMost = True
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox1.ResumeLayout(False)
        Me.UiGroupBox1.PerformLayout()
        CType(Me.gbPopulate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbPopulate.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents lblDropDownValues As System.Windows.Forms.Label
    Friend WithEvents UiGroupBox1 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents txtDatabaseName As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents btnCancel As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnOk As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnBrowse As Janus.Windows.EditControls.UIButton
    Friend WithEvents txtLocation As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents gbPopulate As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents rbPrepoluated As Janus.Windows.EditControls.UIRadioButton
    Friend WithEvents rbClear As Janus.Windows.EditControls.UIRadioButton
    Friend WithEvents txtPassword As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdMore As Janus.Windows.EditControls.UIButton
End Class
