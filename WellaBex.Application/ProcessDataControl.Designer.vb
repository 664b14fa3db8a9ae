Imports Janus.Windows.GridEX.EditControls
Imports Janus.Windows.CalendarCombo

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProcessDataControl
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
        Me.txtStepName = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.calendarStartDate = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.calendarEndDate = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(97, 133)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "End Date"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(74, 42)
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
        Me.DecisionTeamMembersComboBox1.Location = New System.Drawing.Point(155, 38)
        Me.DecisionTeamMembersComboBox1.Name = "DecisionTeamMembersComboBox1"
        Me.DecisionTeamMembersComboBox1.SelectedTeamMemberId = System.Guid.Parse("00000000-0000-0000-0000-000000000000")
        Me.DecisionTeamMembersComboBox1.Size = New System.Drawing.Size(265, 20)
        Me.DecisionTeamMembersComboBox1.Sorted = True
        Me.DecisionTeamMembersComboBox1.TabIndex = 1
        Me.DecisionTeamMembersComboBox1.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'txtStepName
        '
        Me.txtStepName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtStepName.Location = New System.Drawing.Point(155, 64)
        Me.txtStepName.Name = "txtStepName"
        Me.txtStepName.Size = New System.Drawing.Size(265, 20)
        Me.txtStepName.TabIndex = 3
        Me.txtStepName.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(89, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Step Name"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(94, 107)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Start Date"
        '
        'calendarStartDate
        '
        Me.calendarStartDate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.calendarStartDate.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2010
        Me.calendarStartDate.Location = New System.Drawing.Point(155, 103)
        Me.calendarStartDate.Name = "calendarStartDate"
        Me.calendarStartDate.Size = New System.Drawing.Size(265, 20)
        Me.calendarStartDate.TabIndex = 5
        Me.calendarStartDate.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2010
        '
        'calendarEndDate
        '
        Me.calendarEndDate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.calendarEndDate.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2010
        Me.calendarEndDate.Location = New System.Drawing.Point(155, 129)
        Me.calendarEndDate.Name = "calendarEndDate"
        Me.calendarEndDate.Size = New System.Drawing.Size(265, 20)
        Me.calendarEndDate.TabIndex = 7
        Me.calendarEndDate.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2010
        '
        'ProcessDataControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.calendarEndDate)
        Me.Controls.Add(Me.calendarStartDate)
        Me.Controls.Add(Me.txtStepName)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DecisionTeamMembersComboBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label8)
        Me.Name = "ProcessDataControl"
        Me.Size = New System.Drawing.Size(525, 200)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents DecisionTeamMembersComboBox1 As DecisionTeamMembersComboBox
    Friend WithEvents txtStepName As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents calendarStartDate As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents calendarEndDate As Janus.Windows.CalendarCombo.CalendarCombo

End Class
