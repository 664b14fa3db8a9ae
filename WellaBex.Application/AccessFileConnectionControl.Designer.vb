<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class AccessFileConnectionControl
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
        Me.btnTestConnection = New Janus.Windows.EditControls.UIButton
        Me.lblServerName = New System.Windows.Forms.Label
        Me.gbSqlServer = New Janus.Windows.EditControls.UIGroupBox
        Me.txtUserName = New Janus.Windows.GridEX.EditControls.EditBox
        Me.txtPassword = New Janus.Windows.GridEX.EditControls.EditBox
        Me.lblPassword = New System.Windows.Forms.Label
        Me.lblUserName = New System.Windows.Forms.Label
        Me.txtDatabaseFileName = New Janus.Windows.GridEX.EditControls.EditBox
        Me.btnBrowse = New Janus.Windows.EditControls.UIButton
        CType(Me.gbSqlServer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbSqlServer.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnTestConnection
        '
        Me.btnTestConnection.Location = New System.Drawing.Point(3, 205)
        Me.btnTestConnection.Name = "btnTestConnection"
        Me.btnTestConnection.Size = New System.Drawing.Size(107, 24)
        Me.btnTestConnection.TabIndex = 14
        Me.btnTestConnection.Text = "Test Connection"
        '
        'lblServerName
        '
        Me.lblServerName.AutoSize = True
        Me.lblServerName.BackColor = System.Drawing.Color.Transparent
        Me.lblServerName.Location = New System.Drawing.Point(3, 0)
        Me.lblServerName.Name = "lblServerName"
        Me.lblServerName.Size = New System.Drawing.Size(90, 13)
        Me.lblServerName.TabIndex = 11
        Me.lblServerName.Text = "Access file name:"
        '
        'gbSqlServer
        '
        Me.gbSqlServer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbSqlServer.Controls.Add(Me.txtUserName)
        Me.gbSqlServer.Controls.Add(Me.txtPassword)
        Me.gbSqlServer.Controls.Add(Me.lblPassword)
        Me.gbSqlServer.Controls.Add(Me.lblUserName)
        Me.gbSqlServer.Location = New System.Drawing.Point(3, 43)
        Me.gbSqlServer.Name = "gbSqlServer"
        Me.gbSqlServer.Size = New System.Drawing.Size(265, 92)
        Me.gbSqlServer.TabIndex = 10
        Me.gbSqlServer.Text = "Log on to the database file"
        Me.gbSqlServer.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'txtUserName
        '
        Me.txtUserName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUserName.Location = New System.Drawing.Point(88, 27)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(160, 20)
        Me.txtUserName.TabIndex = 12
        Me.txtUserName.Text = "Admin"
        Me.txtUserName.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtPassword
        '
        Me.txtPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPassword.Location = New System.Drawing.Point(88, 53)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(160, 20)
        Me.txtPassword.TabIndex = 13
        Me.txtPassword.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.BackColor = System.Drawing.Color.Transparent
        Me.lblPassword.Location = New System.Drawing.Point(26, 56)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(56, 13)
        Me.lblPassword.TabIndex = 15
        Me.lblPassword.Text = "Password:"
        '
        'lblUserName
        '
        Me.lblUserName.AutoSize = True
        Me.lblUserName.BackColor = System.Drawing.Color.Transparent
        Me.lblUserName.Location = New System.Drawing.Point(21, 30)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Size = New System.Drawing.Size(61, 13)
        Me.lblUserName.TabIndex = 14
        Me.lblUserName.Text = "User name:"
        '
        'txtDatabaseFileName
        '
        Me.txtDatabaseFileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDatabaseFileName.Location = New System.Drawing.Point(3, 17)
        Me.txtDatabaseFileName.Name = "txtDatabaseFileName"
        Me.txtDatabaseFileName.Size = New System.Drawing.Size(184, 20)
        Me.txtDatabaseFileName.TabIndex = 16
        Me.txtDatabaseFileName.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'btnBrowse
        '
        Me.btnBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowse.Location = New System.Drawing.Point(193, 14)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(75, 24)
        Me.btnBrowse.TabIndex = 15
        Me.btnBrowse.Text = "Browse"
        '
        'AccessFileConnectionControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtDatabaseFileName)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.btnTestConnection)
        Me.Controls.Add(Me.lblServerName)
        Me.Controls.Add(Me.gbSqlServer)
        Me.Name = "AccessFileConnectionControl"
        Me.Size = New System.Drawing.Size(271, 229)
        CType(Me.gbSqlServer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbSqlServer.ResumeLayout(False)
        Me.gbSqlServer.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnTestConnection As Janus.Windows.EditControls.UIButton
    Friend WithEvents lblServerName As System.Windows.Forms.Label
    Friend WithEvents gbSqlServer As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents txtUserName As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtPassword As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents lblUserName As System.Windows.Forms.Label
    Friend WithEvents txtDatabaseFileName As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents btnBrowse As Janus.Windows.EditControls.UIButton

End Class
