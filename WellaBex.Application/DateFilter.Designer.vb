<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DateFilter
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
        Me.btnOK = New Janus.Windows.EditControls.UIButton
        Me.grbBackground = New Janus.Windows.EditControls.UIGroupBox
        Me.groupSelectDateRange = New Janus.Windows.EditControls.UIGroupBox
        Me.dateMin = New Janus.Windows.CalendarCombo.CalendarCombo
        Me.Label2 = New System.Windows.Forms.Label
        Me.dateMax = New Janus.Windows.CalendarCombo.CalendarCombo
        Me.Label3 = New System.Windows.Forms.Label
        Me.uiOptionDates = New Janus.Windows.EditControls.UICheckBox
        Me.FlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel
        CType(Me.grbBackground, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbBackground.SuspendLayout()
        CType(Me.groupSelectDateRange, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupSelectDateRange.SuspendLayout()
        Me.FlowLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(3, 25)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(63, 17)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "Apply"
        Me.btnOK.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'grbBackground
        '
        Me.grbBackground.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.grbBackground.Controls.Add(Me.FlowLayoutPanel)
        Me.grbBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grbBackground.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.grbBackground.Location = New System.Drawing.Point(0, 0)
        Me.grbBackground.Name = "grbBackground"
        Me.grbBackground.Size = New System.Drawing.Size(158, 112)
        Me.grbBackground.TabIndex = 19
        Me.grbBackground.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'groupSelectDateRange
        '
        Me.groupSelectDateRange.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.groupSelectDateRange.Controls.Add(Me.dateMin)
        Me.groupSelectDateRange.Controls.Add(Me.Label2)
        Me.groupSelectDateRange.Controls.Add(Me.dateMax)
        Me.groupSelectDateRange.Controls.Add(Me.Label3)
        Me.groupSelectDateRange.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.groupSelectDateRange.Location = New System.Drawing.Point(3, 48)
        Me.groupSelectDateRange.Name = "groupSelectDateRange"
        Me.groupSelectDateRange.Size = New System.Drawing.Size(151, 56)
        Me.groupSelectDateRange.TabIndex = 2
        Me.groupSelectDateRange.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'dateMin
        '
        Me.dateMin.DropDownCalendar.FirstMonth = New Date(2006, 3, 1, 0, 0, 0, 0)
        Me.dateMin.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2007
        Me.dateMin.Location = New System.Drawing.Point(48, 2)
        Me.dateMin.Name = "dateMin"
        Me.dateMin.Size = New System.Drawing.Size(94, 20)
        Me.dateMin.TabIndex = 1
        Me.dateMin.Value = New Date(2002, 1, 18, 0, 0, 0, 0)
        Me.dateMin.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2007
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(5, 5)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Start:"
        '
        'dateMax
        '
        Me.dateMax.DropDownCalendar.FirstMonth = New Date(2006, 3, 1, 0, 0, 0, 0)
        Me.dateMax.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2007
        Me.dateMax.Location = New System.Drawing.Point(48, 28)
        Me.dateMax.Name = "dateMax"
        Me.dateMax.Size = New System.Drawing.Size(94, 20)
        Me.dateMax.TabIndex = 3
        Me.dateMax.Value = New Date(2002, 1, 18, 0, 0, 0, 0)
        Me.dateMax.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2007
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(5, 31)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "End:"
        '
        'uiOptionDates
        '
        Me.uiOptionDates.BackColor = System.Drawing.Color.Transparent
        Me.uiOptionDates.Checked = True
        Me.uiOptionDates.CheckState = System.Windows.Forms.CheckState.Checked
        Me.uiOptionDates.Location = New System.Drawing.Point(3, 3)
        Me.uiOptionDates.Name = "uiOptionDates"
        Me.uiOptionDates.Size = New System.Drawing.Size(136, 16)
        Me.uiOptionDates.TabIndex = 0
        Me.uiOptionDates.Text = "Restrict by date range"
        '
        'FlowLayoutPanel
        '
        Me.FlowLayoutPanel.BackColor = System.Drawing.Color.Transparent
        Me.FlowLayoutPanel.Controls.Add(Me.uiOptionDates)
        Me.FlowLayoutPanel.Controls.Add(Me.btnOK)
        Me.FlowLayoutPanel.Controls.Add(Me.groupSelectDateRange)
        Me.FlowLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.FlowLayoutPanel.Name = "FlowLayoutPanel"
        Me.FlowLayoutPanel.Size = New System.Drawing.Size(158, 112)
        Me.FlowLayoutPanel.TabIndex = 21
        '
        'DateFilter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grbBackground)
        Me.Name = "DateFilter"
        Me.Size = New System.Drawing.Size(158, 112)
        CType(Me.grbBackground, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbBackground.ResumeLayout(False)
        CType(Me.groupSelectDateRange, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupSelectDateRange.ResumeLayout(False)
        Me.groupSelectDateRange.PerformLayout()
        Me.FlowLayoutPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOK As Janus.Windows.EditControls.UIButton
    Friend WithEvents grbBackground As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents groupSelectDateRange As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents dateMin As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dateMax As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents uiOptionDates As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents FlowLayoutPanel As System.Windows.Forms.FlowLayoutPanel

End Class
