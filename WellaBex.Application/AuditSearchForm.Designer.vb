<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AuditSearchForm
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
        Me.txtCurrent = New System.Windows.Forms.TextBox()
        Me.AuditDataTabPageControl = New WellaBex.Application.AuditDataTabPageControl()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtSearchFor = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.groupDates = New System.Windows.Forms.GroupBox()
        Me.chkFilterDates = New System.Windows.Forms.CheckBox()
        Me.dateMin = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dateMaxLabel = New System.Windows.Forms.Label()
        Me.dateMax = New System.Windows.Forms.DateTimePicker()
        Me.btnSearch = New System.Windows.Forms.Button()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.groupDates.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtCurrent
        '
        Me.txtCurrent.BackColor = System.Drawing.SystemColors.Window
        Me.txtCurrent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtCurrent.Location = New System.Drawing.Point(0, 0)
        Me.txtCurrent.Multiline = True
        Me.txtCurrent.Name = "txtCurrent"
        Me.txtCurrent.ReadOnly = True
        Me.txtCurrent.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtCurrent.Size = New System.Drawing.Size(831, 135)
        Me.txtCurrent.TabIndex = 0
        '
        'AuditDataTabPageControl
        '
        Me.AuditDataTabPageControl.BackColor = System.Drawing.Color.Transparent
        Me.AuditDataTabPageControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AuditDataTabPageControl.Enabled = False
        Me.AuditDataTabPageControl.Location = New System.Drawing.Point(0, 0)
        Me.AuditDataTabPageControl.Name = "AuditDataTabPageControl"
        Me.AuditDataTabPageControl.Size = New System.Drawing.Size(831, 238)
        Me.AuditDataTabPageControl.TabIndex = 1
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(177, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.AuditDataTabPageControl)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtCurrent)
        Me.SplitContainer1.Size = New System.Drawing.Size(831, 377)
        Me.SplitContainer1.SplitterDistance = 238
        Me.SplitContainer1.TabIndex = 2
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnSearch)
        Me.Panel1.Controls.Add(Me.chkFilterDates)
        Me.Panel1.Controls.Add(Me.groupDates)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.txtDescription)
        Me.Panel1.Controls.Add(Me.txtSearchFor)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(177, 377)
        Me.Panel1.TabIndex = 3
        '
        'txtSearchFor
        '
        Me.txtSearchFor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSearchFor.Location = New System.Drawing.Point(13, 28)
        Me.txtSearchFor.Name = "txtSearchFor"
        Me.txtSearchFor.Size = New System.Drawing.Size(154, 20)
        Me.txtSearchFor.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(155, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Search for (partial match, use *)"
        '
        'txtDescription
        '
        Me.txtDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Location = New System.Drawing.Point(13, 74)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(154, 20)
        Me.txtDescription.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 55)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(155, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "(optional) description, full match"
        '
        'groupDates
        '
        Me.groupDates.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.groupDates.Controls.Add(Me.dateMax)
        Me.groupDates.Controls.Add(Me.dateMaxLabel)
        Me.groupDates.Controls.Add(Me.dateMin)
        Me.groupDates.Controls.Add(Me.Label3)
        Me.groupDates.Enabled = False
        Me.groupDates.Location = New System.Drawing.Point(15, 111)
        Me.groupDates.Name = "groupDates"
        Me.groupDates.Size = New System.Drawing.Size(152, 77)
        Me.groupDates.TabIndex = 3
        Me.groupDates.TabStop = False
        '
        'chkFilterDates
        '
        Me.chkFilterDates.AutoSize = True
        Me.chkFilterDates.Location = New System.Drawing.Point(30, 109)
        Me.chkFilterDates.Name = "chkFilterDates"
        Me.chkFilterDates.Size = New System.Drawing.Size(91, 17)
        Me.chkFilterDates.TabIndex = 4
        Me.chkFilterDates.Text = "Restrict dates"
        Me.chkFilterDates.UseVisualStyleBackColor = True
        '
        'dateMin
        '
        Me.dateMin.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dateMin.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dateMin.Location = New System.Drawing.Point(63, 18)
        Me.dateMin.Name = "dateMin"
        Me.dateMin.Size = New System.Drawing.Size(83, 20)
        Me.dateMin.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 21)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(27, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Min:"
        '
        'dateMaxLabel
        '
        Me.dateMaxLabel.AutoSize = True
        Me.dateMaxLabel.Location = New System.Drawing.Point(12, 47)
        Me.dateMaxLabel.Name = "dateMaxLabel"
        Me.dateMaxLabel.Size = New System.Drawing.Size(30, 13)
        Me.dateMaxLabel.TabIndex = 2
        Me.dateMaxLabel.Text = "Max:"
        '
        'dateMax
        '
        Me.dateMax.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dateMax.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dateMax.Location = New System.Drawing.Point(63, 44)
        Me.dateMax.Name = "dateMax"
        Me.dateMax.Size = New System.Drawing.Size(83, 20)
        Me.dateMax.TabIndex = 0
        '
        'btnSearch
        '
        Me.btnSearch.Location = New System.Drawing.Point(15, 195)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(75, 23)
        Me.btnSearch.TabIndex = 5
        Me.btnSearch.Text = "Search"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'AuditSearchForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 377)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "AuditSearchForm"
        Me.Text = "Search Audit Logs"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.groupDates.ResumeLayout(False)
        Me.groupDates.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txtCurrent As System.Windows.Forms.TextBox
    Friend WithEvents AuditDataTabPageControl As WellaBex.Application.AuditDataTabPageControl
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents chkFilterDates As System.Windows.Forms.CheckBox
    Friend WithEvents groupDates As System.Windows.Forms.GroupBox
    Friend WithEvents dateMax As System.Windows.Forms.DateTimePicker
    Friend WithEvents dateMaxLabel As System.Windows.Forms.Label
    Friend WithEvents dateMin As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents txtSearchFor As System.Windows.Forms.TextBox
    Friend WithEvents btnSearch As System.Windows.Forms.Button
End Class
