<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QuotationReportForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim listViewGroup2 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Existing Reports", System.Windows.Forms.HorizontalAlignment.Left)
        Dim listViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("ActivityListReport", 0)
        Dim listViewItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Sample Report", 0)
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(QuotationReportForm))
        Me.imgToolbar = New System.Windows.Forms.ImageList(Me.components)
        Me.lvImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.btnPrintReport = New Janus.Windows.EditControls.UIButton()
        Me.btnEditReport = New Janus.Windows.EditControls.UIButton()
        Me.btnDeletReport = New Janus.Windows.EditControls.UIButton()
        Me.btnNewReport = New Janus.Windows.EditControls.UIButton()
        Me.labelStep2 = New System.Windows.Forms.Label()
        Me.lvReports = New System.Windows.Forms.ListView()
        Me.gbBackground = New Janus.Windows.EditControls.UIGroupBox()
        Me.txtZip = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtState = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtCity = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtAddress2 = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnPDF = New Janus.Windows.EditControls.UIButton()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtPhone = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtAddress = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtCompany = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.gbBackground, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbBackground.SuspendLayout()
        Me.SuspendLayout()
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
        Me.imgToolbar.Images.SetKeyName(12, "icn-pdf.ico")
        '
        'lvImageList
        '
        Me.lvImageList.ImageStream = CType(resources.GetObject("lvImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.lvImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.lvImageList.Images.SetKeyName(0, "document_text.ico")
        '
        'btnPrintReport
        '
        Me.btnPrintReport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrintReport.Enabled = False
        Me.btnPrintReport.ImageIndex = 3
        Me.btnPrintReport.ImageList = Me.imgToolbar
        Me.btnPrintReport.Location = New System.Drawing.Point(500, 420)
        Me.btnPrintReport.Name = "btnPrintReport"
        Me.btnPrintReport.Size = New System.Drawing.Size(97, 25)
        Me.btnPrintReport.TabIndex = 25
        Me.btnPrintReport.Text = "Preview/Print"
        Me.btnPrintReport.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'btnEditReport
        '
        Me.btnEditReport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnEditReport.Enabled = False
        Me.btnEditReport.ImageIndex = 11
        Me.btnEditReport.ImageList = Me.imgToolbar
        Me.btnEditReport.Location = New System.Drawing.Point(218, 420)
        Me.btnEditReport.Name = "btnEditReport"
        Me.btnEditReport.Size = New System.Drawing.Size(97, 25)
        Me.btnEditReport.TabIndex = 23
        Me.btnEditReport.Text = "Edit Report"
        Me.btnEditReport.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'btnDeletReport
        '
        Me.btnDeletReport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDeletReport.Enabled = False
        Me.btnDeletReport.ImageIndex = 10
        Me.btnDeletReport.ImageList = Me.imgToolbar
        Me.btnDeletReport.Location = New System.Drawing.Point(115, 420)
        Me.btnDeletReport.Name = "btnDeletReport"
        Me.btnDeletReport.Size = New System.Drawing.Size(97, 25)
        Me.btnDeletReport.TabIndex = 22
        Me.btnDeletReport.Text = "Delete Report"
        Me.btnDeletReport.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'btnNewReport
        '
        Me.btnNewReport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnNewReport.ImageIndex = 9
        Me.btnNewReport.ImageList = Me.imgToolbar
        Me.btnNewReport.Location = New System.Drawing.Point(12, 420)
        Me.btnNewReport.Name = "btnNewReport"
        Me.btnNewReport.Size = New System.Drawing.Size(97, 25)
        Me.btnNewReport.TabIndex = 21
        Me.btnNewReport.Text = "New Report"
        Me.btnNewReport.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'labelStep2
        '
        Me.labelStep2.AutoSize = True
        Me.labelStep2.BackColor = System.Drawing.Color.Transparent
        Me.labelStep2.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.labelStep2.Location = New System.Drawing.Point(13, 173)
        Me.labelStep2.Name = "labelStep2"
        Me.labelStep2.Size = New System.Drawing.Size(110, 18)
        Me.labelStep2.TabIndex = 19
        Me.labelStep2.Text = "Select Report"
        '
        'lvReports
        '
        Me.lvReports.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        listViewGroup2.Header = "Existing Reports"
        listViewGroup2.Name = "Reports"
        Me.lvReports.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {listViewGroup2})
        Me.lvReports.HideSelection = False
        Me.lvReports.Items.AddRange(New System.Windows.Forms.ListViewItem() {listViewItem1, listViewItem2})
        Me.lvReports.LabelEdit = True
        Me.lvReports.LargeImageList = Me.lvImageList
        Me.lvReports.Location = New System.Drawing.Point(12, 194)
        Me.lvReports.MultiSelect = False
        Me.lvReports.Name = "lvReports"
        Me.lvReports.ShowItemToolTips = True
        Me.lvReports.Size = New System.Drawing.Size(585, 215)
        Me.lvReports.SmallImageList = Me.lvImageList
        Me.lvReports.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvReports.TabIndex = 20
        Me.lvReports.TileSize = New System.Drawing.Size(250, 40)
        Me.lvReports.UseCompatibleStateImageBehavior = False
        Me.lvReports.View = System.Windows.Forms.View.Tile
        '
        'gbBackground
        '
        Me.gbBackground.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.gbBackground.Controls.Add(Me.txtZip)
        Me.gbBackground.Controls.Add(Me.Label10)
        Me.gbBackground.Controls.Add(Me.txtState)
        Me.gbBackground.Controls.Add(Me.Label9)
        Me.gbBackground.Controls.Add(Me.txtCity)
        Me.gbBackground.Controls.Add(Me.Label8)
        Me.gbBackground.Controls.Add(Me.txtAddress2)
        Me.gbBackground.Controls.Add(Me.Label7)
        Me.gbBackground.Controls.Add(Me.btnPDF)
        Me.gbBackground.Controls.Add(Me.txtEmail)
        Me.gbBackground.Controls.Add(Me.Label6)
        Me.gbBackground.Controls.Add(Me.txtPhone)
        Me.gbBackground.Controls.Add(Me.Label5)
        Me.gbBackground.Controls.Add(Me.txtAddress)
        Me.gbBackground.Controls.Add(Me.Label4)
        Me.gbBackground.Controls.Add(Me.txtName)
        Me.gbBackground.Controls.Add(Me.Label3)
        Me.gbBackground.Controls.Add(Me.txtCompany)
        Me.gbBackground.Controls.Add(Me.Label2)
        Me.gbBackground.Controls.Add(Me.Label1)
        Me.gbBackground.Controls.Add(Me.btnPrintReport)
        Me.gbBackground.Controls.Add(Me.btnEditReport)
        Me.gbBackground.Controls.Add(Me.lvReports)
        Me.gbBackground.Controls.Add(Me.btnDeletReport)
        Me.gbBackground.Controls.Add(Me.labelStep2)
        Me.gbBackground.Controls.Add(Me.btnNewReport)
        Me.gbBackground.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbBackground.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.gbBackground.Location = New System.Drawing.Point(0, 0)
        Me.gbBackground.Name = "gbBackground"
        Me.gbBackground.Size = New System.Drawing.Size(609, 457)
        Me.gbBackground.TabIndex = 0
        Me.gbBackground.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'txtZip
        '
        Me.txtZip.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtZip.Location = New System.Drawing.Point(537, 138)
        Me.txtZip.Name = "txtZip"
        Me.txtZip.Size = New System.Drawing.Size(60, 20)
        Me.txtZip.TabIndex = 18
        '
        'Label10
        '
        Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(534, 122)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(39, 13)
        Me.Label10.TabIndex = 17
        Me.Label10.Text = "My Zip"
        '
        'txtState
        '
        Me.txtState.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtState.Location = New System.Drawing.Point(485, 138)
        Me.txtState.Name = "txtState"
        Me.txtState.Size = New System.Drawing.Size(46, 20)
        Me.txtState.TabIndex = 16
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Location = New System.Drawing.Point(482, 122)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(49, 13)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "My State"
        '
        'txtCity
        '
        Me.txtCity.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCity.Location = New System.Drawing.Point(333, 138)
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(146, 20)
        Me.txtCity.TabIndex = 14
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(330, 122)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(41, 13)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "My City"
        '
        'txtAddress2
        '
        Me.txtAddress2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAddress2.Location = New System.Drawing.Point(333, 99)
        Me.txtAddress2.Name = "txtAddress2"
        Me.txtAddress2.Size = New System.Drawing.Size(264, 20)
        Me.txtAddress2.TabIndex = 12
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(330, 83)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(71, 13)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "My Address 2"
        '
        'btnPDF
        '
        Me.btnPDF.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPDF.Enabled = False
        Me.btnPDF.ImageIndex = 12
        Me.btnPDF.ImageList = Me.imgToolbar
        Me.btnPDF.Location = New System.Drawing.Point(420, 420)
        Me.btnPDF.Name = "btnPDF"
        Me.btnPDF.Size = New System.Drawing.Size(74, 25)
        Me.btnPDF.TabIndex = 24
        Me.btnPDF.Text = "To Email"
        Me.btnPDF.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'txtEmail
        '
        Me.txtEmail.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEmail.Location = New System.Drawing.Point(166, 138)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(150, 20)
        Me.txtEmail.TabIndex = 8
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(163, 122)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(52, 13)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "My E-mail"
        '
        'txtPhone
        '
        Me.txtPhone.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPhone.Location = New System.Drawing.Point(16, 138)
        Me.txtPhone.Name = "txtPhone"
        Me.txtPhone.Size = New System.Drawing.Size(144, 20)
        Me.txtPhone.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(13, 122)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(55, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "My Phone"
        '
        'txtAddress
        '
        Me.txtAddress.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAddress.Location = New System.Drawing.Point(333, 60)
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(264, 20)
        Me.txtAddress.TabIndex = 10
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(330, 44)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(62, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "My Address"
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(16, 99)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(300, 20)
        Me.txtName.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(13, 83)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "My Name"
        '
        'txtCompany
        '
        Me.txtCompany.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCompany.Location = New System.Drawing.Point(16, 60)
        Me.txtCompany.Name = "txtCompany"
        Me.txtCompany.Size = New System.Drawing.Size(300, 20)
        Me.txtCompany.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(13, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "My Company"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(123, 18)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "My Information"
        '
        'QuotationReportForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(609, 457)
        Me.Controls.Add(Me.gbBackground)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(600, 400)
        Me.Name = "QuotationReportForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Reporting"
        CType(Me.gbBackground, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbBackground.ResumeLayout(False)
        Me.gbBackground.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents labelStep2 As System.Windows.Forms.Label
    Friend WithEvents btnEditReport As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnDeletReport As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnNewReport As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnPrintReport As Janus.Windows.EditControls.UIButton
    Friend WithEvents lvReports As System.Windows.Forms.ListView
    Public WithEvents imgToolbar As System.Windows.Forms.ImageList
    Public WithEvents lvImageList As System.Windows.Forms.ImageList
    Friend WithEvents gbBackground As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPhone As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtAddress As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtCompany As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnPDF As Janus.Windows.EditControls.UIButton
    Friend WithEvents txtAddress2 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtCity As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtZip As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtState As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
End Class
