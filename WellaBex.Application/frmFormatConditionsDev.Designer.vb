<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFormatConditionsDev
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
        Dim jsgConditions_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFormatConditionsDev))
        Dim ExplorerBarGroup4 As Janus.Windows.ExplorerBar.ExplorerBarGroup = New Janus.Windows.ExplorerBar.ExplorerBarGroup()
        Dim ExplorerBarGroup5 As Janus.Windows.ExplorerBar.ExplorerBarGroup = New Janus.Windows.ExplorerBar.ExplorerBarGroup()
        Dim ExplorerBarGroup6 As Janus.Windows.ExplorerBar.ExplorerBarGroup = New Janus.Windows.ExplorerBar.ExplorerBarGroup()
        Dim ExplorerBarGroup7 As Janus.Windows.ExplorerBar.ExplorerBarGroup = New Janus.Windows.ExplorerBar.ExplorerBarGroup()
        Me.ExplorerBarContainerControl1 = New Janus.Windows.ExplorerBar.ExplorerBarContainerControl()
        Me.jsgConditions = New WellaBex.WinControls.SafeGridEX()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.excConditionCriteria = New Janus.Windows.ExplorerBar.ExplorerBarContainerControl()
        Me.chkApplyRow = New Janus.Windows.EditControls.UICheckBox()
        Me.lblFields = New System.Windows.Forms.Label()
        Me.txtValue2 = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtValue1 = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.cboCondition = New Janus.Windows.EditControls.UIComboBox()
        Me.lblCondition = New System.Windows.Forms.Label()
        Me.lblValue1 = New System.Windows.Forms.Label()
        Me.lblValue2 = New System.Windows.Forms.Label()
        Me.cboFields = New Janus.Windows.EditControls.UIComboBox()
        Me.excAppearance = New Janus.Windows.ExplorerBar.ExplorerBarContainerControl()
        Me.UiTab1 = New Janus.Windows.UI.Tab.UITab()
        Me.fontPage = New Janus.Windows.UI.Tab.UITabPage()
        Me.UiGroupBox2 = New Janus.Windows.EditControls.UIGroupBox()
        Me.chkStrikeout = New Janus.Windows.EditControls.UICheckBox()
        Me.chkUnderline = New Janus.Windows.EditControls.UICheckBox()
        Me.chkItalic = New Janus.Windows.EditControls.UICheckBox()
        Me.chkBold = New Janus.Windows.EditControls.UICheckBox()
        Me.colorsPage = New Janus.Windows.UI.Tab.UITabPage()
        Me.lblBackColor = New System.Windows.Forms.Label()
        Me.btnBackColor = New Janus.Windows.EditControls.UIColorButton()
        Me.lblForeColor = New System.Windows.Forms.Label()
        Me.btnForeColor = New Janus.Windows.EditControls.UIColorButton()
        Me.ExplorerBarContainerControl4 = New Janus.Windows.ExplorerBar.ExplorerBarContainerControl()
        Me.UiGroupBox1 = New Janus.Windows.EditControls.UIGroupBox()
        Me.ExplorerBar2 = New Janus.Windows.ExplorerBar.ExplorerBar()
        Me.ExplorerBar1 = New Janus.Windows.ExplorerBar.ExplorerBar()
        Me.txtConditionName = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.btnMoveDown = New Janus.Windows.EditControls.UIButton()
        Me.btnMoveUp = New Janus.Windows.EditControls.UIButton()
        Me.btnDelete = New Janus.Windows.EditControls.UIButton()
        Me.btnNew = New Janus.Windows.EditControls.UIButton()
        Me.btnCancel = New Janus.Windows.EditControls.UIButton()
        Me.btnOK = New Janus.Windows.EditControls.UIButton()
        Me.ExplorerBarContainerControl1.SuspendLayout()
        CType(Me.jsgConditions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.excConditionCriteria.SuspendLayout()
        Me.excAppearance.SuspendLayout()
        CType(Me.UiTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiTab1.SuspendLayout()
        Me.fontPage.SuspendLayout()
        CType(Me.UiGroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox2.SuspendLayout()
        Me.colorsPage.SuspendLayout()
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox1.SuspendLayout()
        CType(Me.ExplorerBar2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ExplorerBar2.SuspendLayout()
        CType(Me.ExplorerBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ExplorerBar1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ExplorerBarContainerControl1
        '
        Me.ExplorerBarContainerControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ExplorerBarContainerControl1.Controls.Add(Me.jsgConditions)
        Me.ExplorerBarContainerControl1.Location = New System.Drawing.Point(8, 27)
        Me.ExplorerBarContainerControl1.Name = "ExplorerBarContainerControl1"
        Me.ExplorerBarContainerControl1.Size = New System.Drawing.Size(252, 264)
        Me.ExplorerBarContainerControl1.TabIndex = 1
        '
        'jsgConditions
        '
        Me.jsgConditions.BorderStyle = Janus.Windows.GridEX.BorderStyle.None
        Me.jsgConditions.ColumnAutoResize = True
        jsgConditions_DesignTimeLayout.LayoutString = resources.GetString("jsgConditions_DesignTimeLayout.LayoutString")
        Me.jsgConditions.DesignTimeLayout = jsgConditions_DesignTimeLayout
        Me.jsgConditions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.jsgConditions.GroupByBoxVisible = False
        Me.jsgConditions.ImageList = Me.ImageList1
        Me.jsgConditions.Location = New System.Drawing.Point(0, 0)
        Me.jsgConditions.Name = "jsgConditions"
        Me.jsgConditions.ScrollBarWidth = 17
        Me.jsgConditions.Size = New System.Drawing.Size(252, 264)
        Me.jsgConditions.TabIndex = 0
        Me.jsgConditions.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        Me.ImageList1.Images.SetKeyName(4, "")
        Me.ImageList1.Images.SetKeyName(5, "")
        '
        'excConditionCriteria
        '
        Me.excConditionCriteria.Controls.Add(Me.chkApplyRow)
        Me.excConditionCriteria.Controls.Add(Me.lblFields)
        Me.excConditionCriteria.Controls.Add(Me.txtValue2)
        Me.excConditionCriteria.Controls.Add(Me.txtValue1)
        Me.excConditionCriteria.Controls.Add(Me.cboCondition)
        Me.excConditionCriteria.Controls.Add(Me.lblCondition)
        Me.excConditionCriteria.Controls.Add(Me.lblValue1)
        Me.excConditionCriteria.Controls.Add(Me.lblValue2)
        Me.excConditionCriteria.Controls.Add(Me.cboFields)
        Me.excConditionCriteria.Location = New System.Drawing.Point(8, 35)
        Me.excConditionCriteria.Name = "excConditionCriteria"
        Me.excConditionCriteria.Size = New System.Drawing.Size(268, 130)
        Me.excConditionCriteria.TabIndex = 2
        '
        'chkApplyRow
        '
        Me.chkApplyRow.BackColor = System.Drawing.Color.Transparent
        Me.chkApplyRow.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkApplyRow.Location = New System.Drawing.Point(72, 103)
        Me.chkApplyRow.Name = "chkApplyRow"
        Me.chkApplyRow.Size = New System.Drawing.Size(142, 21)
        Me.chkApplyRow.TabIndex = 5
        Me.chkApplyRow.Text = "Apply to Row"
        Me.chkApplyRow.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'lblFields
        '
        Me.lblFields.AutoSize = True
        Me.lblFields.BackColor = System.Drawing.Color.Transparent
        Me.lblFields.Location = New System.Drawing.Point(8, 7)
        Me.lblFields.Name = "lblFields"
        Me.lblFields.Size = New System.Drawing.Size(38, 13)
        Me.lblFields.TabIndex = 4
        Me.lblFields.Text = "Fields:"
        '
        'txtValue2
        '
        Me.txtValue2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtValue2.ControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        Me.txtValue2.Location = New System.Drawing.Point(72, 76)
        Me.txtValue2.Name = "txtValue2"
        Me.txtValue2.Size = New System.Drawing.Size(188, 21)
        Me.txtValue2.TabIndex = 3
        Me.txtValue2.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txtValue2.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'txtValue1
        '
        Me.txtValue1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtValue1.ControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        Me.txtValue1.Location = New System.Drawing.Point(72, 52)
        Me.txtValue1.Name = "txtValue1"
        Me.txtValue1.Size = New System.Drawing.Size(188, 21)
        Me.txtValue1.TabIndex = 2
        Me.txtValue1.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txtValue1.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'cboCondition
        '
        Me.cboCondition.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboCondition.Location = New System.Drawing.Point(72, 28)
        Me.cboCondition.Name = "cboCondition"
        Me.cboCondition.Size = New System.Drawing.Size(188, 21)
        Me.cboCondition.TabIndex = 1
        Me.cboCondition.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'lblCondition
        '
        Me.lblCondition.AutoSize = True
        Me.lblCondition.BackColor = System.Drawing.Color.Transparent
        Me.lblCondition.Location = New System.Drawing.Point(8, 32)
        Me.lblCondition.Name = "lblCondition"
        Me.lblCondition.Size = New System.Drawing.Size(56, 13)
        Me.lblCondition.TabIndex = 4
        Me.lblCondition.Text = "Condition:"
        '
        'lblValue1
        '
        Me.lblValue1.AutoSize = True
        Me.lblValue1.BackColor = System.Drawing.Color.Transparent
        Me.lblValue1.Location = New System.Drawing.Point(8, 56)
        Me.lblValue1.Name = "lblValue1"
        Me.lblValue1.Size = New System.Drawing.Size(46, 13)
        Me.lblValue1.TabIndex = 4
        Me.lblValue1.Text = "Value 1:"
        '
        'lblValue2
        '
        Me.lblValue2.AutoSize = True
        Me.lblValue2.BackColor = System.Drawing.Color.Transparent
        Me.lblValue2.Location = New System.Drawing.Point(8, 80)
        Me.lblValue2.Name = "lblValue2"
        Me.lblValue2.Size = New System.Drawing.Size(46, 13)
        Me.lblValue2.TabIndex = 4
        Me.lblValue2.Text = "Value 2:"
        '
        'cboFields
        '
        Me.cboFields.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFields.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cboFields.Location = New System.Drawing.Point(72, 4)
        Me.cboFields.Name = "cboFields"
        Me.cboFields.Size = New System.Drawing.Size(188, 21)
        Me.cboFields.TabIndex = 0
        Me.cboFields.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'excAppearance
        '
        Me.excAppearance.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.excAppearance.Controls.Add(Me.UiTab1)
        Me.excAppearance.Location = New System.Drawing.Point(8, 192)
        Me.excAppearance.Name = "excAppearance"
        Me.excAppearance.Size = New System.Drawing.Size(268, 102)
        Me.excAppearance.TabIndex = 3
        '
        'UiTab1
        '
        Me.UiTab1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UiTab1.FocusOnClick = False
        Me.UiTab1.ImageList = Me.ImageList1
        Me.UiTab1.InputFocusTab = Me.fontPage
        Me.UiTab1.Location = New System.Drawing.Point(0, 0)
        Me.UiTab1.Name = "UiTab1"
        Me.UiTab1.Size = New System.Drawing.Size(268, 102)
        Me.UiTab1.TabIndex = 0
        Me.UiTab1.TabPages.AddRange(New Janus.Windows.UI.Tab.UITabPage() {Me.fontPage, Me.colorsPage})
        Me.UiTab1.TabsStateStyles.SelectedFormatStyle.FontBold = Janus.Windows.UI.TriState.[True]
        Me.UiTab1.TabStripFormatStyle.BackgroundGradientMode = Janus.Windows.UI.BackgroundGradientMode.Backward
        Me.UiTab1.VisualStyle = Janus.Windows.UI.Tab.TabVisualStyle.OutlookApp2003
        '
        'fontPage
        '
        Me.fontPage.Controls.Add(Me.UiGroupBox2)
        Me.fontPage.ImageIndex = 0
        Me.fontPage.Location = New System.Drawing.Point(1, 23)
        Me.fontPage.Name = "fontPage"
        Me.fontPage.Size = New System.Drawing.Size(266, 78)
        Me.fontPage.TabStop = True
        Me.fontPage.Text = "Font"
        '
        'UiGroupBox2
        '
        Me.UiGroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.UiGroupBox2.Controls.Add(Me.chkStrikeout)
        Me.UiGroupBox2.Controls.Add(Me.chkUnderline)
        Me.UiGroupBox2.Controls.Add(Me.chkItalic)
        Me.UiGroupBox2.Controls.Add(Me.chkBold)
        Me.UiGroupBox2.Location = New System.Drawing.Point(8, 8)
        Me.UiGroupBox2.Name = "UiGroupBox2"
        Me.UiGroupBox2.Size = New System.Drawing.Size(248, 40)
        Me.UiGroupBox2.TabIndex = 0
        Me.UiGroupBox2.Text = "Font Style"
        Me.UiGroupBox2.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'chkStrikeout
        '
        Me.chkStrikeout.BackColor = System.Drawing.Color.Transparent
        Me.chkStrikeout.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Strikeout, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkStrikeout.Location = New System.Drawing.Point(176, 16)
        Me.chkStrikeout.Name = "chkStrikeout"
        Me.chkStrikeout.Size = New System.Drawing.Size(64, 16)
        Me.chkStrikeout.TabIndex = 7
        Me.chkStrikeout.Text = "Strikeout"
        Me.chkStrikeout.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'chkUnderline
        '
        Me.chkUnderline.BackColor = System.Drawing.Color.Transparent
        Me.chkUnderline.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUnderline.Location = New System.Drawing.Point(104, 16)
        Me.chkUnderline.Name = "chkUnderline"
        Me.chkUnderline.Size = New System.Drawing.Size(72, 16)
        Me.chkUnderline.TabIndex = 6
        Me.chkUnderline.Text = "Underline"
        Me.chkUnderline.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'chkItalic
        '
        Me.chkItalic.BackColor = System.Drawing.Color.Transparent
        Me.chkItalic.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkItalic.Location = New System.Drawing.Point(56, 16)
        Me.chkItalic.Name = "chkItalic"
        Me.chkItalic.Size = New System.Drawing.Size(48, 16)
        Me.chkItalic.TabIndex = 5
        Me.chkItalic.Text = "Italic"
        Me.chkItalic.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'chkBold
        '
        Me.chkBold.BackColor = System.Drawing.Color.Transparent
        Me.chkBold.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBold.Location = New System.Drawing.Point(8, 16)
        Me.chkBold.Name = "chkBold"
        Me.chkBold.Size = New System.Drawing.Size(48, 16)
        Me.chkBold.TabIndex = 4
        Me.chkBold.Text = "Bold"
        Me.chkBold.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'colorsPage
        '
        Me.colorsPage.Controls.Add(Me.lblBackColor)
        Me.colorsPage.Controls.Add(Me.btnBackColor)
        Me.colorsPage.Controls.Add(Me.lblForeColor)
        Me.colorsPage.Controls.Add(Me.btnForeColor)
        Me.colorsPage.ImageIndex = 3
        Me.colorsPage.Location = New System.Drawing.Point(1, 23)
        Me.colorsPage.Name = "colorsPage"
        Me.colorsPage.Size = New System.Drawing.Size(266, 78)
        Me.colorsPage.TabStop = True
        Me.colorsPage.Text = "Colors"
        '
        'lblBackColor
        '
        Me.lblBackColor.AutoSize = True
        Me.lblBackColor.Location = New System.Drawing.Point(8, 44)
        Me.lblBackColor.Name = "lblBackColor"
        Me.lblBackColor.Size = New System.Drawing.Size(67, 13)
        Me.lblBackColor.TabIndex = 1
        Me.lblBackColor.Text = "Background:"
        '
        'btnBackColor
        '
        Me.btnBackColor.ColorPicker.AutomaticButtonText = "None"
        Me.btnBackColor.ColorPicker.AutomaticColor = System.Drawing.Color.Empty
        Me.btnBackColor.ColorPicker.BorderStyle = Janus.Windows.UI.BorderStyle.None
        Me.btnBackColor.ColorPicker.Location = New System.Drawing.Point(0, 0)
        Me.btnBackColor.ColorPicker.Name = ""
        Me.btnBackColor.ColorPicker.Size = New System.Drawing.Size(100, 100)
        Me.btnBackColor.ColorPicker.TabIndex = 0
        Me.btnBackColor.ImageHorizontalAlignment = Janus.Windows.EditControls.ImageHorizontalAlignment.Far
        Me.btnBackColor.ImageSize = New System.Drawing.Size(25, 15)
        Me.btnBackColor.Location = New System.Drawing.Point(88, 40)
        Me.btnBackColor.Name = "btnBackColor"
        Me.btnBackColor.Size = New System.Drawing.Size(128, 23)
        Me.btnBackColor.TabIndex = 0
        Me.btnBackColor.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        Me.btnBackColor.WordWrap = False
        '
        'lblForeColor
        '
        Me.lblForeColor.AutoSize = True
        Me.lblForeColor.Location = New System.Drawing.Point(8, 12)
        Me.lblForeColor.Name = "lblForeColor"
        Me.lblForeColor.Size = New System.Drawing.Size(33, 13)
        Me.lblForeColor.TabIndex = 1
        Me.lblForeColor.Text = "Text:"
        '
        'btnForeColor
        '
        Me.btnForeColor.ColorPicker.AutomaticButtonText = "None"
        Me.btnForeColor.ColorPicker.AutomaticColor = System.Drawing.Color.Empty
        Me.btnForeColor.ColorPicker.BorderStyle = Janus.Windows.UI.BorderStyle.None
        Me.btnForeColor.ColorPicker.Location = New System.Drawing.Point(0, 0)
        Me.btnForeColor.ColorPicker.Name = ""
        Me.btnForeColor.ColorPicker.Size = New System.Drawing.Size(100, 100)
        Me.btnForeColor.ColorPicker.TabIndex = 0
        Me.btnForeColor.ImageHorizontalAlignment = Janus.Windows.EditControls.ImageHorizontalAlignment.Far
        Me.btnForeColor.ImageSize = New System.Drawing.Size(25, 15)
        Me.btnForeColor.Location = New System.Drawing.Point(88, 8)
        Me.btnForeColor.Name = "btnForeColor"
        Me.btnForeColor.Size = New System.Drawing.Size(128, 23)
        Me.btnForeColor.TabIndex = 0
        Me.btnForeColor.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        Me.btnForeColor.WordWrap = False
        '
        'ExplorerBarContainerControl4
        '
        Me.ExplorerBarContainerControl4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ExplorerBarContainerControl4.Location = New System.Drawing.Point(8, 27)
        Me.ExplorerBarContainerControl4.Name = "ExplorerBarContainerControl4"
        Me.ExplorerBarContainerControl4.Size = New System.Drawing.Size(252, 262)
        Me.ExplorerBarContainerControl4.TabIndex = 1
        '
        'UiGroupBox1
        '
        Me.UiGroupBox1.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.Panel
        Me.UiGroupBox1.Controls.Add(Me.ExplorerBar2)
        Me.UiGroupBox1.Controls.Add(Me.ExplorerBar1)
        Me.UiGroupBox1.Controls.Add(Me.btnMoveDown)
        Me.UiGroupBox1.Controls.Add(Me.btnMoveUp)
        Me.UiGroupBox1.Controls.Add(Me.btnDelete)
        Me.UiGroupBox1.Controls.Add(Me.btnNew)
        Me.UiGroupBox1.Controls.Add(Me.btnCancel)
        Me.UiGroupBox1.Controls.Add(Me.btnOK)
        Me.UiGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UiGroupBox1.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.UiGroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.UiGroupBox1.Name = "UiGroupBox1"
        Me.UiGroupBox1.Size = New System.Drawing.Size(564, 370)
        Me.UiGroupBox1.TabIndex = 1
        Me.UiGroupBox1.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2007
        '
        'ExplorerBar2
        '
        Me.ExplorerBar2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ExplorerBar2.BackgroundThemeStyle = Janus.Windows.ExplorerBar.BackgroundThemeStyle.[Default]
        Me.ExplorerBar2.Controls.Add(Me.ExplorerBarContainerControl1)
        Me.ExplorerBar2.ForeColor = System.Drawing.Color.White
        ExplorerBarGroup4.Container = True
        ExplorerBarGroup4.ContainerControl = Me.ExplorerBarContainerControl1
        ExplorerBarGroup4.ContainerHeight = 265
        ExplorerBarGroup4.Expandable = False
        ExplorerBarGroup4.Key = "Group1"
        ExplorerBarGroup4.SpecialGroup = True
        ExplorerBarGroup4.Text = "Format Conditions"
        Me.ExplorerBar2.Groups.AddRange(New Janus.Windows.ExplorerBar.ExplorerBarGroup() {ExplorerBarGroup4})
        Me.ExplorerBar2.GroupSeparation = 4
        Me.ExplorerBar2.Location = New System.Drawing.Point(4, 32)
        Me.ExplorerBar2.Name = "ExplorerBar2"
        Me.ExplorerBar2.Size = New System.Drawing.Size(268, 299)
        Me.ExplorerBar2.TabIndex = 8
        Me.ExplorerBar2.Text = "ExplorerBar2"
        Me.ExplorerBar2.VisualStyle = Janus.Windows.ExplorerBar.VisualStyle.Office2003
        '
        'ExplorerBar1
        '
        Me.ExplorerBar1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExplorerBar1.BackgroundFormatStyle.BackgroundThemeStyle = Janus.Windows.ExplorerBar.BackgroundThemeStyle.[Default]
        Me.ExplorerBar1.BackgroundThemeStyle = Janus.Windows.ExplorerBar.BackgroundThemeStyle.[Default]
        Me.ExplorerBar1.Controls.Add(Me.txtConditionName)
        Me.ExplorerBar1.Controls.Add(Me.excConditionCriteria)
        Me.ExplorerBar1.Controls.Add(Me.excAppearance)
        ExplorerBarGroup5.ContainerHeight = 28
        ExplorerBarGroup5.Key = "Group1"
        ExplorerBarGroup5.ShowGroupCaption = False
        ExplorerBarGroup5.Text = "New Group"
        ExplorerBarGroup6.Container = True
        ExplorerBarGroup6.ContainerControl = Me.excConditionCriteria
        ExplorerBarGroup6.ContainerHeight = 131
        ExplorerBarGroup6.Expandable = False
        ExplorerBarGroup6.ImageIndex = 2
        ExplorerBarGroup6.Key = "Group2"
        ExplorerBarGroup6.Text = "Condition"
        ExplorerBarGroup7.Container = True
        ExplorerBarGroup7.ContainerControl = Me.excAppearance
        ExplorerBarGroup7.ContainerHeight = 103
        ExplorerBarGroup7.Expandable = False
        ExplorerBarGroup7.ImageIndex = 1
        ExplorerBarGroup7.Key = "Group3"
        ExplorerBarGroup7.Text = "Appearence"
        Me.ExplorerBar1.Groups.AddRange(New Janus.Windows.ExplorerBar.ExplorerBarGroup() {ExplorerBarGroup5, ExplorerBarGroup6, ExplorerBarGroup7})
        Me.ExplorerBar1.GroupSeparation = 6
        Me.ExplorerBar1.ImageList = Me.ImageList1
        Me.ExplorerBar1.Location = New System.Drawing.Point(276, 32)
        Me.ExplorerBar1.Name = "ExplorerBar1"
        Me.ExplorerBar1.Size = New System.Drawing.Size(284, 299)
        Me.ExplorerBar1.TabIndex = 7
        Me.ExplorerBar1.Text = "ExplorerBar1"
        Me.ExplorerBar1.VisualStyle = Janus.Windows.ExplorerBar.VisualStyle.Office2003
        '
        'txtConditionName
        '
        Me.txtConditionName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtConditionName.ControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        Me.txtConditionName.Location = New System.Drawing.Point(220, 157)
        Me.txtConditionName.Name = "txtConditionName"
        Me.txtConditionName.Size = New System.Drawing.Size(56, 21)
        Me.txtConditionName.TabIndex = 5
        Me.txtConditionName.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txtConditionName.Visible = False
        Me.txtConditionName.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'btnMoveDown
        '
        Me.btnMoveDown.Enabled = False
        Me.btnMoveDown.Location = New System.Drawing.Point(256, 4)
        Me.btnMoveDown.Name = "btnMoveDown"
        Me.btnMoveDown.Size = New System.Drawing.Size(80, 24)
        Me.btnMoveDown.TabIndex = 6
        Me.btnMoveDown.Text = "Move Down"
        Me.btnMoveDown.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnMoveUp
        '
        Me.btnMoveUp.Enabled = False
        Me.btnMoveUp.Location = New System.Drawing.Point(172, 4)
        Me.btnMoveUp.Name = "btnMoveUp"
        Me.btnMoveUp.Size = New System.Drawing.Size(80, 24)
        Me.btnMoveUp.TabIndex = 5
        Me.btnMoveUp.Text = "Move Up"
        Me.btnMoveUp.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(88, 4)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(80, 24)
        Me.btnDelete.TabIndex = 3
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnNew
        '
        Me.btnNew.Location = New System.Drawing.Point(4, 4)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(80, 24)
        Me.btnNew.TabIndex = 2
        Me.btnNew.Text = "New"
        Me.btnNew.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(480, 339)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(392, 339)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 24)
        Me.btnOK.TabIndex = 9
        Me.btnOK.Text = "OK"
        Me.btnOK.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'frmFormatConditionsDev
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(564, 370)
        Me.Controls.Add(Me.UiGroupBox1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFormatConditionsDev"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Automatic Formatting"
        Me.ExplorerBarContainerControl1.ResumeLayout(False)
        CType(Me.jsgConditions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.excConditionCriteria.ResumeLayout(False)
        Me.excConditionCriteria.PerformLayout()
        Me.excAppearance.ResumeLayout(False)
        CType(Me.UiTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiTab1.ResumeLayout(False)
        Me.fontPage.ResumeLayout(False)
        CType(Me.UiGroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox2.ResumeLayout(False)
        Me.colorsPage.ResumeLayout(False)
        Me.colorsPage.PerformLayout()
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox1.ResumeLayout(False)
        CType(Me.ExplorerBar2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ExplorerBar2.ResumeLayout(False)
        CType(Me.ExplorerBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ExplorerBar1.ResumeLayout(False)
        Me.ExplorerBar1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ExplorerBarContainerControl4 As Janus.Windows.ExplorerBar.ExplorerBarContainerControl
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents UiGroupBox1 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents ExplorerBar2 As Janus.Windows.ExplorerBar.ExplorerBar
    Friend WithEvents ExplorerBarContainerControl1 As Janus.Windows.ExplorerBar.ExplorerBarContainerControl
    Friend WithEvents jsgConditions As WellaBex.WinControls.SafeGridEX
    Friend WithEvents ExplorerBar1 As Janus.Windows.ExplorerBar.ExplorerBar
    Friend WithEvents excConditionCriteria As Janus.Windows.ExplorerBar.ExplorerBarContainerControl
    Friend WithEvents lblFields As System.Windows.Forms.Label
    Friend WithEvents txtValue2 As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents txtValue1 As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents cboCondition As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents lblCondition As System.Windows.Forms.Label
    Friend WithEvents lblValue1 As System.Windows.Forms.Label
    Friend WithEvents lblValue2 As System.Windows.Forms.Label
    Friend WithEvents cboFields As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents excAppearance As Janus.Windows.ExplorerBar.ExplorerBarContainerControl
    Friend WithEvents UiTab1 As Janus.Windows.UI.Tab.UITab
    Friend WithEvents fontPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents UiGroupBox2 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents chkStrikeout As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkUnderline As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkItalic As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkBold As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents colorsPage As Janus.Windows.UI.Tab.UITabPage
    Friend WithEvents lblBackColor As System.Windows.Forms.Label
    Friend WithEvents btnBackColor As Janus.Windows.EditControls.UIColorButton
    Friend WithEvents lblForeColor As System.Windows.Forms.Label
    Friend WithEvents btnForeColor As Janus.Windows.EditControls.UIColorButton
    Friend WithEvents btnMoveDown As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnMoveUp As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnDelete As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnNew As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnCancel As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnOK As Janus.Windows.EditControls.UIButton
    Friend WithEvents txtConditionName As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents chkApplyRow As Janus.Windows.EditControls.UICheckBox
End Class
