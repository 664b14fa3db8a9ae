<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ActivityDetailControl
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
        Me.ActivityFieldListViewControl1 = New WellaBex.Application.ActivityFieldListViewControl
        CType(Me.cmProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmProvider
        '
        Me.cmProvider.ContainerControl = Me
        Me.cmProvider.VisualStyle = Janus.Windows.UI.VisualStyle.Office2010
        '
        'ActivityFieldListViewControl1
        '
        Me.ActivityFieldListViewControl1.AutoSize = True
        Me.ActivityFieldListViewControl1.BackColor = System.Drawing.Color.Transparent
        Me.ActivityFieldListViewControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.ActivityFieldListViewControl1.Location = New System.Drawing.Point(0, 0)
        Me.ActivityFieldListViewControl1.Name = "ActivityFieldListViewControl1"
        Me.ActivityFieldListViewControl1.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.ActivityFieldListViewControl1.Size = New System.Drawing.Size(1167, 5)
        Me.ActivityFieldListViewControl1.TabIndex = 4
        '
        'ActivityDetailControl
        '
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.ActivityFieldListViewControl1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Name = "ActivityDetailControl"
        Me.Size = New System.Drawing.Size(1167, 5)
        Me.Controls.SetChildIndex(Me.ActivityFieldListViewControl1, 0)
        CType(Me.cmProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ActivityFieldListViewControl1 As WellaBex.Application.ActivityFieldListViewControl

End Class
