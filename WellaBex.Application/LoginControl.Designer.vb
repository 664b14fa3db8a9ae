<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoginControl
    Inherits SafeUserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LoginControl))
        Me.lblServerName = New System.Windows.Forms.Label()
        Me.lblDatabaseName = New System.Windows.Forms.Label()
        Me.btnTestConnection = New Janus.Windows.EditControls.UIButton()
        Me.gbServer = New Janus.Windows.EditControls.UIGroupBox()
        Me.txtLocalDatabaseName = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtDatabaseName = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtServerName = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.btnHideServer = New Janus.Windows.EditControls.UIButton()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.gbSeparator = New Janus.Windows.EditControls.UIGroupBox()
        Me.UiGroupBox4 = New Janus.Windows.EditControls.UIGroupBox()
        Me.lnkEnableServerName = New System.Windows.Forms.LinkLabel()
        Me.Credentials = New WellaBex.Application.UserPasswordControl()
        CType(Me.gbServer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbServer.SuspendLayout()
        CType(Me.gbSeparator, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiGroupBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblServerName
        '
        Me.lblServerName.AutoSize = True
        Me.lblServerName.Location = New System.Drawing.Point(8, 20)
        Me.lblServerName.Name = "lblServerName"
        Me.lblServerName.Size = New System.Drawing.Size(70, 13)
        Me.lblServerName.TabIndex = 1
        Me.lblServerName.Text = "Server name:"
        '
        'lblDatabaseName
        '
        Me.lblDatabaseName.AutoSize = True
        Me.lblDatabaseName.Location = New System.Drawing.Point(8, 60)
        Me.lblDatabaseName.Name = "lblDatabaseName"
        Me.lblDatabaseName.Size = New System.Drawing.Size(117, 13)
        Me.lblDatabaseName.TabIndex = 4
        Me.lblDatabaseName.Text = "Server database name:"
        '
        'btnTestConnection
        '
        Me.btnTestConnection.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnTestConnection.Location = New System.Drawing.Point(0, 265)
        Me.btnTestConnection.Name = "btnTestConnection"
        Me.btnTestConnection.Size = New System.Drawing.Size(107, 23)
        Me.btnTestConnection.TabIndex = 50
        Me.btnTestConnection.Text = "Test Connection"
        Me.btnTestConnection.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'gbServer
        '
        Me.gbServer.BackColor = System.Drawing.Color.Transparent
        Me.gbServer.Controls.Add(Me.lnkEnableServerName)
        Me.gbServer.Controls.Add(Me.txtLocalDatabaseName)
        Me.gbServer.Controls.Add(Me.Label1)
        Me.gbServer.Controls.Add(Me.txtDatabaseName)
        Me.gbServer.Controls.Add(Me.txtServerName)
        Me.gbServer.Controls.Add(Me.lblServerName)
        Me.gbServer.Controls.Add(Me.lblDatabaseName)
        Me.gbServer.Dock = System.Windows.Forms.DockStyle.Top
        Me.gbServer.Location = New System.Drawing.Point(0, 6)
        Me.gbServer.Name = "gbServer"
        Me.gbServer.Size = New System.Drawing.Size(313, 148)
        Me.gbServer.TabIndex = 2
        Me.gbServer.Text = "Database"
        Me.gbServer.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'txtLocalDatabaseName
        '
        Me.txtLocalDatabaseName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLocalDatabaseName.Enabled = False
        Me.txtLocalDatabaseName.Location = New System.Drawing.Point(9, 116)
        Me.txtLocalDatabaseName.Name = "txtLocalDatabaseName"
        Me.txtLocalDatabaseName.Size = New System.Drawing.Size(294, 20)
        Me.txtLocalDatabaseName.TabIndex = 9
        Me.txtLocalDatabaseName.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 100)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Local database name:"
        '
        'txtDatabaseName
        '
        Me.txtDatabaseName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDatabaseName.Enabled = False
        Me.txtDatabaseName.Location = New System.Drawing.Point(9, 76)
        Me.txtDatabaseName.Name = "txtDatabaseName"
        Me.txtDatabaseName.Size = New System.Drawing.Size(294, 20)
        Me.txtDatabaseName.TabIndex = 7
        Me.txtDatabaseName.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtServerName
        '
        Me.txtServerName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtServerName.Enabled = False
        Me.txtServerName.Location = New System.Drawing.Point(9, 36)
        Me.txtServerName.Name = "txtServerName"
        Me.txtServerName.Size = New System.Drawing.Size(275, 20)
        Me.txtServerName.TabIndex = 5
        Me.txtServerName.Text = "http://sync.example/server"
        Me.txtServerName.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'btnHideServer
        '
        Me.btnHideServer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHideServer.ImageIndex = 1
        Me.btnHideServer.ImageList = Me.ImageList1
        Me.btnHideServer.Location = New System.Drawing.Point(288, 4)
        Me.btnHideServer.Name = "btnHideServer"
        Me.btnHideServer.Size = New System.Drawing.Size(19, 20)
        Me.btnHideServer.TabIndex = 1
        Me.btnHideServer.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "navigate_down2.ico")
        Me.ImageList1.Images.SetKeyName(1, "navigate_up2.ico")
        '
        'gbSeparator
        '
        Me.gbSeparator.BackColor = System.Drawing.Color.Transparent
        Me.gbSeparator.Dock = System.Windows.Forms.DockStyle.Top
        Me.gbSeparator.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.gbSeparator.Location = New System.Drawing.Point(0, 154)
        Me.gbSeparator.Name = "gbSeparator"
        Me.gbSeparator.Size = New System.Drawing.Size(313, 12)
        Me.gbSeparator.TabIndex = 1
        Me.gbSeparator.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'UiGroupBox4
        '
        Me.UiGroupBox4.BackColor = System.Drawing.Color.Transparent
        Me.UiGroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.UiGroupBox4.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.UiGroupBox4.Location = New System.Drawing.Point(0, 0)
        Me.UiGroupBox4.Name = "UiGroupBox4"
        Me.UiGroupBox4.Size = New System.Drawing.Size(313, 6)
        Me.UiGroupBox4.TabIndex = 0
        Me.UiGroupBox4.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'lnkEnableServerName
        '
        Me.lnkEnableServerName.AutoSize = True
        Me.lnkEnableServerName.Location = New System.Drawing.Point(285, 40)
        Me.lnkEnableServerName.Name = "lnkEnableServerName"
        Me.lnkEnableServerName.Size = New System.Drawing.Size(24, 13)
        Me.lnkEnableServerName.TabIndex = 6
        Me.lnkEnableServerName.TabStop = True
        Me.lnkEnableServerName.Text = "edit"
        '
        'Credentials
        '
        Me.Credentials.Dock = System.Windows.Forms.DockStyle.Top
        Me.Credentials.Location = New System.Drawing.Point(0, 166)
        Me.Credentials.Name = "Credentials"
        Me.Credentials.Size = New System.Drawing.Size(313, 87)
        Me.Credentials.TabIndex = 10
        '
        'LoginControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.Credentials)
        Me.Controls.Add(Me.btnTestConnection)
        Me.Controls.Add(Me.btnHideServer)
        Me.Controls.Add(Me.gbSeparator)
        Me.Controls.Add(Me.gbServer)
        Me.Controls.Add(Me.UiGroupBox4)
        Me.Name = "LoginControl"
        Me.Size = New System.Drawing.Size(313, 288)
        CType(Me.gbServer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbServer.ResumeLayout(False)
        Me.gbServer.PerformLayout()
        CType(Me.gbSeparator, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiGroupBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblServerName As System.Windows.Forms.Label
    Friend WithEvents lblDatabaseName As System.Windows.Forms.Label
    Friend WithEvents btnTestConnection As Janus.Windows.EditControls.UIButton
    Friend WithEvents gbServer As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents gbSeparator As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents btnHideServer As Janus.Windows.EditControls.UIButton
    Friend WithEvents UiGroupBox4 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents txtServerName As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtDatabaseName As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtLocalDatabaseName As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Credentials As UserPasswordControl
    Friend WithEvents lnkEnableServerName As System.Windows.Forms.LinkLabel

End Class
