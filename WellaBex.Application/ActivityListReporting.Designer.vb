Partial Class ActivityListReporting
    Inherits WellaBex.Application.BaseReportForm

    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ActivityListReporting))
        Me.gbDateRange = New Janus.Windows.EditControls.UIGroupBox()
        Me.btnSelectRange = New Janus.Windows.EditControls.UIButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.calendarTo = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.calendarFrom = New Janus.Windows.CalendarCombo.CalendarCombo()
        CType(Me.GridEX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Wizard1.SuspendLayout()
        Me.wpFirstStep.SuspendLayout()
        CType(Me.gbData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbData.SuspendLayout()
        CType(Me.gbDateRange, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbDateRange.SuspendLayout()
        Me.SuspendLayout()
        '
        'GridEX
        '
        Me.GridEX.SelectedFormatStyle.BackColorAlphaMode = Janus.Windows.GridEX.AlphaMode.Opaque
        Me.GridEX.WatermarkImage.Alpha = 30
        Me.GridEX.WatermarkImage.Size = New System.Drawing.Size(128, 128)
        Me.GridEX.WatermarkImage.WashMode = Janus.Windows.GridEX.WashMode.UseWashColor
        '
        'imgToolbar
        '
        Me.imgToolbar.ImageStream = CType(resources.GetObject("imgToolbar.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgToolbar.Images.SetKeyName(0, "")
        Me.imgToolbar.Images.SetKeyName(1, "")
        Me.imgToolbar.Images.SetKeyName(2, "Filter.ico")
        Me.imgToolbar.Images.SetKeyName(3, "printer.ico")
        Me.imgToolbar.Images.SetKeyName(4, "view.ico")
        Me.imgToolbar.Images.SetKeyName(5, "export1.ico")
        Me.imgToolbar.Images.SetKeyName(6, "refresh.ico")
        Me.imgToolbar.Images.SetKeyName(7, "pdf.gif")
        Me.imgToolbar.Images.SetKeyName(8, "16.16.04.EXCEL.EXE.00010.ico")
        Me.imgToolbar.Images.SetKeyName(9, "add16.ico")
        Me.imgToolbar.Images.SetKeyName(10, "delete16.ico")
        Me.imgToolbar.Images.SetKeyName(11, "pencil16.ico")
        '
        'Wizard1
        '
        Me.Wizard1.Controls.SetChildIndex(Me.wpSecondStep, 0)
        Me.Wizard1.Controls.SetChildIndex(Me.wpFirstStep, 0)
        '
        'wpFirstStep
        '
        Me.wpFirstStep.Controls.Add(Me.gbDateRange)
        Me.wpFirstStep.Controls.SetChildIndex(Me.gbData, 0)
        Me.wpFirstStep.Controls.SetChildIndex(Me.gbDateRange, 0)
        '
        'lvImageList
        '
        Me.lvImageList.ImageStream = CType(resources.GetObject("lvImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.lvImageList.Images.SetKeyName(0, "document_text.ico")
        '
        'gbDateRange
        '
        Me.gbDateRange.BackColor = System.Drawing.Color.Transparent
        Me.gbDateRange.Controls.Add(Me.btnSelectRange)
        Me.gbDateRange.Controls.Add(Me.Label3)
        Me.gbDateRange.Controls.Add(Me.Label2)
        Me.gbDateRange.Controls.Add(Me.calendarTo)
        Me.gbDateRange.Controls.Add(Me.calendarFrom)
        Me.gbDateRange.Location = New System.Drawing.Point(7, 369)
        Me.gbDateRange.Name = "gbDateRange"
        Me.gbDateRange.Size = New System.Drawing.Size(413, 43)
        Me.gbDateRange.TabIndex = 4
        Me.gbDateRange.Text = "Date Range"
        Me.gbDateRange.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2010
        '
        'btnSelectRange
        '
        Me.btnSelectRange.ImageIndex = 4
        Me.btnSelectRange.ImageList = Me.imgToolbar
        Me.btnSelectRange.Location = New System.Drawing.Point(287, 12)
        Me.btnSelectRange.Name = "btnSelectRange"
        Me.btnSelectRange.Size = New System.Drawing.Size(120, 25)
        Me.btnSelectRange.TabIndex = 4
        Me.btnSelectRange.Text = "Select"
        Me.btnSelectRange.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(152, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(23, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "To:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(33, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "From:"
        '
        'calendarTo
        '
        Me.calendarTo.DropDownCalendar.Name = ""
        Me.calendarTo.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2010
        Me.calendarTo.Location = New System.Drawing.Point(181, 15)
        Me.calendarTo.Name = "calendarTo"
        Me.calendarTo.Size = New System.Drawing.Size(100, 20)
        Me.calendarTo.TabIndex = 3
        Me.calendarTo.Value = New Date(2008, 6, 16, 0, 0, 0, 0)
        Me.calendarTo.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2010
        '
        'calendarFrom
        '
        Me.calendarFrom.DropDownCalendar.Name = ""
        Me.calendarFrom.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2010
        Me.calendarFrom.Location = New System.Drawing.Point(46, 15)
        Me.calendarFrom.Name = "calendarFrom"
        Me.calendarFrom.Size = New System.Drawing.Size(100, 20)
        Me.calendarFrom.TabIndex = 1
        Me.calendarFrom.Value = New Date(2008, 6, 16, 0, 0, 0, 0)
        Me.calendarFrom.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2010
        '
        'ActivityListReporting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(584, 464)
        Me.Name = "NewActivityListReport"
        Me.Text = "Reporting - Activity List"
        CType(Me.GridEX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Wizard1.ResumeLayout(False)
        Me.wpFirstStep.ResumeLayout(False)
        Me.wpFirstStep.PerformLayout()
        CType(Me.gbData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbData.ResumeLayout(False)
        CType(Me.gbDateRange, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbDateRange.ResumeLayout(False)
        Me.gbDateRange.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents calendarFrom As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents calendarTo As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnSelectRange As Janus.Windows.EditControls.UIButton
    Friend WithEvents gbDateRange As Janus.Windows.EditControls.UIGroupBox
End Class
