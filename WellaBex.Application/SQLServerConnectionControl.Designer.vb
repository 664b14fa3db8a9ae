<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SQLServerConnectionControl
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
        Me.gbSqlServer = New Janus.Windows.EditControls.UIGroupBox()
        Me.rbSSPI = New Janus.Windows.EditControls.UIRadioButton()
        Me.rbSQLSecurity = New Janus.Windows.EditControls.UIRadioButton()
        Me.txtUserName = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtPassword = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.lblUserName = New System.Windows.Forms.Label()
        Me.cbxServerName = New Janus.Windows.EditControls.UIComboBox()
        Me.btnRefresh = New Janus.Windows.EditControls.UIButton()
        Me.lblServerName = New System.Windows.Forms.Label()
        Me.lblDatabaseName = New System.Windows.Forms.Label()
        Me.cbxDatabaseName = New Janus.Windows.EditControls.UIComboBox()
        Me.btnTestConnection = New Janus.Windows.EditControls.UIButton()
        CType(Me.gbSqlServer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbSqlServer.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbSqlServer
        '
        Me.gbSqlServer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbSqlServer.Controls.Add(Me.rbSSPI)
        Me.gbSqlServer.Controls.Add(Me.rbSQLSecurity)
        Me.gbSqlServer.Controls.Add(Me.txtUserName)
        Me.gbSqlServer.Controls.Add(Me.txtPassword)
        Me.gbSqlServer.Controls.Add(Me.lblPassword)
        Me.gbSqlServer.Controls.Add(Me.lblUserName)
        Me.gbSqlServer.Location = New System.Drawing.Point(3, 41)
        Me.gbSqlServer.Name = "gbSqlServer"
        Me.gbSqlServer.Size = New System.Drawing.Size(271, 115)
        Me.gbSqlServer.TabIndex = 3
        Me.gbSqlServer.Text = "Log on to the server"
        Me.gbSqlServer.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'rbSSPI
        '
        Me.rbSSPI.BackColor = System.Drawing.Color.Transparent
        Me.rbSSPI.Checked = True
        Me.rbSSPI.Location = New System.Drawing.Point(6, 18)
        Me.rbSSPI.Name = "rbSSPI"
        Me.rbSSPI.Size = New System.Drawing.Size(173, 17)
        Me.rbSSPI.TabIndex = 10
        Me.rbSSPI.TabStop = True
        Me.rbSSPI.Text = "Use Windows Integrated security"
        Me.rbSSPI.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'rbSQLSecurity
        '
        Me.rbSQLSecurity.BackColor = System.Drawing.Color.Transparent
        Me.rbSQLSecurity.Location = New System.Drawing.Point(6, 41)
        Me.rbSQLSecurity.Name = "rbSQLSecurity"
        Me.rbSQLSecurity.Size = New System.Drawing.Size(181, 17)
        Me.rbSQLSecurity.TabIndex = 11
        Me.rbSQLSecurity.TabStop = True
        Me.rbSQLSecurity.Text = "Use SQL user name and password"
        Me.rbSQLSecurity.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'txtUserName
        '
        Me.txtUserName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUserName.Enabled = False
        Me.txtUserName.Location = New System.Drawing.Point(99, 61)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(166, 20)
        Me.txtUserName.TabIndex = 12
        Me.txtUserName.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'txtPassword
        '
        Me.txtPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPassword.Enabled = False
        Me.txtPassword.Location = New System.Drawing.Point(99, 87)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(166, 20)
        Me.txtPassword.TabIndex = 13
        Me.txtPassword.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.BackColor = System.Drawing.Color.Transparent
        Me.lblPassword.Enabled = False
        Me.lblPassword.Location = New System.Drawing.Point(37, 90)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(56, 13)
        Me.lblPassword.TabIndex = 15
        Me.lblPassword.Text = "Password:"
        '
        'lblUserName
        '
        Me.lblUserName.AutoSize = True
        Me.lblUserName.BackColor = System.Drawing.Color.Transparent
        Me.lblUserName.Enabled = False
        Me.lblUserName.Location = New System.Drawing.Point(32, 64)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Size = New System.Drawing.Size(61, 13)
        Me.lblUserName.TabIndex = 14
        Me.lblUserName.Text = "User name:"
        '
        'cbxServerName
        '
        Me.cbxServerName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbxServerName.Location = New System.Drawing.Point(3, 16)
        Me.cbxServerName.Name = "cbxServerName"
        Me.cbxServerName.Size = New System.Drawing.Size(190, 20)
        Me.cbxServerName.TabIndex = 1
        Me.cbxServerName.Text = "Localhost"
        Me.cbxServerName.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnRefresh
        '
        Me.btnRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRefresh.Location = New System.Drawing.Point(199, 13)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(75, 24)
        Me.btnRefresh.TabIndex = 0
        Me.btnRefresh.Text = "Refresh"
        '
        'lblServerName
        '
        Me.lblServerName.AutoSize = True
        Me.lblServerName.Location = New System.Drawing.Point(3, 0)
        Me.lblServerName.Name = "lblServerName"
        Me.lblServerName.Size = New System.Drawing.Size(146, 13)
        Me.lblServerName.TabIndex = 4
        Me.lblServerName.Text = "Server name (enter or select):"
        '
        'lblDatabaseName
        '
        Me.lblDatabaseName.AutoSize = True
        Me.lblDatabaseName.BackColor = System.Drawing.Color.Transparent
        Me.lblDatabaseName.Location = New System.Drawing.Point(3, 163)
        Me.lblDatabaseName.Name = "lblDatabaseName"
        Me.lblDatabaseName.Size = New System.Drawing.Size(155, 13)
        Me.lblDatabaseName.TabIndex = 6
        Me.lblDatabaseName.Text = "Select or enter database name:"
        '
        'cbxDatabaseName
        '
        Me.cbxDatabaseName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbxDatabaseName.Location = New System.Drawing.Point(3, 179)
        Me.cbxDatabaseName.Name = "cbxDatabaseName"
        Me.cbxDatabaseName.Size = New System.Drawing.Size(271, 20)
        Me.cbxDatabaseName.TabIndex = 5
        Me.cbxDatabaseName.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnTestConnection
        '
        Me.btnTestConnection.Location = New System.Drawing.Point(3, 205)
        Me.btnTestConnection.Name = "btnTestConnection"
        Me.btnTestConnection.Size = New System.Drawing.Size(107, 24)
        Me.btnTestConnection.TabIndex = 7
        Me.btnTestConnection.Text = "Test Connection"
        '
        'SQLServerConnectionControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnTestConnection)
        Me.Controls.Add(Me.lblDatabaseName)
        Me.Controls.Add(Me.cbxDatabaseName)
        Me.Controls.Add(Me.lblServerName)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.cbxServerName)
        Me.Controls.Add(Me.gbSqlServer)
        Me.Name = "SQLServerConnectionControl"
        Me.Size = New System.Drawing.Size(277, 229)
        CType(Me.gbSqlServer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbSqlServer.ResumeLayout(False)
        Me.gbSqlServer.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents gbSqlServer As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents cbxServerName As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents btnRefresh As Janus.Windows.EditControls.UIButton
    Friend WithEvents lblServerName As System.Windows.Forms.Label
    Friend WithEvents rbSSPI As Janus.Windows.EditControls.UIRadioButton
    Friend WithEvents rbSQLSecurity As Janus.Windows.EditControls.UIRadioButton
    Friend WithEvents txtUserName As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtPassword As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents lblUserName As System.Windows.Forms.Label
    Friend WithEvents lblDatabaseName As System.Windows.Forms.Label
    Friend WithEvents cbxDatabaseName As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents btnTestConnection As Janus.Windows.EditControls.UIButton
End Class
