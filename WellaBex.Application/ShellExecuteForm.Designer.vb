<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ShellExecuteForm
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
        Me.txtUrl = New System.Windows.Forms.TextBox()
        Me.lblOpening = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblError = New System.Windows.Forms.Label()
        Me.lnkCopy = New System.Windows.Forms.LinkLabel()
        Me.bgWorker = New System.ComponentModel.BackgroundWorker()
        Me.pbAction = New System.Windows.Forms.ProgressBar()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblFailOpen = New System.Windows.Forms.Label()
        Me.pbError = New System.Windows.Forms.PictureBox()
        CType(Me.pbError, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtUrl
        '
        Me.txtUrl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUrl.Location = New System.Drawing.Point(12, 36)
        Me.txtUrl.Name = "txtUrl"
        Me.txtUrl.ReadOnly = True
        Me.txtUrl.Size = New System.Drawing.Size(413, 20)
        Me.txtUrl.TabIndex = 0
        '
        'lblOpening
        '
        Me.lblOpening.AutoSize = True
        Me.lblOpening.Location = New System.Drawing.Point(40, 17)
        Me.lblOpening.Name = "lblOpening"
        Me.lblOpening.Size = New System.Drawing.Size(239, 13)
        Me.lblOpening.TabIndex = 1
        Me.lblOpening.Text = "WellaBex opens this URL in your default browser"
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Location = New System.Drawing.Point(13, 59)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(448, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "You can copy URL above into browser of your choice."
        '
        'lblError
        '
        Me.lblError.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblError.Location = New System.Drawing.Point(13, 75)
        Me.lblError.Name = "lblError"
        Me.lblError.Size = New System.Drawing.Size(448, 75)
        Me.lblError.TabIndex = 1
        '
        'lnkCopy
        '
        Me.lnkCopy.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkCopy.AutoSize = True
        Me.lnkCopy.Location = New System.Drawing.Point(432, 36)
        Me.lnkCopy.Name = "lnkCopy"
        Me.lnkCopy.Size = New System.Drawing.Size(31, 13)
        Me.lnkCopy.TabIndex = 2
        Me.lnkCopy.TabStop = True
        Me.lnkCopy.Text = "Copy"
        '
        'pbAction
        '
        Me.pbAction.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbAction.Location = New System.Drawing.Point(295, 13)
        Me.pbAction.Name = "pbAction"
        Me.pbAction.Size = New System.Drawing.Size(130, 17)
        Me.pbAction.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.pbAction.TabIndex = 3
        Me.pbAction.Value = 33
        '
        'lblFailOpen
        '
        Me.lblFailOpen.AutoSize = True
        Me.lblFailOpen.Location = New System.Drawing.Point(40, 17)
        Me.lblFailOpen.Name = "lblFailOpen"
        Me.lblFailOpen.Size = New System.Drawing.Size(423, 13)
        Me.lblFailOpen.TabIndex = 1
        Me.lblFailOpen.Text = "WellaBex FAILED to open this URL in your default browser. Check error message " & _
            "below"
        Me.lblFailOpen.Visible = False
        '
        'pbError
        '
        Me.pbError.Location = New System.Drawing.Point(2, 2)
        Me.pbError.Name = "pbError"
        Me.pbError.Size = New System.Drawing.Size(32, 32)
        Me.pbError.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pbError.TabIndex = 4
        Me.pbError.TabStop = False
        '
        'ShellExecuteForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(473, 159)
        Me.Controls.Add(Me.pbError)
        Me.Controls.Add(Me.pbAction)
        Me.Controls.Add(Me.lnkCopy)
        Me.Controls.Add(Me.lblError)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblFailOpen)
        Me.Controls.Add(Me.lblOpening)
        Me.Controls.Add(Me.txtUrl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "ShellExecuteForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Opening URL in browser"
        CType(Me.pbError, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtUrl As System.Windows.Forms.TextBox
    Friend WithEvents lblOpening As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblError As System.Windows.Forms.Label
    Friend WithEvents lnkCopy As System.Windows.Forms.LinkLabel
    Friend WithEvents bgWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents pbAction As System.Windows.Forms.ProgressBar
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblFailOpen As System.Windows.Forms.Label
    Friend WithEvents pbError As System.Windows.Forms.PictureBox
End Class
