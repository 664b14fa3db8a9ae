<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AccountSettingsEditor
    Inherits EditorControl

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
        Dim UIComboBoxItem21 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem22 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem23 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem24 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem25 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem26 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem27 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem28 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem29 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem30 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem31 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem32 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem33 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem34 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem35 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem36 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem37 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem38 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem39 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem40 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem41 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem42 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem43 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem44 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem45 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem46 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem47 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem48 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem49 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem50 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem51 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem52 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem53 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem54 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem55 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem56 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem57 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem58 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem59 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Dim UIComboBoxItem60 As Janus.Windows.EditControls.UIComboBoxItem = New Janus.Windows.EditControls.UIComboBoxItem()
        Me.UiGroupBox1 = New Janus.Windows.EditControls.UIGroupBox()
        Me.cmbSecurityModel = New Janus.Windows.EditControls.UIComboBox()
        Me.cmbContactSortMode = New Janus.Windows.EditControls.UIComboBox()
        Me.numNegativePattern = New Janus.Windows.EditControls.UIComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblContactSortMode = New System.Windows.Forms.Label()
        Me.lblNegativePattern = New System.Windows.Forms.Label()
        Me.numPositivePattern = New Janus.Windows.EditControls.UIComboBox()
        Me.chkDefaultNegativePattern = New Janus.Windows.EditControls.UICheckBox()
        Me.lblPositivePattern = New System.Windows.Forms.Label()
        Me.chkDefaultPositivePattern = New Janus.Windows.EditControls.UICheckBox()
        Me.chkDefaultDecimalPlaces = New Janus.Windows.EditControls.UICheckBox()
        Me.numDecimalPlaces = New Janus.Windows.GridEX.EditControls.IntegerUpDown()
        Me.txtDecimalSeparator = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.txtCurrencySymbol = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.lblDecimalSeparator = New System.Windows.Forms.Label()
        Me.lblDecimalPlaces = New System.Windows.Forms.Label()
        Me.lblCurrencySymbol = New System.Windows.Forms.Label()
        Me.cmbCountry = New WellaBex.Application.CountryComboBox()
        Me.cmbFinYearStarts = New Janus.Windows.EditControls.UIComboBox()
        Me.lblCountry = New System.Windows.Forms.Label()
        Me.lblFinYearStarts = New System.Windows.Forms.Label()
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'UiGroupBox1
        '
        Me.UiGroupBox1.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.PanelInactive
        Me.UiGroupBox1.Controls.Add(Me.cmbSecurityModel)
        Me.UiGroupBox1.Controls.Add(Me.cmbContactSortMode)
        Me.UiGroupBox1.Controls.Add(Me.numNegativePattern)
        Me.UiGroupBox1.Controls.Add(Me.Label1)
        Me.UiGroupBox1.Controls.Add(Me.lblContactSortMode)
        Me.UiGroupBox1.Controls.Add(Me.lblNegativePattern)
        Me.UiGroupBox1.Controls.Add(Me.numPositivePattern)
        Me.UiGroupBox1.Controls.Add(Me.chkDefaultNegativePattern)
        Me.UiGroupBox1.Controls.Add(Me.lblPositivePattern)
        Me.UiGroupBox1.Controls.Add(Me.chkDefaultPositivePattern)
        Me.UiGroupBox1.Controls.Add(Me.chkDefaultDecimalPlaces)
        Me.UiGroupBox1.Controls.Add(Me.numDecimalPlaces)
        Me.UiGroupBox1.Controls.Add(Me.txtDecimalSeparator)
        Me.UiGroupBox1.Controls.Add(Me.txtCurrencySymbol)
        Me.UiGroupBox1.Controls.Add(Me.lblDecimalSeparator)
        Me.UiGroupBox1.Controls.Add(Me.lblDecimalPlaces)
        Me.UiGroupBox1.Controls.Add(Me.lblCurrencySymbol)
        Me.UiGroupBox1.Controls.Add(Me.cmbCountry)
        Me.UiGroupBox1.Controls.Add(Me.cmbFinYearStarts)
        Me.UiGroupBox1.Controls.Add(Me.lblCountry)
        Me.UiGroupBox1.Controls.Add(Me.lblFinYearStarts)
        Me.UiGroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UiGroupBox1.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.UiGroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.UiGroupBox1.Name = "UiGroupBox1"
        Me.UiGroupBox1.Size = New System.Drawing.Size(351, 307)
        Me.UiGroupBox1.TabIndex = 0
        Me.UiGroupBox1.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'cmbSecurityModel
        '
        Me.cmbSecurityModel.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        UIComboBoxItem21.FormatStyle.Alpha = 0
        UIComboBoxItem21.IsSeparator = False
        UIComboBoxItem21.Text = "Legacy mode (Teams, Regions)"
        UIComboBoxItem21.Value = 0
        UIComboBoxItem31.FormatStyle.Alpha = 0
        UIComboBoxItem31.IsSeparator = False
        UIComboBoxItem31.Text = "Groups-based security"
        UIComboBoxItem31.Value = 1
        Me.cmbSecurityModel.Items.AddRange(New Janus.Windows.EditControls.UIComboBoxItem() {UIComboBoxItem21, UIComboBoxItem31})
        Me.cmbSecurityModel.Location = New System.Drawing.Point(137, 270)
        Me.cmbSecurityModel.Name = "cmbSecurityModel"
        Me.cmbSecurityModel.Size = New System.Drawing.Size(187, 20)
        Me.cmbSecurityModel.TabIndex = 10
        Me.cmbSecurityModel.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'cmbContactSortMode
        '
        Me.cmbContactSortMode.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        UIComboBoxItem22.FormatStyle.Alpha = 0
        UIComboBoxItem22.IsSeparator = False
        UIComboBoxItem22.Text = "By Text Value"
        UIComboBoxItem22.Value = 1
        UIComboBoxItem23.FormatStyle.Alpha = 0
        UIComboBoxItem23.IsSeparator = True
        UIComboBoxItem23.Text = ""
        UIComboBoxItem24.FormatStyle.Alpha = 0
        UIComboBoxItem24.IsSeparator = False
        UIComboBoxItem24.Text = "Account, Last name, First name"
        UIComboBoxItem24.Value = 0
        UIComboBoxItem25.FormatStyle.Alpha = 0
        UIComboBoxItem25.IsSeparator = False
        UIComboBoxItem25.Text = "Account, First name, Last name"
        UIComboBoxItem25.Value = 2
        UIComboBoxItem26.FormatStyle.Alpha = 0
        UIComboBoxItem26.IsSeparator = False
        UIComboBoxItem26.Text = "Last name, First name"
        UIComboBoxItem26.Value = 3
        UIComboBoxItem27.FormatStyle.Alpha = 0
        UIComboBoxItem27.IsSeparator = False
        UIComboBoxItem27.Text = "First name, Last name"
        UIComboBoxItem27.Value = 4
        Me.cmbContactSortMode.Items.AddRange(New Janus.Windows.EditControls.UIComboBoxItem() {UIComboBoxItem22, UIComboBoxItem23, UIComboBoxItem24, UIComboBoxItem25, UIComboBoxItem26, UIComboBoxItem27})
        Me.cmbContactSortMode.Location = New System.Drawing.Point(137, 239)
        Me.cmbContactSortMode.Name = "cmbContactSortMode"
        Me.cmbContactSortMode.Size = New System.Drawing.Size(187, 20)
        Me.cmbContactSortMode.TabIndex = 10
        Me.cmbContactSortMode.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'numNegativePattern
        '
        Me.numNegativePattern.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.numNegativePattern.Enabled = False
        UIComboBoxItem28.FormatStyle.Alpha = 0
        UIComboBoxItem28.IsSeparator = False
        UIComboBoxItem28.Text = "($n)"
        UIComboBoxItem29.FormatStyle.Alpha = 0
        UIComboBoxItem29.IsSeparator = False
        UIComboBoxItem29.Text = "-$n"
        UIComboBoxItem30.FormatStyle.Alpha = 0
        UIComboBoxItem30.IsSeparator = False
        UIComboBoxItem30.Text = "$-n"
        UIComboBoxItem32.FormatStyle.Alpha = 0
        UIComboBoxItem32.IsSeparator = False
        UIComboBoxItem32.Text = "$n-"
        UIComboBoxItem33.FormatStyle.Alpha = 0
        UIComboBoxItem33.IsSeparator = False
        UIComboBoxItem33.Text = "(n$)"
        UIComboBoxItem34.FormatStyle.Alpha = 0
        UIComboBoxItem34.IsSeparator = False
        UIComboBoxItem34.Text = "-n$"
        UIComboBoxItem35.FormatStyle.Alpha = 0
        UIComboBoxItem35.IsSeparator = False
        UIComboBoxItem35.Text = "n-$"
        UIComboBoxItem36.FormatStyle.Alpha = 0
        UIComboBoxItem36.IsSeparator = False
        UIComboBoxItem36.Text = "n$-"
        UIComboBoxItem37.FormatStyle.Alpha = 0
        UIComboBoxItem37.IsSeparator = False
        UIComboBoxItem37.Text = "-n $"
        UIComboBoxItem38.FormatStyle.Alpha = 0
        UIComboBoxItem38.IsSeparator = False
        UIComboBoxItem38.Text = "-$ n"
        UIComboBoxItem39.FormatStyle.Alpha = 0
        UIComboBoxItem39.IsSeparator = False
        UIComboBoxItem39.Text = "n $-"
        UIComboBoxItem40.FormatStyle.Alpha = 0
        UIComboBoxItem40.IsSeparator = False
        UIComboBoxItem40.Text = "$ n-"
        UIComboBoxItem41.FormatStyle.Alpha = 0
        UIComboBoxItem41.IsSeparator = False
        UIComboBoxItem41.Text = "$ -n"
        UIComboBoxItem42.FormatStyle.Alpha = 0
        UIComboBoxItem42.IsSeparator = False
        UIComboBoxItem42.Text = "n- $"
        UIComboBoxItem43.FormatStyle.Alpha = 0
        UIComboBoxItem43.IsSeparator = False
        UIComboBoxItem43.Text = "($ n)"
        UIComboBoxItem44.FormatStyle.Alpha = 0
        UIComboBoxItem44.IsSeparator = False
        UIComboBoxItem44.Text = "(n $)"
        Me.numNegativePattern.Items.AddRange(New Janus.Windows.EditControls.UIComboBoxItem() {UIComboBoxItem28, UIComboBoxItem29, UIComboBoxItem30, UIComboBoxItem32, UIComboBoxItem33, UIComboBoxItem34, UIComboBoxItem35, UIComboBoxItem36, UIComboBoxItem37, UIComboBoxItem38, UIComboBoxItem39, UIComboBoxItem40, UIComboBoxItem41, UIComboBoxItem42, UIComboBoxItem43, UIComboBoxItem44})
        Me.numNegativePattern.Location = New System.Drawing.Point(190, 206)
        Me.numNegativePattern.Name = "numNegativePattern"
        Me.numNegativePattern.Size = New System.Drawing.Size(58, 20)
        Me.numNegativePattern.TabIndex = 10
        Me.numNegativePattern.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(12, 274)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Security model:"
        '
        'lblContactSortMode
        '
        Me.lblContactSortMode.AutoSize = True
        Me.lblContactSortMode.BackColor = System.Drawing.Color.Transparent
        Me.lblContactSortMode.Location = New System.Drawing.Point(12, 239)
        Me.lblContactSortMode.Name = "lblContactSortMode"
        Me.lblContactSortMode.Size = New System.Drawing.Size(119, 13)
        Me.lblContactSortMode.TabIndex = 9
        Me.lblContactSortMode.Text = "Sort contacts in combo:"
        '
        'lblNegativePattern
        '
        Me.lblNegativePattern.AutoSize = True
        Me.lblNegativePattern.BackColor = System.Drawing.Color.Transparent
        Me.lblNegativePattern.Location = New System.Drawing.Point(12, 207)
        Me.lblNegativePattern.Name = "lblNegativePattern"
        Me.lblNegativePattern.Size = New System.Drawing.Size(89, 13)
        Me.lblNegativePattern.TabIndex = 9
        Me.lblNegativePattern.Text = "Negative pattern:"
        '
        'numPositivePattern
        '
        Me.numPositivePattern.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.numPositivePattern.Enabled = False
        UIComboBoxItem45.FormatStyle.Alpha = 0
        UIComboBoxItem45.IsSeparator = False
        UIComboBoxItem45.Text = "$n"
        UIComboBoxItem46.FormatStyle.Alpha = 0
        UIComboBoxItem46.IsSeparator = False
        UIComboBoxItem46.Text = "n$"
        UIComboBoxItem47.FormatStyle.Alpha = 0
        UIComboBoxItem47.IsSeparator = False
        UIComboBoxItem47.Text = "$ n"
        UIComboBoxItem48.FormatStyle.Alpha = 0
        UIComboBoxItem48.IsSeparator = False
        UIComboBoxItem48.Text = "n $"
        Me.numPositivePattern.Items.AddRange(New Janus.Windows.EditControls.UIComboBoxItem() {UIComboBoxItem45, UIComboBoxItem46, UIComboBoxItem47, UIComboBoxItem48})
        Me.numPositivePattern.Location = New System.Drawing.Point(190, 171)
        Me.numPositivePattern.Name = "numPositivePattern"
        Me.numPositivePattern.Size = New System.Drawing.Size(58, 20)
        Me.numPositivePattern.TabIndex = 7
        Me.numPositivePattern.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'chkDefaultNegativePattern
        '
        Me.chkDefaultNegativePattern.Checked = True
        Me.chkDefaultNegativePattern.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDefaultNegativePattern.Location = New System.Drawing.Point(126, 203)
        Me.chkDefaultNegativePattern.Name = "chkDefaultNegativePattern"
        Me.chkDefaultNegativePattern.Size = New System.Drawing.Size(58, 23)
        Me.chkDefaultNegativePattern.TabIndex = 8
        Me.chkDefaultNegativePattern.Text = "default"
        '
        'lblPositivePattern
        '
        Me.lblPositivePattern.AutoSize = True
        Me.lblPositivePattern.BackColor = System.Drawing.Color.Transparent
        Me.lblPositivePattern.Location = New System.Drawing.Point(12, 172)
        Me.lblPositivePattern.Name = "lblPositivePattern"
        Me.lblPositivePattern.Size = New System.Drawing.Size(83, 13)
        Me.lblPositivePattern.TabIndex = 9
        Me.lblPositivePattern.Text = "Positive pattern:"
        '
        'chkDefaultPositivePattern
        '
        Me.chkDefaultPositivePattern.Checked = True
        Me.chkDefaultPositivePattern.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDefaultPositivePattern.Location = New System.Drawing.Point(126, 168)
        Me.chkDefaultPositivePattern.Name = "chkDefaultPositivePattern"
        Me.chkDefaultPositivePattern.Size = New System.Drawing.Size(58, 23)
        Me.chkDefaultPositivePattern.TabIndex = 6
        Me.chkDefaultPositivePattern.Text = "default"
        '
        'chkDefaultDecimalPlaces
        '
        Me.chkDefaultDecimalPlaces.Checked = True
        Me.chkDefaultDecimalPlaces.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDefaultDecimalPlaces.Location = New System.Drawing.Point(126, 136)
        Me.chkDefaultDecimalPlaces.Name = "chkDefaultDecimalPlaces"
        Me.chkDefaultDecimalPlaces.Size = New System.Drawing.Size(58, 23)
        Me.chkDefaultDecimalPlaces.TabIndex = 4
        Me.chkDefaultDecimalPlaces.Text = "default"
        '
        'numDecimalPlaces
        '
        Me.numDecimalPlaces.Enabled = False
        Me.numDecimalPlaces.Location = New System.Drawing.Point(190, 138)
        Me.numDecimalPlaces.Maximum = 10
        Me.numDecimalPlaces.Name = "numDecimalPlaces"
        Me.numDecimalPlaces.Size = New System.Drawing.Size(58, 20)
        Me.numDecimalPlaces.TabIndex = 5
        Me.numDecimalPlaces.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'txtDecimalSeparator
        '
        Me.txtDecimalSeparator.Location = New System.Drawing.Point(132, 109)
        Me.txtDecimalSeparator.Name = "txtDecimalSeparator"
        Me.txtDecimalSeparator.Size = New System.Drawing.Size(58, 20)
        Me.txtDecimalSeparator.TabIndex = 3
        Me.txtDecimalSeparator.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'txtCurrencySymbol
        '
        Me.txtCurrencySymbol.Location = New System.Drawing.Point(132, 83)
        Me.txtCurrencySymbol.Name = "txtCurrencySymbol"
        Me.txtCurrencySymbol.Size = New System.Drawing.Size(58, 20)
        Me.txtCurrencySymbol.TabIndex = 2
        Me.txtCurrencySymbol.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'lblDecimalSeparator
        '
        Me.lblDecimalSeparator.AutoSize = True
        Me.lblDecimalSeparator.BackColor = System.Drawing.Color.Transparent
        Me.lblDecimalSeparator.Location = New System.Drawing.Point(12, 109)
        Me.lblDecimalSeparator.Name = "lblDecimalSeparator"
        Me.lblDecimalSeparator.Size = New System.Drawing.Size(95, 13)
        Me.lblDecimalSeparator.TabIndex = 5
        Me.lblDecimalSeparator.Text = "Decimal separator:"
        '
        'lblDecimalPlaces
        '
        Me.lblDecimalPlaces.AutoSize = True
        Me.lblDecimalPlaces.BackColor = System.Drawing.Color.Transparent
        Me.lblDecimalPlaces.Location = New System.Drawing.Point(12, 142)
        Me.lblDecimalPlaces.Name = "lblDecimalPlaces"
        Me.lblDecimalPlaces.Size = New System.Drawing.Size(82, 13)
        Me.lblDecimalPlaces.TabIndex = 5
        Me.lblDecimalPlaces.Text = "Decimal places:"
        '
        'lblCurrencySymbol
        '
        Me.lblCurrencySymbol.AutoSize = True
        Me.lblCurrencySymbol.BackColor = System.Drawing.Color.Transparent
        Me.lblCurrencySymbol.Location = New System.Drawing.Point(12, 83)
        Me.lblCurrencySymbol.Name = "lblCurrencySymbol"
        Me.lblCurrencySymbol.Size = New System.Drawing.Size(87, 13)
        Me.lblCurrencySymbol.TabIndex = 5
        Me.lblCurrencySymbol.Text = "Currency symbol:"
        '
        'cmbCountry
        '
        Me.cmbCountry.AllowText = False
        Me.cmbCountry.Location = New System.Drawing.Point(132, 46)
        Me.cmbCountry.Name = "cmbCountry"
        Me.cmbCountry.Size = New System.Drawing.Size(116, 19)
        Me.cmbCountry.TabIndex = 1
        Me.cmbCountry.TabStop = False
        '
        'cmbFinYearStarts
        '
        Me.cmbFinYearStarts.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        UIComboBoxItem49.FormatStyle.Alpha = 0
        UIComboBoxItem49.IsSeparator = False
        UIComboBoxItem49.Text = "January"
        UIComboBoxItem49.Value = 1
        UIComboBoxItem50.FormatStyle.Alpha = 0
        UIComboBoxItem50.IsSeparator = False
        UIComboBoxItem50.Text = "February"
        UIComboBoxItem50.Value = 2
        UIComboBoxItem51.FormatStyle.Alpha = 0
        UIComboBoxItem51.IsSeparator = False
        UIComboBoxItem51.Text = "March"
        UIComboBoxItem51.Value = 3
        UIComboBoxItem52.FormatStyle.Alpha = 0
        UIComboBoxItem52.IsSeparator = False
        UIComboBoxItem52.Text = "April"
        UIComboBoxItem52.Value = 4
        UIComboBoxItem53.FormatStyle.Alpha = 0
        UIComboBoxItem53.IsSeparator = False
        UIComboBoxItem53.Text = "May"
        UIComboBoxItem53.Value = 5
        UIComboBoxItem54.FormatStyle.Alpha = 0
        UIComboBoxItem54.IsSeparator = False
        UIComboBoxItem54.Text = "June"
        UIComboBoxItem54.Value = 6
        UIComboBoxItem55.FormatStyle.Alpha = 0
        UIComboBoxItem55.IsSeparator = False
        UIComboBoxItem55.Text = "July"
        UIComboBoxItem55.Value = 7
        UIComboBoxItem56.FormatStyle.Alpha = 0
        UIComboBoxItem56.IsSeparator = False
        UIComboBoxItem56.Text = "August"
        UIComboBoxItem56.Value = 8
        UIComboBoxItem57.FormatStyle.Alpha = 0
        UIComboBoxItem57.IsSeparator = False
        UIComboBoxItem57.Text = "September"
        UIComboBoxItem57.Value = 9
        UIComboBoxItem58.FormatStyle.Alpha = 0
        UIComboBoxItem58.IsSeparator = False
        UIComboBoxItem58.Text = "October"
        UIComboBoxItem58.Value = 10
        UIComboBoxItem59.FormatStyle.Alpha = 0
        UIComboBoxItem59.IsSeparator = False
        UIComboBoxItem59.Text = "November"
        UIComboBoxItem59.Value = 11
        UIComboBoxItem60.FormatStyle.Alpha = 0
        UIComboBoxItem60.IsSeparator = False
        UIComboBoxItem60.Text = "December"
        UIComboBoxItem60.Value = 12
        Me.cmbFinYearStarts.Items.AddRange(New Janus.Windows.EditControls.UIComboBoxItem() {UIComboBoxItem49, UIComboBoxItem50, UIComboBoxItem51, UIComboBoxItem52, UIComboBoxItem53, UIComboBoxItem54, UIComboBoxItem55, UIComboBoxItem56, UIComboBoxItem57, UIComboBoxItem58, UIComboBoxItem59, UIComboBoxItem60})
        Me.cmbFinYearStarts.Location = New System.Drawing.Point(132, 5)
        Me.cmbFinYearStarts.Name = "cmbFinYearStarts"
        Me.cmbFinYearStarts.SelectInDataSource = True
        Me.cmbFinYearStarts.Size = New System.Drawing.Size(116, 20)
        Me.cmbFinYearStarts.TabIndex = 0
        Me.cmbFinYearStarts.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'lblCountry
        '
        Me.lblCountry.AutoSize = True
        Me.lblCountry.BackColor = System.Drawing.Color.Transparent
        Me.lblCountry.Location = New System.Drawing.Point(12, 46)
        Me.lblCountry.Name = "lblCountry"
        Me.lblCountry.Size = New System.Drawing.Size(82, 13)
        Me.lblCountry.TabIndex = 2
        Me.lblCountry.Text = "Default country:"
        '
        'lblFinYearStarts
        '
        Me.lblFinYearStarts.AutoSize = True
        Me.lblFinYearStarts.BackColor = System.Drawing.Color.Transparent
        Me.lblFinYearStarts.Location = New System.Drawing.Point(12, 5)
        Me.lblFinYearStarts.Name = "lblFinYearStarts"
        Me.lblFinYearStarts.Size = New System.Drawing.Size(114, 13)
        Me.lblFinYearStarts.TabIndex = 2
        Me.lblFinYearStarts.Text = "Financial year starts in:"
        '
        'AccountSettingsEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.UiGroupBox1)
        Me.Name = "AccountSettingsEditor"
        Me.Size = New System.Drawing.Size(351, 307)
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox1.ResumeLayout(False)
        Me.UiGroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UiGroupBox1 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents cmbFinYearStarts As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents lblFinYearStarts As System.Windows.Forms.Label
    Friend WithEvents cmbCountry As WellaBex.Application.CountryComboBox
    Friend WithEvents lblCountry As System.Windows.Forms.Label
    Friend WithEvents txtCurrencySymbol As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblCurrencySymbol As System.Windows.Forms.Label
    Friend WithEvents chkDefaultDecimalPlaces As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents numDecimalPlaces As Janus.Windows.GridEX.EditControls.IntegerUpDown
    Friend WithEvents lblDecimalPlaces As System.Windows.Forms.Label
    Friend WithEvents numNegativePattern As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents lblNegativePattern As System.Windows.Forms.Label
    Friend WithEvents numPositivePattern As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents chkDefaultNegativePattern As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents lblPositivePattern As System.Windows.Forms.Label
    Friend WithEvents chkDefaultPositivePattern As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents txtDecimalSeparator As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents lblDecimalSeparator As System.Windows.Forms.Label
    Friend WithEvents cmbContactSortMode As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents lblContactSortMode As System.Windows.Forms.Label
    Friend WithEvents cmbSecurityModel As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
