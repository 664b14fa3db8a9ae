Imports WellaBex.BusinessLayer
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CampaignDetailControl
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
        Me.CampaignFieldListView1 = New WellaBex.Application.CampaignFieldListViewControl()
        CType(Me.cmProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmProvider
        '
        Me.cmProvider.ContainerControl = Me
        Me.cmProvider.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'CampaignFieldListView1
        '
        Me.CampaignFieldListView1.AutoSize = True
        Me.CampaignFieldListView1.BackColor = System.Drawing.Color.Transparent
        Me.CampaignFieldListView1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CampaignFieldListView1.Location = New System.Drawing.Point(0, 0)
        Me.CampaignFieldListView1.Name = "CampaignFieldListView1"
        Me.CampaignFieldListView1.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.CampaignFieldListView1.Size = New System.Drawing.Size(1167, 5)
        Me.CampaignFieldListView1.TabIndex = 4
        '
        'CampaignDetailControl
        '
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.CampaignFieldListView1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.Name = "CampaignDetailControl"
        Me.Size = New System.Drawing.Size(1167, 5)
        Me.Controls.SetChildIndex(Me.CampaignFieldListView1, 0)
        CType(Me.cmProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CampaignFieldListView1 As CampaignFieldListViewControl
End Class
