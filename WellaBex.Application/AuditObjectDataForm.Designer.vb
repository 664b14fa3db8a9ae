<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AuditObjectDataForm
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
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.AuditDataTabPageControl1 = New WellaBex.Application.AuditDataTabPageControl()
        Me.txtCurrent = New System.Windows.Forms.TextBox()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.AuditDataTabPageControl1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtCurrent)
        Me.SplitContainer1.Size = New System.Drawing.Size(727, 311)
        Me.SplitContainer1.SplitterDistance = 197
        Me.SplitContainer1.TabIndex = 1
        '
        'AuditDataTabPageControl1
        '
        Me.AuditDataTabPageControl1.BackColor = System.Drawing.Color.Transparent
        Me.AuditDataTabPageControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AuditDataTabPageControl1.Location = New System.Drawing.Point(0, 0)
        Me.AuditDataTabPageControl1.Name = "AuditDataTabPageControl1"
        Me.AuditDataTabPageControl1.Size = New System.Drawing.Size(727, 197)
        Me.AuditDataTabPageControl1.TabIndex = 1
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
        Me.txtCurrent.Size = New System.Drawing.Size(727, 110)
        Me.txtCurrent.TabIndex = 0
        '
        'AuditObjectDataForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(727, 311)
        Me.Controls.Add(Me.SplitContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "AuditObjectDataForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Audit information"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents AuditDataTabPageControl1 As WellaBex.Application.AuditDataTabPageControl
    Friend WithEvents txtCurrent As System.Windows.Forms.TextBox
End Class
