<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WelcomeControl
    Inherits WellaBex.Application.SafeUserControl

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
        Me.gbWelcome = New Janus.Windows.EditControls.UIGroupBox
        Me.lblWelcome = New System.Windows.Forms.Label
        CType(Me.gbWelcome, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbWelcome.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbWelcome
        '
        Me.gbWelcome.BackgroundStyle = Janus.Windows.EditControls.BackgroundStyle.PanelInherit
        Me.gbWelcome.Controls.Add(Me.lblWelcome)
        Me.gbWelcome.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbWelcome.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.gbWelcome.Location = New System.Drawing.Point(0, 0)
        Me.gbWelcome.Name = "gbWelcome"
        Me.gbWelcome.Size = New System.Drawing.Size(353, 244)
        Me.gbWelcome.TabIndex = 8
        Me.gbWelcome.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.Office2003
        '
        'lblWelcome
        '
        Me.lblWelcome.AutoEllipsis = True
        Me.lblWelcome.BackColor = System.Drawing.Color.Transparent
        Me.lblWelcome.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblWelcome.Font = New System.Drawing.Font("Tahoma", 15.75!)
        Me.lblWelcome.Location = New System.Drawing.Point(0, 0)
        Me.lblWelcome.Name = "lblWelcome"
        Me.lblWelcome.Size = New System.Drawing.Size(353, 244)
        Me.lblWelcome.TabIndex = 0
        Me.lblWelcome.Text = "Please wait while your data is loaded"
        Me.lblWelcome.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblWelcome.UseCompatibleTextRendering = True
        '
        'WelcomeControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gbWelcome)
        Me.Name = "WelcomeControl"
        Me.Size = New System.Drawing.Size(353, 244)
        CType(Me.gbWelcome, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbWelcome.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents lblWelcome As System.Windows.Forms.Label
    Public WithEvents gbWelcome As Janus.Windows.EditControls.UIGroupBox

End Class
