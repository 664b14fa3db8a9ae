''' <summary>
''' The fields of an action plan on ActionPlansDataForm: contact, plan type and start date, the
''' Build Plan button, and the plan's activities with Add / Remove buttons. The form binds the
''' fields and handles the buttons.
''' </summary>
Public Class ActionPlanDataControl
    Inherits SafeUserControl

    Friend WithEvents lblContact As System.Windows.Forms.Label
    Friend WithEvents cmbContact As ContactsComboBox
    Friend WithEvents lblActionPlan As System.Windows.Forms.Label
    Friend WithEvents cmbActionPlan As ActionPlanTypesComboBox
    Friend WithEvents lblStart As System.Windows.Forms.Label
    Friend WithEvents calendarStart As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents btnBuildPlan As Janus.Windows.EditControls.UIButton
    Friend WithEvents lblActivities As System.Windows.Forms.Label
    Friend WithEvents dgvActivities As WellaBex.WinControls.SafeGridEX
    Friend WithEvents btnAddActivity As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnRemoveActivity As Janus.Windows.EditControls.UIButton

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblContact = New System.Windows.Forms.Label()
        Me.cmbContact = New ContactsComboBox()
        Me.lblActionPlan = New System.Windows.Forms.Label()
        Me.cmbActionPlan = New ActionPlanTypesComboBox()
        Me.lblStart = New System.Windows.Forms.Label()
        Me.calendarStart = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.btnBuildPlan = New Janus.Windows.EditControls.UIButton()
        Me.lblActivities = New System.Windows.Forms.Label()
        Me.dgvActivities = New WellaBex.WinControls.SafeGridEX()
        Me.btnAddActivity = New Janus.Windows.EditControls.UIButton()
        Me.btnRemoveActivity = New Janus.Windows.EditControls.UIButton()
        CType(Me.dgvActivities, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblContact
        '
        Me.lblContact.AutoSize = True
        Me.lblContact.Location = New System.Drawing.Point(3, 11)
        Me.lblContact.Text = "Contact:"
        '
        'cmbContact
        '
        Me.cmbContact.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Me.cmbContact.Location = New System.Drawing.Point(90, 8)
        Me.cmbContact.Name = "cmbContact"
        Me.cmbContact.Size = New System.Drawing.Size(420, 20)
        Me.cmbContact.TabIndex = 0
        '
        'lblActionPlan
        '
        Me.lblActionPlan.AutoSize = True
        Me.lblActionPlan.Location = New System.Drawing.Point(3, 37)
        Me.lblActionPlan.Text = "Action plan:"
        '
        'cmbActionPlan
        '
        Me.cmbActionPlan.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Me.cmbActionPlan.Location = New System.Drawing.Point(90, 34)
        Me.cmbActionPlan.Name = "cmbActionPlan"
        Me.cmbActionPlan.Size = New System.Drawing.Size(420, 20)
        Me.cmbActionPlan.TabIndex = 1
        '
        'lblStart
        '
        Me.lblStart.AutoSize = True
        Me.lblStart.Location = New System.Drawing.Point(3, 63)
        Me.lblStart.Text = "Start date:"
        '
        'calendarStart
        '
        Me.calendarStart.Location = New System.Drawing.Point(90, 60)
        Me.calendarStart.Name = "calendarStart"
        Me.calendarStart.Size = New System.Drawing.Size(160, 20)
        Me.calendarStart.TabIndex = 2
        '
        'btnBuildPlan
        '
        Me.btnBuildPlan.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        Me.btnBuildPlan.Enabled = False
        Me.btnBuildPlan.Location = New System.Drawing.Point(420, 58)
        Me.btnBuildPlan.Name = "btnBuildPlan"
        Me.btnBuildPlan.Size = New System.Drawing.Size(90, 23)
        Me.btnBuildPlan.TabIndex = 3
        Me.btnBuildPlan.Text = "Build Plan"
        '
        'lblActivities
        '
        Me.lblActivities.AutoSize = True
        Me.lblActivities.Location = New System.Drawing.Point(3, 92)
        Me.lblActivities.Text = "Activities:"
        '
        'dgvActivities
        '
        Me.dgvActivities.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Me.dgvActivities.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.False
        Me.dgvActivities.GroupByBoxVisible = False
        Me.dgvActivities.Location = New System.Drawing.Point(6, 110)
        Me.dgvActivities.Name = "dgvActivities"
        Me.dgvActivities.Size = New System.Drawing.Size(504, 250)
        Me.dgvActivities.TabIndex = 4
        AddColumn("Name", "Regarding", 200)
        AddColumn("StartDate", "Start", 110)
        AddColumn("EndDate", "Due", 110)
        AddColumn("Status", "Status", 80)
        '
        'btnAddActivity
        '
        Me.btnAddActivity.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        Me.btnAddActivity.Location = New System.Drawing.Point(354, 366)
        Me.btnAddActivity.Name = "btnAddActivity"
        Me.btnAddActivity.Size = New System.Drawing.Size(75, 23)
        Me.btnAddActivity.TabIndex = 5
        Me.btnAddActivity.Text = "Add"
        '
        'btnRemoveActivity
        '
        Me.btnRemoveActivity.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        Me.btnRemoveActivity.Location = New System.Drawing.Point(435, 366)
        Me.btnRemoveActivity.Name = "btnRemoveActivity"
        Me.btnRemoveActivity.Size = New System.Drawing.Size(75, 23)
        Me.btnRemoveActivity.TabIndex = 6
        Me.btnRemoveActivity.Text = "Remove"
        '
        'ActionPlanDataControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblContact)
        Me.Controls.Add(Me.cmbContact)
        Me.Controls.Add(Me.lblActionPlan)
        Me.Controls.Add(Me.cmbActionPlan)
        Me.Controls.Add(Me.lblStart)
        Me.Controls.Add(Me.calendarStart)
        Me.Controls.Add(Me.btnBuildPlan)
        Me.Controls.Add(Me.lblActivities)
        Me.Controls.Add(Me.dgvActivities)
        Me.Controls.Add(Me.btnAddActivity)
        Me.Controls.Add(Me.btnRemoveActivity)
        Me.Name = "ActionPlanDataControl"
        Me.Size = New System.Drawing.Size(516, 395)
        CType(Me.dgvActivities, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Private Sub AddColumn(ByVal member As String, ByVal caption As String, ByVal width As Integer)
        Dim column As Janus.Windows.GridEX.GridEXColumn = Me.dgvActivities.RootTable.Columns.Add(member)
        column.Caption = caption
        column.Width = width
    End Sub

End Class
