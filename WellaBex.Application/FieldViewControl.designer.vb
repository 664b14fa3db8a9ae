<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FieldViewControl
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
        Me.components = New System.ComponentModel.Container()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlView = New System.Windows.Forms.Panel()
        Me.tbView = New System.Windows.Forms.TextBox()
        Me.lnkValue = New System.Windows.Forms.LinkLabel()
        Me.lblView = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        Me.pnlView.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 66.66666!))
        Me.TableLayoutPanel1.Controls.Add(Me.pnlView, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LinkLabel1, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(148, 26)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'pnlView
        '
        Me.pnlView.Controls.Add(Me.tbView)
        Me.pnlView.Controls.Add(Me.lnkValue)
        Me.pnlView.Controls.Add(Me.lblView)
        Me.pnlView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlView.Location = New System.Drawing.Point(54, 0)
        Me.pnlView.Margin = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.pnlView.Name = "pnlView"
        Me.pnlView.Size = New System.Drawing.Size(94, 26)
        Me.pnlView.TabIndex = 1
        '
        'tbView
        '
        Me.tbView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbView.Location = New System.Drawing.Point(0, 0)
        Me.tbView.Margin = New System.Windows.Forms.Padding(0)
        Me.tbView.Multiline = True
        Me.tbView.Name = "tbView"
        Me.tbView.ReadOnly = True
        Me.tbView.Size = New System.Drawing.Size(94, 26)
        Me.tbView.TabIndex = 3
        Me.tbView.Visible = False
        '
        'lnkValue
        '
        Me.lnkValue.AutoSize = True
        Me.lnkValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lnkValue.Location = New System.Drawing.Point(0, 0)
        Me.lnkValue.Name = "lnkValue"
        Me.lnkValue.Size = New System.Drawing.Size(49, 13)
        Me.lnkValue.TabIndex = 4
        Me.lnkValue.TabStop = True
        Me.lnkValue.Text = "http://url"
        Me.lnkValue.Visible = False
        '
        'lblView
        '
        Me.lblView.AutoEllipsis = True
        Me.lblView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblView.Location = New System.Drawing.Point(0, 0)
        Me.lblView.Margin = New System.Windows.Forms.Padding(0)
        Me.lblView.Name = "lblView"
        Me.lblView.Size = New System.Drawing.Size(94, 26)
        Me.lblView.TabIndex = 3
        Me.lblView.Text = "Value"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LinkLabel1.Location = New System.Drawing.Point(0, 0)
        Me.LinkLabel1.Margin = New System.Windows.Forms.Padding(0)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(49, 26)
        Me.LinkLabel1.TabIndex = 0
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Property:"
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'FieldViewControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.DoubleBuffered = True
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "FieldViewControl"
        Me.Size = New System.Drawing.Size(148, 26)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.pnlView.ResumeLayout(False)
        Me.pnlView.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents pnlView As System.Windows.Forms.Panel
    Friend WithEvents tbView As System.Windows.Forms.TextBox
    Friend WithEvents lnkValue As System.Windows.Forms.LinkLabel
    Friend WithEvents lblView As System.Windows.Forms.Label

End Class
