<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChangeDriverDataControl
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
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.DecisionTeamMembersComboBox1 = New WellaBex.Application.DecisionTeamMembersComboBox()
        Me.txtUA = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.iudRank = New Janus.Windows.GridEX.EditControls.IntegerUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtDescription = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(44, 130)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Unique Advantage"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(65, 29)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(75, 13)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Team Member"
        '
        'DecisionTeamMembersComboBox1
        '
        Me.DecisionTeamMembersComboBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DecisionTeamMembersComboBox1.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.DecisionTeamMembersComboBox1.Location = New System.Drawing.Point(146, 25)
        Me.DecisionTeamMembersComboBox1.Name = "DecisionTeamMembersComboBox1"
        Me.DecisionTeamMembersComboBox1.SelectedTeamMemberId = New System.Guid("00000000-0000-0000-0000-000000000000")
        Me.DecisionTeamMembersComboBox1.Size = New System.Drawing.Size(265, 20)
        Me.DecisionTeamMembersComboBox1.Sorted = True
        Me.DecisionTeamMembersComboBox1.TabIndex = 1
        Me.DecisionTeamMembersComboBox1.VisualStyle = Janus.Windows.UI.VisualStyle.VisualStudio2005
        '
        'txtUA
        '
        Me.txtUA.AcceptsReturn = True
        Me.txtUA.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUA.Location = New System.Drawing.Point(146, 127)
        Me.txtUA.Multiline = True
        Me.txtUA.Name = "txtUA"
        Me.txtUA.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtUA.Size = New System.Drawing.Size(265, 44)
        Me.txtUA.TabIndex = 7
        Me.txtUA.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'iudRank
        '
        Me.iudRank.Location = New System.Drawing.Point(146, 101)
        Me.iudRank.Name = "iudRank"
        Me.iudRank.Size = New System.Drawing.Size(100, 20)
        Me.iudRank.TabIndex = 5
        Me.iudRank.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(107, 105)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(33, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Rank"
        '
        'txtDescription
        '
        Me.txtDescription.AcceptsReturn = True
        Me.txtDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Location = New System.Drawing.Point(146, 51)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtDescription.Size = New System.Drawing.Size(265, 44)
        Me.txtDescription.TabIndex = 3
        Me.txtDescription.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(80, 54)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Description"
        '
        'ChangeDriverDataControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.iudRank)
        Me.Controls.Add(Me.txtUA)
        Me.Controls.Add(Me.DecisionTeamMembersComboBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label8)
        Me.Name = "ChangeDriverDataControl"
        Me.Size = New System.Drawing.Size(525, 200)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents DecisionTeamMembersComboBox1 As Application.DecisionTeamMembersComboBox
    Friend WithEvents txtUA As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents iudRank As Janus.Windows.GridEX.EditControls.IntegerUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
