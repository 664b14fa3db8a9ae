<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DashboardView
    Inherits ContentViewControl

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

    Protected WithEvents explorerBar As Janus.Windows.ExplorerBar.ExplorerBar

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DashboardView))
        Me.explorerBar = New Janus.Windows.ExplorerBar.ExplorerBar
        CType(Me.explorerBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'explorerBar
        '
        Me.explorerBar.BorderStyle = Janus.Windows.ExplorerBar.BorderStyle.None
        Me.explorerBar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.explorerBar.Location = New System.Drawing.Point(0, 0)
        Me.explorerBar.Name = "explorerBar"
        Me.explorerBar.Size = New System.Drawing.Size(464, 280)
        Me.explorerBar.TabIndex = 0
        Me.explorerBar.Text = "ExplorerBar1"
        Me.explorerBar.VisualStyle = Janus.Windows.ExplorerBar.VisualStyle.Office2007
        Me.explorerBar.WatermarkImage.Alpha = 48
        Me.explorerBar.WatermarkImage.Image = CType(resources.GetObject("explorerBar.WatermarkImage.Image"), System.Drawing.Image)
        Me.explorerBar.WatermarkImage.Size = New System.Drawing.Size(128, 128)
        '
        'DashboardView
        '
        Me.Controls.Add(Me.explorerBar)
        Me.Name = "DashboardView"
        Me.Size = New System.Drawing.Size(464, 280)
        CType(Me.explorerBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
