<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SaleDetailControl
    Inherits WellaBex.Application.DetailControl

    'Form overrides dispose to clean up the component list.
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
		Me.SaleFieldListView1 = New WellaBex.Application.SaleFieldListViewControl()
		CType(Me.cmProvider, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmProvider
		'
		Me.cmProvider.ContainerControl = Me
		Me.cmProvider.VisualStyle = CType(5, Janus.Windows.UI.VisualStyle)
		'
		'SaleFieldListView1
		'
		Me.SaleFieldListView1.AutoSize = True
		Me.SaleFieldListView1.BackColor = System.Drawing.Color.Transparent
		Me.SaleFieldListView1.Dock = System.Windows.Forms.DockStyle.Top
		Me.SaleFieldListView1.Location = New System.Drawing.Point(0, 0)
		Me.SaleFieldListView1.Name = "SaleFieldListView1"
		Me.SaleFieldListView1.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
		Me.SaleFieldListView1.Size = New System.Drawing.Size(1167, 5)
		Me.SaleFieldListView1.TabIndex = 4
		'
		'SaleDetailControl
		'
		Me.AutoSize = True
		Me.BackColor = System.Drawing.Color.Transparent
		Me.Controls.Add(Me.SaleFieldListView1)
		Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
		Me.Name = "SaleDetailControl"
		Me.Size = New System.Drawing.Size(1167, 5)
		Me.Controls.SetChildIndex(Me.SaleFieldListView1, 0)
		CType(Me.cmProvider, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents SaleFieldListView1 As WellaBex.Application.SaleFieldListViewControl

End Class
