<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FieldValueControl
    Inherits SafeUserControl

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
        Dim ComboBoxMulti_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FieldValueControl))
        Me.ComboBox = New Janus.Windows.EditControls.UIComboBox()
        Me.TextBox = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.ComboBoxMulti = New Janus.Windows.GridEX.EditControls.CheckedComboBox()
        Me.btnShowTreeView = New Janus.Windows.EditControls.UIButton()
        Me.txtCalendar = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.txtNumeric = New Janus.Windows.GridEX.EditControls.NumericEditBox()
        Me.SuspendLayout()
        '
        'ComboBox
        '
        Me.ComboBox.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.ComboBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBox.Location = New System.Drawing.Point(0, 0)
        Me.ComboBox.Name = "ComboBox"
        Me.ComboBox.SelectInDataSource = True
        Me.ComboBox.Size = New System.Drawing.Size(306, 21)
        Me.ComboBox.TabIndex = 0
        Me.ComboBox.Visible = False
        Me.ComboBox.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'TextBox
        '
        Me.TextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox.Location = New System.Drawing.Point(0, 0)
        Me.TextBox.Name = "TextBox"
        Me.TextBox.Size = New System.Drawing.Size(306, 20)
        Me.TextBox.TabIndex = 1
        Me.TextBox.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'ComboBoxMulti
        '
        Me.ComboBoxMulti.ComboStyle = Janus.Windows.GridEX.ComboStyle.DropDownList
        ComboBoxMulti_DesignTimeLayout.LayoutString = resources.GetString("ComboBoxMulti_DesignTimeLayout.LayoutString")
        Me.ComboBoxMulti.DesignTimeLayout = ComboBoxMulti_DesignTimeLayout
        Me.ComboBoxMulti.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ComboBoxMulti.DropDownValueMember = "Value"
        Me.ComboBoxMulti.Location = New System.Drawing.Point(0, 0)
        Me.ComboBoxMulti.Name = "ComboBoxMulti"
        Me.ComboBoxMulti.SaveSettings = False
        Me.ComboBoxMulti.Size = New System.Drawing.Size(306, 20)
        Me.ComboBoxMulti.TabIndex = 2
        Me.ComboBoxMulti.ValuesDataMember = Nothing
        Me.ComboBoxMulti.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'btnShowTreeView
        '
        Me.btnShowTreeView.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnShowTreeView.Location = New System.Drawing.Point(306, 0)
        Me.btnShowTreeView.Name = "btnShowTreeView"
        Me.btnShowTreeView.Size = New System.Drawing.Size(26, 21)
        Me.btnShowTreeView.TabIndex = 8
        Me.btnShowTreeView.Text = "..."
        Me.btnShowTreeView.Visible = False
        Me.btnShowTreeView.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'txtCalendar
        '
        Me.txtCalendar.DateFormat = Janus.Windows.CalendarCombo.DateFormat.Custom
        Me.txtCalendar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCalendar.DropDownCalendar.FirstMonth = New Date(2006, 3, 1, 0, 0, 0, 0)
        Me.txtCalendar.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2010
        Me.txtCalendar.Location = New System.Drawing.Point(0, 0)
        Me.txtCalendar.MaxDate = New Date(2100, 12, 31, 0, 0, 0, 0)
        Me.txtCalendar.MinDate = New Date(1900, 2, 1, 0, 0, 0, 0)
        Me.txtCalendar.Name = "txtCalendar"
        Me.txtCalendar.Nullable = True
        Me.txtCalendar.Size = New System.Drawing.Size(306, 21)
        Me.txtCalendar.TabIndex = 9
        Me.txtCalendar.Value = New Date(2015, 3, 30, 0, 0, 0, 0)
        Me.txtCalendar.Visible = False
        Me.txtCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2010
        '
        'txtNumeric
        '
        Me.txtNumeric.DecimalDigits = 3
        Me.txtNumeric.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtNumeric.FormatMask = Janus.Windows.GridEX.NumericEditFormatMask.[Default]
        Me.txtNumeric.Location = New System.Drawing.Point(0, 0)
        Me.txtNumeric.MaxLength = 18
        Me.txtNumeric.Name = "txtNumeric"
        Me.txtNumeric.NullBehavior = Janus.Windows.GridEX.NumericEditNullBehavior.Zero
        Me.txtNumeric.Size = New System.Drawing.Size(306, 20)
        Me.txtNumeric.TabIndex = 20
        Me.txtNumeric.Text = "0"
        Me.txtNumeric.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txtNumeric.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtNumeric.Visible = False
        Me.txtNumeric.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'FieldValueControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtCalendar)
        Me.Controls.Add(Me.txtNumeric)
        Me.Controls.Add(Me.ComboBoxMulti)
        Me.Controls.Add(Me.TextBox)
        Me.Controls.Add(Me.ComboBox)
        Me.Controls.Add(Me.btnShowTreeView)
        Me.DoubleBuffered = True
        Me.Name = "FieldValueControl"
        Me.Size = New System.Drawing.Size(332, 21)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ComboBox As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents TextBox As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents ComboBoxMulti As Janus.Windows.GridEX.EditControls.CheckedComboBox
    Friend WithEvents btnShowTreeView As Janus.Windows.EditControls.UIButton
    Private WithEvents txtNumeric As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents txtCalendar As Janus.Windows.CalendarCombo.CalendarCombo
End Class
