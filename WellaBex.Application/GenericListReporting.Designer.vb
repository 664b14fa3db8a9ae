<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class GenericListReporting
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not components Is Nothing Then components.Dispose()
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim groNewGroup As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Existing Reports", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewItem12 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("ActivityListReport", 0)
        Dim ListViewItem13 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Sample Report", 0)
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GenericListReporting))
        Me.gbSecondStep = New Janus.Windows.EditControls.UIGroupBox()
        Me.gbPopulate = New Janus.Windows.EditControls.UIGroupBox()
        Me.calendarStart = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.CalendarEnd = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblStartTime = New System.Windows.Forms.Label()
        Me.btnPrintReport = New Janus.Windows.EditControls.UIButton()
        Me.btnEditReport = New Janus.Windows.EditControls.UIButton()
        Me.btnDeletReport = New Janus.Windows.EditControls.UIButton()
        Me.btnNewReport = New Janus.Windows.EditControls.UIButton()
        Me.labelStep2 = New System.Windows.Forms.Label()
        Me.lvReports = New System.Windows.Forms.ListView()
        Me.lvImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.imgToolbar = New System.Windows.Forms.ImageList(Me.components)
        CType(Me.gbSecondStep, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbSecondStep.SuspendLayout()
        CType(Me.gbPopulate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbPopulate.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbSecondStep
        '
        Me.gbSecondStep.BackColor = System.Drawing.SystemColors.Control
        Me.gbSecondStep.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.gbSecondStep.Controls.Add(Me.gbPopulate)
        Me.gbSecondStep.Controls.Add(Me.btnPrintReport)
        Me.gbSecondStep.Controls.Add(Me.btnEditReport)
        Me.gbSecondStep.Controls.Add(Me.btnDeletReport)
        Me.gbSecondStep.Controls.Add(Me.btnNewReport)
        Me.gbSecondStep.Controls.Add(Me.labelStep2)
        Me.gbSecondStep.Controls.Add(Me.lvReports)
        Me.gbSecondStep.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbSecondStep.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.gbSecondStep.Location = New System.Drawing.Point(0, 0)
        Me.gbSecondStep.Name = "gbSecondStep"
        Me.gbSecondStep.Size = New System.Drawing.Size(592, 473)
        Me.gbSecondStep.TabIndex = 1
        Me.gbSecondStep.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'gbPopulate
        '
        Me.gbPopulate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbPopulate.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel2010
        Me.gbPopulate.Controls.Add(Me.calendarStart)
        Me.gbPopulate.Controls.Add(Me.CalendarEnd)
        Me.gbPopulate.Controls.Add(Me.Label1)
        Me.gbPopulate.Controls.Add(Me.lblStartTime)
        Me.gbPopulate.Location = New System.Drawing.Point(7, 384)
        Me.gbPopulate.Name = "gbPopulate"
        Me.gbPopulate.Size = New System.Drawing.Size(573, 49)
        Me.gbPopulate.TabIndex = 12
        Me.gbPopulate.Text = "Date Range"
        Me.gbPopulate.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'calendarStart
        '
        Me.calendarStart.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2003
        Me.calendarStart.Location = New System.Drawing.Point(46, 16)
        Me.calendarStart.Name = "calendarStart"
        Me.calendarStart.Size = New System.Drawing.Size(100, 20)
        Me.calendarStart.TabIndex = 1
        Me.calendarStart.Value = New Date(2008, 6, 16, 0, 0, 0, 0)
        Me.calendarStart.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2003
        '
        'CalendarEnd
        '
        Me.CalendarEnd.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2003
        Me.CalendarEnd.Location = New System.Drawing.Point(185, 16)
        Me.CalendarEnd.Name = "CalendarEnd"
        Me.CalendarEnd.Size = New System.Drawing.Size(100, 20)
        Me.CalendarEnd.TabIndex = 3
        Me.CalendarEnd.Value = New Date(2008, 6, 16, 0, 0, 0, 0)
        Me.CalendarEnd.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2003
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(157, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(23, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "To:"
        '
        'lblStartTime
        '
        Me.lblStartTime.AutoSize = True
        Me.lblStartTime.BackColor = System.Drawing.Color.Transparent
        Me.lblStartTime.Location = New System.Drawing.Point(10, 21)
        Me.lblStartTime.Name = "lblStartTime"
        Me.lblStartTime.Size = New System.Drawing.Size(33, 13)
        Me.lblStartTime.TabIndex = 7
        Me.lblStartTime.Text = "From:"
        '
        'btnPrintReport
        '
        Me.btnPrintReport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrintReport.ImageIndex = 3
        Me.btnPrintReport.Location = New System.Drawing.Point(463, 438)
        Me.btnPrintReport.Name = "btnPrintReport"
        Me.btnPrintReport.Size = New System.Drawing.Size(120, 25)
        Me.btnPrintReport.TabIndex = 5
        Me.btnPrintReport.Text = "Preview/Print"
        Me.btnPrintReport.VisualStyle = Janus.Windows.UI.VisualStyle.VS2005
        '
        'btnEditReport
        '
        Me.btnEditReport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnEditReport.Enabled = False
        Me.btnEditReport.ImageIndex = 11
        Me.btnEditReport.Location = New System.Drawing.Point(259, 438)
        Me.btnEditReport.Name = "btnEditReport"
        Me.btnEditReport.Size = New System.Drawing.Size(120, 25)
        Me.btnEditReport.TabIndex = 4
        Me.btnEditReport.Text = "Edit Report"
        Me.btnEditReport.VisualStyle = Janus.Windows.UI.VisualStyle.VS2005
        '
        'btnDeletReport
        '
        Me.btnDeletReport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDeletReport.Enabled = False
        Me.btnDeletReport.ImageIndex = 10
        Me.btnDeletReport.Location = New System.Drawing.Point(133, 438)
        Me.btnDeletReport.Name = "btnDeletReport"
        Me.btnDeletReport.Size = New System.Drawing.Size(120, 25)
        Me.btnDeletReport.TabIndex = 3
        Me.btnDeletReport.Text = "Delete Report"
        Me.btnDeletReport.VisualStyle = Janus.Windows.UI.VisualStyle.VS2005
        '
        'btnNewReport
        '
        Me.btnNewReport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnNewReport.ImageIndex = 9
        Me.btnNewReport.Location = New System.Drawing.Point(7, 438)
        Me.btnNewReport.Name = "btnNewReport"
        Me.btnNewReport.Size = New System.Drawing.Size(120, 25)
        Me.btnNewReport.TabIndex = 2
        Me.btnNewReport.Text = "New Report"
        Me.btnNewReport.VisualStyle = Janus.Windows.UI.VisualStyle.VS2005
        '
        'labelStep2
        '
        Me.labelStep2.AutoSize = True
        Me.labelStep2.BackColor = System.Drawing.Color.Transparent
        Me.labelStep2.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.labelStep2.Location = New System.Drawing.Point(10, 8)
        Me.labelStep2.Name = "labelStep2"
        Me.labelStep2.Size = New System.Drawing.Size(177, 18)
        Me.labelStep2.TabIndex = 0
        Me.labelStep2.Text = "Select and print report"
        '
        'lvReports
        '
        Me.lvReports.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.lvReports.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        groNewGroup.Header = "Existing Reports"
        groNewGroup.Name = "Reports"
        Me.lvReports.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {groNewGroup})
        Me.lvReports.HideSelection = False
        Me.lvReports.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem12, ListViewItem13})
        Me.lvReports.LabelEdit = True
        Me.lvReports.LargeImageList = Me.lvImageList
        Me.lvReports.Location = New System.Drawing.Point(7, 31)
        Me.lvReports.MultiSelect = False
        Me.lvReports.Name = "lvReports"
        Me.lvReports.ShowItemToolTips = True
        Me.lvReports.Size = New System.Drawing.Size(576, 347)
        Me.lvReports.SmallImageList = Me.lvImageList
        Me.lvReports.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvReports.TabIndex = 1
        Me.lvReports.TileSize = New System.Drawing.Size(250, 40)
        Me.lvReports.UseCompatibleStateImageBehavior = False
        Me.lvReports.View = System.Windows.Forms.View.List
        '
        'lvImageList
        '
        Me.lvImageList.ImageStream = CType(resources.GetObject("lvImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.lvImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.lvImageList.Images.SetKeyName(0, "document_text.ico")
        '
        'imgToolbar
        '
        Me.imgToolbar.ImageStream = CType(resources.GetObject("imgToolbar.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgToolbar.TransparentColor = System.Drawing.Color.Transparent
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
        'GenericListReporting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(592, 473)
        Me.Controls.Add(Me.gbSecondStep)
        Me.Location = New System.Drawing.Point(7, 390)
        Me.Name = "GenericListReporting"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Reporting"
        CType(Me.gbSecondStep, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbSecondStep.ResumeLayout(False)
        Me.gbSecondStep.PerformLayout()
        CType(Me.gbPopulate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbPopulate.ResumeLayout(False)
        Me.gbPopulate.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents gbSecondStep As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents btnPrintReport As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnEditReport As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnDeletReport As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnNewReport As Janus.Windows.EditControls.UIButton
    Friend WithEvents labelStep2 As System.Windows.Forms.Label
    Friend WithEvents lvReports As System.Windows.Forms.ListView
    Public WithEvents imgToolbar As System.Windows.Forms.ImageList
    Public WithEvents lvImageList As System.Windows.Forms.ImageList
    Friend WithEvents lblStartTime As System.Windows.Forms.Label
    Friend WithEvents CalendarEnd As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents calendarStart As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents gbPopulate As Janus.Windows.EditControls.UIGroupBox
End Class
