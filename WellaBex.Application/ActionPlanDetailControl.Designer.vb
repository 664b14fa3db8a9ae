<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ActionPlanDetailControl
    Inherits DetailControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ActionPlanFieldListViewControl1 = New WellaBex.Application.ActionPlanFieldListViewControl
        CType(Me.cmProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmProvider
        '
        Me.cmProvider.ContainerControl = Me
        Me.cmProvider.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'ActionPlanFieldListViewControl1
        '
        Me.ActionPlanFieldListViewControl1.AutoSize = True
        Me.ActionPlanFieldListViewControl1.BackColor = System.Drawing.Color.Transparent
        Me.ActionPlanFieldListViewControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.ActionPlanFieldListViewControl1.Location = New System.Drawing.Point(0, 0)
        Me.ActionPlanFieldListViewControl1.Name = "ActionPlanFieldListViewControl1"
        Me.ActionPlanFieldListViewControl1.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.ActionPlanFieldListViewControl1.Size = New System.Drawing.Size(1167, 5)
        Me.ActionPlanFieldListViewControl1.TabIndex = 4
        '
        'ActionPlanDetailControl
        '
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.ActionPlanFieldListViewControl1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Name = "ActionPlanDetailControl"
        Me.Size = New System.Drawing.Size(1167, 5)
        Me.Controls.SetChildIndex(Me.ActionPlanFieldListViewControl1, 0)
        CType(Me.cmProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ActionPlanFieldListViewControl1 As WellaBex.Application.ActionPlanFieldListViewControl

End Class
