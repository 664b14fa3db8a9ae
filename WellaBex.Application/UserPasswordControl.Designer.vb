<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserPasswordControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.gbFrame = New Janus.Windows.EditControls.UIGroupBox
        Me.txtUserName = New Janus.Windows.GridEX.EditControls.EditBox
        Me.txtPassword = New Janus.Windows.GridEX.EditControls.EditBox
        Me.lblPassword = New System.Windows.Forms.Label
        Me.lblUserName = New System.Windows.Forms.Label
        CType(Me.gbFrame, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbFrame.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbFrame
        '
        Me.gbFrame.BackColor = System.Drawing.Color.Transparent
        Me.gbFrame.Controls.Add(Me.txtUserName)
        Me.gbFrame.Controls.Add(Me.txtPassword)
        Me.gbFrame.Controls.Add(Me.lblPassword)
        Me.gbFrame.Controls.Add(Me.lblUserName)
        Me.gbFrame.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbFrame.Location = New System.Drawing.Point(0, 0)
        Me.gbFrame.Name = "gbFrame"
        Me.gbFrame.Size = New System.Drawing.Size(346, 87)
        Me.gbFrame.TabIndex = 3
        Me.gbFrame.Text = "Login"
        Me.gbFrame.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'txtUserName
        '
        Me.txtUserName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUserName.Location = New System.Drawing.Point(81, 22)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(241, 20)
        Me.txtUserName.TabIndex = 1
        Me.txtUserName.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtPassword
        '
        Me.txtPassword.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPassword.Location = New System.Drawing.Point(81, 50)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(241, 20)
        Me.txtPassword.TabIndex = 3
        Me.txtPassword.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(19, 53)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(56, 13)
        Me.lblPassword.TabIndex = 2
        Me.lblPassword.Text = "Password:"
        '
        'lblUserName
        '
        Me.lblUserName.AutoSize = True
        Me.lblUserName.Location = New System.Drawing.Point(14, 25)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.Size = New System.Drawing.Size(61, 13)
        Me.lblUserName.TabIndex = 0
        Me.lblUserName.Text = "User name:"
        '
        'UserPasswordControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gbFrame)
        Me.Name = "UserPasswordControl"
        Me.Size = New System.Drawing.Size(346, 87)
        CType(Me.gbFrame, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbFrame.ResumeLayout(False)
        Me.gbFrame.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbFrame As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents txtUserName As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtPassword As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents lblUserName As System.Windows.Forms.Label

End Class
