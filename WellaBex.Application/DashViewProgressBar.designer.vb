<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DashViewProgressBar
	Inherits System.Windows.Forms.Form

	'Form reemplaza a Dispose para limpiar la lista de componentes.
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

	'Requerido por el Diseñador de Windows Forms
	Private components As System.ComponentModel.IContainer

	'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
	'Se puede modificar usando el Diseñador de Windows Forms.  
	'No lo modifique con el editor de código.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.prgPercentComplete = New Janus.Windows.EditControls.UIProgressBar()
		Me.SuspendLayout()
		'
		'prgPercentComplete
		'
		Me.prgPercentComplete.Dock = System.Windows.Forms.DockStyle.Fill
		Me.prgPercentComplete.Location = New System.Drawing.Point(0, 0)
		Me.prgPercentComplete.Name = "prgPercentComplete"
		Me.prgPercentComplete.Size = New System.Drawing.Size(454, 27)
		Me.prgPercentComplete.TabIndex = 0
		'
		'DashViewProgressBar
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(454, 27)
		Me.Controls.Add(Me.prgPercentComplete)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
		Me.Name = "DashViewProgressBar"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Processing..."
		Me.ResumeLayout(False)

	End Sub
	Private WithEvents prgPercentComplete As Janus.Windows.EditControls.UIProgressBar
End Class
