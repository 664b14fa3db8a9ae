<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CompetitorEvalutionDataControl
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
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cmbAccounts = New WellaBex.Application.AccountsComboBox()
        Me.txtUA = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.iudRank = New Janus.Windows.GridEX.EditControls.IntegerUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtDescription = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(50, 128)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Unique Advantage"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(99, 27)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(47, 13)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Account"
        '
        'cmbAccounts
        '
        Me.cmbAccounts.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbAccounts.ComboStyle = Janus.Windows.EditControls.ComboStyle.DropDownList
        Me.cmbAccounts.Location = New System.Drawing.Point(152, 23)
        Me.cmbAccounts.Name = "cmbAccounts"
        Me.cmbAccounts.Size = New System.Drawing.Size(265, 20)
        Me.cmbAccounts.Sorted = True
        Me.cmbAccounts.TabIndex = 1
        '
        'txtUA
        '
        Me.txtUA.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUA.Location = New System.Drawing.Point(152, 125)
        Me.txtUA.Multiline = True
        Me.txtUA.AcceptsReturn = True
        Me.txtUA.Name = "txtUA"
        Me.txtUA.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtUA.Size = New System.Drawing.Size(265, 44)
        Me.txtUA.TabIndex = 7
        Me.txtUA.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'iudRank
        '
        Me.iudRank.Location = New System.Drawing.Point(152, 99)
        Me.iudRank.Name = "iudRank"
        Me.iudRank.Size = New System.Drawing.Size(100, 20)
        Me.iudRank.TabIndex = 5
        Me.iudRank.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(113, 103)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(33, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Rank"
        '
        'txtDescription
        '
        Me.txtDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Location = New System.Drawing.Point(152, 49)
        Me.txtDescription.Multiline = True
        Me.txtDescription.AcceptsReturn = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtDescription.Size = New System.Drawing.Size(265, 44)
        Me.txtDescription.TabIndex = 3
        Me.txtDescription.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(82, 52)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 41)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Competitive Positioning"
        '
        'CompetitorEvalutionDataControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.iudRank)
        Me.Controls.Add(Me.txtUA)
        Me.Controls.Add(Me.cmbAccounts)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label8)
        Me.Name = "CompetitorEvalutionDataControl"
        Me.Size = New System.Drawing.Size(525, 200)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmbAccounts As Application.AccountsComboBox
    Friend WithEvents txtUA As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents iudRank As Janus.Windows.GridEX.EditControls.IntegerUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
