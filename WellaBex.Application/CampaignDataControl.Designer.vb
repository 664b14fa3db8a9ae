<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CampaignDataControl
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtNumberSent = New Janus.Windows.GridEX.EditControls.NumericEditBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtExpectedResponse = New Janus.Windows.GridEX.EditControls.NumericEditBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtExpectedRevenue = New Janus.Windows.GridEX.EditControls.NumericEditBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtActualCost = New Janus.Windows.GridEX.EditControls.NumericEditBox()
        Me.lblOwner = New System.Windows.Forms.Label()
        Me.cmbOwner = New WellaBex.Application.AssignedToComboBox()
        Me.txtName = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmbStatus = New WellaBex.Application.NamedObjectsComboBox()
        Me.cmbType = New WellaBex.Application.NamedObjectsComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.calendarStart = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.calendarEnd = New Janus.Windows.CalendarCombo.CalendarCombo()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtNote = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblCountOfLeads = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblCountOfOpportunities = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lblCountOfQuotations = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lblCountOfSales = New System.Windows.Forms.Label()
        Me.bgQueryStats = New System.ComponentModel.BackgroundWorker()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 9
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 5, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.txtNumberSent, 6, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label7, 5, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.txtExpectedResponse, 6, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label13, 5, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.txtExpectedRevenue, 6, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label14, 5, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.txtActualCost, 6, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.lblOwner, 5, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbOwner, 6, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.txtName, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label8, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label10, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbStatus, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.cmbType, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.calendarStart, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label15, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.calendarEnd, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.txtNote, 2, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCountOfLeads, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Label9, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCountOfOpportunities, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Label12, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCountOfQuotations, 1, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label17, 0, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCountOfSales, 1, 9)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 11
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 27.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(617, 447)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(33, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 27)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Campaign"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(330, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 27)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Number Sent"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtNumberSent
        '
        Me.txtNumberSent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNumberSent.DecimalDigits = 0
        Me.txtNumberSent.Location = New System.Drawing.Point(405, 3)
        Me.txtNumberSent.Name = "txtNumberSent"
        Me.txtNumberSent.Size = New System.Drawing.Size(70, 20)
        Me.txtNumberSent.TabIndex = 11
        Me.txtNumberSent.Text = "0"
        Me.txtNumberSent.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txtNumberSent.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtNumberSent.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'Label7
        '
        Me.Label7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label7.Location = New System.Drawing.Point(323, 27)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(76, 27)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Exp Response"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtExpectedResponse
        '
        Me.txtExpectedResponse.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtExpectedResponse.DecimalDigits = 0
        Me.txtExpectedResponse.Location = New System.Drawing.Point(405, 30)
        Me.txtExpectedResponse.Name = "txtExpectedResponse"
        Me.txtExpectedResponse.Size = New System.Drawing.Size(70, 20)
        Me.txtExpectedResponse.TabIndex = 13
        Me.txtExpectedResponse.Text = "0"
        Me.txtExpectedResponse.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txtExpectedResponse.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtExpectedResponse.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'Label13
        '
        Me.Label13.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label13.Location = New System.Drawing.Point(327, 54)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(72, 27)
        Me.Label13.TabIndex = 14
        Me.Label13.Text = "Exp Revenue"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtExpectedRevenue
        '
        Me.txtExpectedRevenue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtExpectedRevenue.FormatMask = Janus.Windows.GridEX.NumericEditFormatMask.Currency
        Me.txtExpectedRevenue.Location = New System.Drawing.Point(405, 57)
        Me.txtExpectedRevenue.Name = "txtExpectedRevenue"
        Me.txtExpectedRevenue.Size = New System.Drawing.Size(70, 20)
        Me.txtExpectedRevenue.TabIndex = 15
        Me.txtExpectedRevenue.Text = "$0.00"
        Me.txtExpectedRevenue.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txtExpectedRevenue.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtExpectedRevenue.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'Label14
        '
        Me.Label14.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label14.Location = New System.Drawing.Point(338, 81)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(61, 27)
        Me.Label14.TabIndex = 16
        Me.Label14.Text = "Actual Cost"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtActualCost
        '
        Me.txtActualCost.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtActualCost.FormatMask = Janus.Windows.GridEX.NumericEditFormatMask.Currency
        Me.txtActualCost.Location = New System.Drawing.Point(405, 84)
        Me.txtActualCost.Name = "txtActualCost"
        Me.txtActualCost.Size = New System.Drawing.Size(70, 20)
        Me.txtActualCost.TabIndex = 17
        Me.txtActualCost.Text = "$0.00"
        Me.txtActualCost.TextAlignment = Janus.Windows.GridEX.TextAlignment.Far
        Me.txtActualCost.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtActualCost.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2010
        '
        'lblOwner
        '
        Me.lblOwner.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblOwner.AutoSize = True
        Me.lblOwner.BackColor = System.Drawing.Color.Transparent
        Me.lblOwner.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblOwner.Location = New System.Drawing.Point(361, 108)
        Me.lblOwner.Name = "lblOwner"
        Me.lblOwner.Size = New System.Drawing.Size(38, 27)
        Me.lblOwner.TabIndex = 18
        Me.lblOwner.Text = "Owner"
        Me.lblOwner.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbOwner
        '
        Me.cmbOwner.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.cmbOwner, 3)
        Me.cmbOwner.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cmbOwner.EmptyUserAllowed = True
        Me.cmbOwner.EmptyUserCaption = "(Contact Owner)"
        Me.cmbOwner.Location = New System.Drawing.Point(405, 111)
        Me.cmbOwner.Name = "cmbOwner"
        Me.cmbOwner.Size = New System.Drawing.Size(209, 20)
        Me.cmbOwner.Sorted = True
        Me.cmbOwner.TabIndex = 19
        Me.cmbOwner.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.BorderStyle = Janus.Windows.GridEX.BorderStyle.Flat
        Me.TableLayoutPanel1.SetColumnSpan(Me.txtName, 3)
        Me.txtName.Location = New System.Drawing.Point(93, 3)
        Me.txtName.MaxLength = 64
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(206, 20)
        Me.txtName.TabIndex = 1
        '
        'Label8
        '
        Me.Label8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label8.Location = New System.Drawing.Point(50, 54)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(37, 27)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "Status"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label10.Location = New System.Drawing.Point(56, 27)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(31, 27)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Type"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbStatus
        '
        Me.cmbStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.cmbStatus, 3)
        Me.cmbStatus.Location = New System.Drawing.Point(93, 57)
        Me.cmbStatus.Name = "cmbStatus"
        Me.cmbStatus.NullValueText = Nothing
        Me.cmbStatus.Size = New System.Drawing.Size(206, 20)
        Me.cmbStatus.TabIndex = 5
        Me.cmbStatus.TabStop = False
        '
        'cmbType
        '
        Me.cmbType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.cmbType, 3)
        Me.cmbType.Location = New System.Drawing.Point(93, 30)
        Me.cmbType.Name = "cmbType"
        Me.cmbType.NullValueText = Nothing
        Me.cmbType.Size = New System.Drawing.Size(206, 20)
        Me.cmbType.TabIndex = 3
        Me.cmbType.TabStop = False
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(32, 81)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 27)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Start Date"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'calendarStart
        '
        Me.calendarStart.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.calendarStart, 2)
        Me.calendarStart.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2010
        Me.calendarStart.Location = New System.Drawing.Point(93, 84)
        Me.calendarStart.Name = "calendarStart"
        Me.calendarStart.Size = New System.Drawing.Size(130, 20)
        Me.calendarStart.TabIndex = 7
        Me.calendarStart.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2010
        '
        'Label15
        '
        Me.Label15.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label15.Location = New System.Drawing.Point(35, 108)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(52, 27)
        Me.Label15.TabIndex = 8
        Me.Label15.Text = "End Date"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'calendarEnd
        '
        Me.calendarEnd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.calendarEnd, 2)
        Me.calendarEnd.DropDownCalendar.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2010
        Me.calendarEnd.Location = New System.Drawing.Point(93, 111)
        Me.calendarEnd.Name = "calendarEnd"
        Me.calendarEnd.Size = New System.Drawing.Size(130, 20)
        Me.calendarEnd.TabIndex = 9
        Me.calendarEnd.VisualStyle = Janus.Windows.CalendarCombo.VisualStyle.Office2010
        '
        'Label6
        '
        Me.Label6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label6.Location = New System.Drawing.Point(103, 135)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(60, 27)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Description"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtNote
        '
        Me.txtNote.AcceptsReturn = True
        Me.txtNote.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.SetColumnSpan(Me.txtNote, 7)
        Me.txtNote.Location = New System.Drawing.Point(169, 138)
        Me.txtNote.MaxLength = 1024
        Me.txtNote.Multiline = True
        Me.txtNote.Name = "txtNote"
        Me.TableLayoutPanel1.SetRowSpan(Me.txtNote, 6)
        Me.txtNote.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtNote.Size = New System.Drawing.Size(445, 306)
        Me.txtNote.TabIndex = 20
        '
        'Label4
        '
        Me.Label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(51, 162)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(36, 27)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "Leads"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCountOfLeads
        '
        Me.lblCountOfLeads.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCountOfLeads.AutoSize = True
        Me.lblCountOfLeads.BackColor = System.Drawing.Color.Transparent
        Me.lblCountOfLeads.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblCountOfLeads.Location = New System.Drawing.Point(93, 162)
        Me.lblCountOfLeads.Name = "lblCountOfLeads"
        Me.lblCountOfLeads.Size = New System.Drawing.Size(54, 27)
        Me.lblCountOfLeads.TabIndex = 22
        Me.lblCountOfLeads.Text = "(counting)"
        Me.lblCountOfLeads.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label9.Location = New System.Drawing.Point(18, 189)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(69, 27)
        Me.Label9.TabIndex = 23
        Me.Label9.Text = "Opportunities"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCountOfOpportunities
        '
        Me.lblCountOfOpportunities.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCountOfOpportunities.AutoSize = True
        Me.lblCountOfOpportunities.BackColor = System.Drawing.Color.Transparent
        Me.lblCountOfOpportunities.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblCountOfOpportunities.Location = New System.Drawing.Point(93, 189)
        Me.lblCountOfOpportunities.Name = "lblCountOfOpportunities"
        Me.lblCountOfOpportunities.Size = New System.Drawing.Size(54, 27)
        Me.lblCountOfOpportunities.TabIndex = 24
        Me.lblCountOfOpportunities.Text = "(counting)"
        Me.lblCountOfOpportunities.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label12.Location = New System.Drawing.Point(29, 216)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(58, 27)
        Me.Label12.TabIndex = 25
        Me.Label12.Text = "Quotations"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCountOfQuotations
        '
        Me.lblCountOfQuotations.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCountOfQuotations.AutoSize = True
        Me.lblCountOfQuotations.BackColor = System.Drawing.Color.Transparent
        Me.lblCountOfQuotations.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblCountOfQuotations.Location = New System.Drawing.Point(93, 216)
        Me.lblCountOfQuotations.Name = "lblCountOfQuotations"
        Me.lblCountOfQuotations.Size = New System.Drawing.Size(54, 27)
        Me.lblCountOfQuotations.TabIndex = 26
        Me.lblCountOfQuotations.Text = "(counting)"
        Me.lblCountOfQuotations.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label17
        '
        Me.Label17.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label17.Location = New System.Drawing.Point(54, 243)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(33, 27)
        Me.Label17.TabIndex = 27
        Me.Label17.Text = "Sales"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCountOfSales
        '
        Me.lblCountOfSales.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCountOfSales.AutoSize = True
        Me.lblCountOfSales.BackColor = System.Drawing.Color.Transparent
        Me.lblCountOfSales.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblCountOfSales.Location = New System.Drawing.Point(93, 243)
        Me.lblCountOfSales.Name = "lblCountOfSales"
        Me.lblCountOfSales.Size = New System.Drawing.Size(54, 27)
        Me.lblCountOfSales.TabIndex = 28
        Me.lblCountOfSales.Text = "(counting)"
        Me.lblCountOfSales.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'bgQueryStats
        '
        Me.bgQueryStats.WorkerReportsProgress = True
        Me.bgQueryStats.WorkerSupportsCancellation = True
        '
        'CampaignDataControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "CampaignDataControl"
        Me.Size = New System.Drawing.Size(617, 447)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents calendarStart As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtNumberSent As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtExpectedResponse As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtExpectedRevenue As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtActualCost As Janus.Windows.GridEX.EditControls.NumericEditBox
    Friend WithEvents lblOwner As System.Windows.Forms.Label
    Friend WithEvents cmbOwner As WellaBex.Application.AssignedToComboBox
    Friend WithEvents txtName As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmbStatus As WellaBex.Application.NamedObjectsComboBox
    Friend WithEvents cmbType As WellaBex.Application.NamedObjectsComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents calendarEnd As Janus.Windows.CalendarCombo.CalendarCombo
    Friend WithEvents txtNote As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblCountOfLeads As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblCountOfOpportunities As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lblCountOfQuotations As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents lblCountOfSales As System.Windows.Forms.Label
    Friend WithEvents bgQueryStats As System.ComponentModel.BackgroundWorker
End Class
