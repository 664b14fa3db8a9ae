<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DecisionTeamMemberDataControl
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
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbAccount = New WellaBex.Application.AccountsComboBox
        Me.cmbDecisionRole = New WellaBex.Application.DecisionRolesComboBox
        Me.cmbContact = New WellaBex.Application.ContactsComboBox
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(104, 96)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(73, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Decision Role"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(133, 71)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(44, 13)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Contact"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(130, 44)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Account"
        '
        'cmbAccount
        '
        Me.cmbAccount.Location = New System.Drawing.Point(183, 41)
        Me.cmbAccount.Name = "cmbAccount"
        Me.cmbAccount.NullValueText = Nothing
        Me.cmbAccount.Size = New System.Drawing.Size(176, 20)
        Me.cmbAccount.Sorted = True
        Me.cmbAccount.TabIndex = 1
        Me.cmbAccount.TabStop = False
        '
        'cmbDecisionRole
        '
        Me.cmbDecisionRole.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbDecisionRole.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cmbDecisionRole.Location = New System.Drawing.Point(183, 93)
        Me.cmbDecisionRole.Name = "cmbDecisionRole"
        Me.cmbDecisionRole.Size = New System.Drawing.Size(215, 20)
        Me.cmbDecisionRole.TabIndex = 5
        Me.cmbDecisionRole.VisualStyle = CType(5, Janus.Windows.UI.VisualStyle)
        '
        'cmbContact
        '
        Me.cmbContact.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbContact.Location = New System.Drawing.Point(183, 67)
        Me.cmbContact.Name = "cmbContact"
        Me.cmbContact.NullValueText = Nothing
        Me.cmbContact.Size = New System.Drawing.Size(215, 20)
        Me.cmbContact.Sorted = True
        Me.cmbContact.TabIndex = 3
        Me.cmbContact.TabStop = False
        '
        'DecisionTeamMemberDataControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbAccount)
        Me.Controls.Add(Me.cmbDecisionRole)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.cmbContact)
        Me.Name = "DecisionTeamMemberDataControl"
        Me.Size = New System.Drawing.Size(525, 200)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmbDecisionRole As WellaBex.Application.DecisionRolesComboBox
    Friend WithEvents cmbContact As WellaBex.Application.ContactsComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbAccount As WellaBex.Application.AccountsComboBox

End Class
