<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectUsers
    Inherits SafeUserControl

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
        Me.cbUsers = New System.Windows.Forms.CheckedListBox()
        Me.chkAllUsers = New Janus.Windows.EditControls.UICheckBox()
        Me.chkIncludeInactive = New Janus.Windows.EditControls.UICheckBox()
        Me.SuspendLayout()
        '
        'cbUsers
        '
        Me.cbUsers.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cbUsers.CheckOnClick = True
        Me.cbUsers.Enabled = False
        Me.cbUsers.FormattingEnabled = True
        Me.cbUsers.Location = New System.Drawing.Point(6, 26)
        Me.cbUsers.Margin = New System.Windows.Forms.Padding(0)
        Me.cbUsers.Name = "cbUsers"
        Me.cbUsers.Size = New System.Drawing.Size(167, 124)
        Me.cbUsers.TabIndex = 24
        '
        'chkAllUsers
        '
        Me.chkAllUsers.BackColor = System.Drawing.Color.Transparent
        Me.chkAllUsers.Checked = True
        Me.chkAllUsers.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAllUsers.Location = New System.Drawing.Point(6, 3)
        Me.chkAllUsers.Name = "chkAllUsers"
        Me.chkAllUsers.Size = New System.Drawing.Size(70, 18)
        Me.chkAllUsers.TabIndex = 23
        Me.chkAllUsers.Text = "All Users"
        Me.chkAllUsers.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'chkIncludeInactive
        '
        Me.chkIncludeInactive.AutoSize = True
        Me.chkIncludeInactive.BackColor = System.Drawing.Color.Transparent
        Me.chkIncludeInactive.Location = New System.Drawing.Point(82, 3)
        Me.chkIncludeInactive.Name = "chkIncludeInactive"
        Me.chkIncludeInactive.Size = New System.Drawing.Size(107, 17)
        Me.chkIncludeInactive.TabIndex = 23
        Me.chkIncludeInactive.Text = "Show deactivated"
        Me.chkIncludeInactive.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'SelectUsers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cbUsers)
        Me.Controls.Add(Me.chkIncludeInactive)
        Me.Controls.Add(Me.chkAllUsers)
        Me.Name = "SelectUsers"
        Me.Size = New System.Drawing.Size(173, 150)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cbUsers As System.Windows.Forms.CheckedListBox
    Friend WithEvents chkAllUsers As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkIncludeInactive As Janus.Windows.EditControls.UICheckBox

End Class
