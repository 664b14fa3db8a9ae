<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UsersControl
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.UsersComboBox1 = New UsersComboBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(4, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "User:"
        '
        'UsersComboBox1
        '
        Me.UsersComboBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UsersComboBox1.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.UsersComboBox1.Location = New System.Drawing.Point(1, 2)
        Me.UsersComboBox1.Name = "UsersComboBox1"
        Me.UsersComboBox1.ShowIncludeAllSelector = False
        Me.UsersComboBox1.ShowNoChange = False
        Me.UsersComboBox1.ShowUsersMode = WellaBex.Application.ShowUsersMode.MyScope
        Me.UsersComboBox1.Size = New System.Drawing.Size(149, 20)
        Me.UsersComboBox1.TabIndex = 1
        Me.UsersComboBox1.Text = "TeamsComboBox1"
        Me.UsersComboBox1.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'UsersControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.UsersComboBox1)
        Me.Controls.Add(Me.Label1)
        Me.Name = "UsersControl"
        Me.Size = New System.Drawing.Size(150, 25)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents UsersComboBox1 As UsersComboBox

End Class
