Imports Janus.Windows.GridEX.EditControls
Imports Janus.Windows.EditControls
Imports System.ComponentModel
Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddressFilter
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents UiGroupBox1 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents btnCancel As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnOK As Janus.Windows.EditControls.UIButton
    Friend WithEvents grpFilterByDistance As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents chkIncludeAdjacentStates As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents cboStates As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBoxState As Janus.Windows.EditControls.UIGroupBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim UIComboBoxItem7 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
        Dim UIComboBoxItem8 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem
        Me.FontDialog1 = New System.Windows.Forms.FontDialog
        Me.UiGroupBox1 = New Janus.Windows.EditControls.UIGroupBox
        Me.btnCancel = New Janus.Windows.EditControls.UIButton
        Me.btnOK = New Janus.Windows.EditControls.UIButton
        Me.grpFilterByDistance = New Janus.Windows.EditControls.UIGroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBoxState = New Janus.Windows.EditControls.UIGroupBox
        Me.chkIncludeAdjacentStates = New Janus.Windows.EditControls.UICheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cboStates = New Janus.Windows.EditControls.UIComboBox
        Me.txtAddress = New Janus.Windows.GridEX.EditControls.EditBox
        Me.chkCenterByAddress = New Janus.Windows.EditControls.UICheckBox
        Me.chkFilterByDistance = New Janus.Windows.EditControls.UICheckBox
        Me.numMaxResultsOnMap = New Janus.Windows.GridEX.EditControls.IntegerUpDown
        Me.numMaxDistance = New Janus.Windows.GridEX.EditControls.IntegerUpDown
        Me.cboDistanceUnit = New Janus.Windows.EditControls.UIComboBox
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox1.SuspendLayout()
        CType(Me.grpFilterByDistance, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpFilterByDistance.SuspendLayout()
        CType(Me.GroupBoxState, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxState.SuspendLayout()
        Me.SuspendLayout()
        '
        'FontDialog1
        '
        Me.FontDialog1.AllowVerticalFonts = False
        Me.FontDialog1.FontMustExist = True
        Me.FontDialog1.ShowColor = True
        '
        'UiGroupBox1
        '
        Me.UiGroupBox1.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.ControlContainer
        Me.UiGroupBox1.Controls.Add(Me.txtAddress)
        Me.UiGroupBox1.Controls.Add(Me.chkCenterByAddress)
        Me.UiGroupBox1.Controls.Add(Me.chkFilterByDistance)
        Me.UiGroupBox1.Controls.Add(Me.btnCancel)
        Me.UiGroupBox1.Controls.Add(Me.btnOK)
        Me.UiGroupBox1.Controls.Add(Me.grpFilterByDistance)
        Me.UiGroupBox1.Controls.Add(Me.GroupBoxState)
        Me.UiGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UiGroupBox1.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.UiGroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.UiGroupBox1.Name = "UiGroupBox1"
        Me.UiGroupBox1.Size = New System.Drawing.Size(538, 269)
        Me.UiGroupBox1.TabIndex = 0
        Me.UiGroupBox1.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(448, 40)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(448, 8)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 24)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "OK"
        Me.btnOK.VisualStyle = Janus.Windows.UI.VisualStyle.OfficeXP
        '
        'grpFilterByDistance
        '
        Me.grpFilterByDistance.BackColor = System.Drawing.Color.Transparent
        Me.grpFilterByDistance.Controls.Add(Me.numMaxResultsOnMap)
        Me.grpFilterByDistance.Controls.Add(Me.numMaxDistance)
        Me.grpFilterByDistance.Controls.Add(Me.Label4)
        Me.grpFilterByDistance.Controls.Add(Me.Label3)
        Me.grpFilterByDistance.Controls.Add(Me.Label1)
        Me.grpFilterByDistance.Controls.Add(Me.cboDistanceUnit)
        Me.grpFilterByDistance.Enabled = False
        Me.grpFilterByDistance.Location = New System.Drawing.Point(8, 173)
        Me.grpFilterByDistance.Name = "grpFilterByDistance"
        Me.grpFilterByDistance.Size = New System.Drawing.Size(424, 93)
        Me.grpFilterByDistance.TabIndex = 4
        Me.grpFilterByDistance.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(375, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Warning: selecting more than 9 results may result in approximation of results"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(128, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Maximum results on map:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(176, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Maximum distance from the center:"
        '
        'GroupBoxState
        '
        Me.GroupBoxState.BackColor = System.Drawing.Color.Transparent
        Me.GroupBoxState.Controls.Add(Me.chkIncludeAdjacentStates)
        Me.GroupBoxState.Controls.Add(Me.Label2)
        Me.GroupBoxState.Controls.Add(Me.cboStates)
        Me.GroupBoxState.Location = New System.Drawing.Point(8, 8)
        Me.GroupBoxState.Name = "GroupBoxState"
        Me.GroupBoxState.Size = New System.Drawing.Size(424, 62)
        Me.GroupBoxState.TabIndex = 0
        Me.GroupBoxState.Text = "Filter by state"
        Me.GroupBoxState.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'chkIncludeAdjacentStates
        '
        Me.chkIncludeAdjacentStates.Location = New System.Drawing.Point(286, 22)
        Me.chkIncludeAdjacentStates.Name = "chkIncludeAdjacentStates"
        Me.chkIncludeAdjacentStates.Size = New System.Drawing.Size(132, 16)
        Me.chkIncludeAdjacentStates.TabIndex = 3
        Me.chkIncludeAdjacentStates.Text = "and adjacent"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(157, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Only include results from state:"
        '
        'cboStates
        '
        Me.cboStates.Location = New System.Drawing.Point(169, 17)
        Me.cboStates.Name = "cboStates"
        Me.cboStates.Size = New System.Drawing.Size(111, 21)
        Me.cboStates.TabIndex = 1
        '
        'txtAddress
        '
        Me.txtAddress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAddress.ControlStyle.ButtonAppearance = Janus.Windows.GridEX.ButtonAppearance.Regular
        Me.txtAddress.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "GeocodingShowCentralAddress", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.txtAddress.Location = New System.Drawing.Point(14, 111)
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(412, 21)
        Me.txtAddress.TabIndex = 2
        Me.txtAddress.Text = My.MySettings.Default.GeocodingShowCentralAddress
        Me.txtAddress.TextAlignment = Janus.Windows.GridEX.TextAlignment.Near
        Me.txtAddress.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2003
        '
        'chkCenterByAddress
        '
        Me.chkCenterByAddress.BackColor = System.Drawing.Color.Transparent
        Me.chkCenterByAddress.Checked = My.MySettings.Default.GeocodingShowCenterByAddress
        Me.chkCenterByAddress.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "GeocodingShowCenterByAddress", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkCenterByAddress.Location = New System.Drawing.Point(14, 89)
        Me.chkCenterByAddress.Name = "chkCenterByAddress"
        Me.chkCenterByAddress.Size = New System.Drawing.Size(132, 16)
        Me.chkCenterByAddress.TabIndex = 1
        Me.chkCenterByAddress.Text = "Center by address"
        '
        'chkFilterByDistance
        '
        Me.chkFilterByDistance.BackColor = System.Drawing.Color.Transparent
        Me.chkFilterByDistance.Checked = My.MySettings.Default.GeocodingShowFilterByDistance
        Me.chkFilterByDistance.DataBindings.Add(New System.Windows.Forms.Binding("Checked", My.MySettings.Default, "GeocodingShowFilterByDistance", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.chkFilterByDistance.Enabled = My.MySettings.Default.GeocodingShowCenterByAddress
        Me.chkFilterByDistance.Location = New System.Drawing.Point(14, 158)
        Me.chkFilterByDistance.Name = "chkFilterByDistance"
        Me.chkFilterByDistance.Size = New System.Drawing.Size(132, 16)
        Me.chkFilterByDistance.TabIndex = 3
        Me.chkFilterByDistance.Text = "Filter by distance"
        '
        'numMaxResultsOnMap
        '
        Me.numMaxResultsOnMap.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "GeocodingMaxResults", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.numMaxResultsOnMap.Location = New System.Drawing.Point(188, 53)
        Me.numMaxResultsOnMap.Maximum = 99999
        Me.numMaxResultsOnMap.Name = "numMaxResultsOnMap"
        Me.numMaxResultsOnMap.Size = New System.Drawing.Size(62, 21)
        Me.numMaxResultsOnMap.TabIndex = 1
        Me.numMaxResultsOnMap.Value = My.MySettings.Default.GeocodingMaxResults
        '
        'numMaxDistance
        '
        Me.numMaxDistance.DataBindings.Add(New System.Windows.Forms.Binding("Value", My.MySettings.Default, "GeocodingMaxDistance", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.numMaxDistance.Location = New System.Drawing.Point(188, 27)
        Me.numMaxDistance.Maximum = 99999
        Me.numMaxDistance.Name = "numMaxDistance"
        Me.numMaxDistance.Size = New System.Drawing.Size(62, 21)
        Me.numMaxDistance.TabIndex = 1
        Me.numMaxDistance.Value = My.MySettings.Default.GeocodingMaxDistance
        '
        'cboDistanceUnit
        '
        Me.cboDistanceUnit.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cboDistanceUnit.DataBindings.Add(New System.Windows.Forms.Binding("SelectedIndex", My.MySettings.Default, "GeocodingMaxDistanceUnit", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        UIComboBoxItem7.FormatStyle.Alpha = 0
        UIComboBoxItem7.IsSeparator = False
        UIComboBoxItem7.Text = "Miles"
        UIComboBoxItem8.FormatStyle.Alpha = 0
        UIComboBoxItem8.IsSeparator = False
        UIComboBoxItem8.Text = "Km"
        Me.cboDistanceUnit.Items.AddRange(New Janus.Windows.EditControls.UIComboBoxItem() {UIComboBoxItem7, UIComboBoxItem8})
        Me.cboDistanceUnit.Location = New System.Drawing.Point(256, 27)
        Me.cboDistanceUnit.Name = "cboDistanceUnit"
        Me.cboDistanceUnit.SelectedIndex = My.MySettings.Default.GeocodingMaxDistanceUnit
        Me.cboDistanceUnit.Size = New System.Drawing.Size(65, 21)
        Me.cboDistanceUnit.TabIndex = 1
        Me.cboDistanceUnit.Text = "Miles"
        '
        'frmAddressFilter
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(538, 269)
        Me.Controls.Add(Me.UiGroupBox1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddressFilter"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Center and filter addresses"
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox1.ResumeLayout(False)
        Me.UiGroupBox1.PerformLayout()
        CType(Me.grpFilterByDistance, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpFilterByDistance.ResumeLayout(False)
        Me.grpFilterByDistance.PerformLayout()
        CType(Me.GroupBoxState, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxState.ResumeLayout(False)
        Me.GroupBoxState.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtAddress As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents numMaxResultsOnMap As Janus.Windows.GridEX.EditControls.IntegerUpDown
    Friend WithEvents numMaxDistance As Janus.Windows.GridEX.EditControls.IntegerUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboDistanceUnit As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents chkFilterByDistance As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents chkCenterByAddress As Janus.Windows.EditControls.UICheckBox
End Class
