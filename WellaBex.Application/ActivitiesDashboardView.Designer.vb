<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ActivitiesDashboardView

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim Activities As Janus.Windows.ExplorerBar.ExplorerBarGroup = New Janus.Windows.ExplorerBar.ExplorerBarGroup
        Dim NewActivity As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem
        Dim GoToActivities As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem
        Dim ActionPlans As Janus.Windows.ExplorerBar.ExplorerBarGroup = New Janus.Windows.ExplorerBar.ExplorerBarGroup
        Dim NewActionPlan As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem
        Dim GoToActionPlans As Janus.Windows.ExplorerBar.ExplorerBarItem = New Janus.Windows.ExplorerBar.ExplorerBarItem
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ActivitiesDashboardView))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        CType(Me.explorerBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'explorerBar
        '
        Me.explorerBar.Columns = 3
        Activities.Expandable = False
        NewActivity.ImageIndex = 2
        NewActivity.Key = "NewActivity"
        NewActivity.Text = "New Activity..."
        GoToActivities.ImageIndex = 0
        GoToActivities.Key = "GoToActivities"
        GoToActivities.Text = "Activities"
        Activities.Items.AddRange(New Janus.Windows.ExplorerBar.ExplorerBarItem() {NewActivity, GoToActivities})
        Activities.Key = "Activities"
        Activities.Text = "Activities"
        ActionPlans.Expandable = False
        NewActionPlan.ImageIndex = 3
        NewActionPlan.Key = "NewActionPlan"
        NewActionPlan.Text = "New Action Plan..."
        GoToActionPlans.ImageIndex = 1
        GoToActionPlans.Key = "GoToActionPlans"
        GoToActionPlans.Text = "Action Plans"
        ActionPlans.Items.AddRange(New Janus.Windows.ExplorerBar.ExplorerBarItem() {NewActionPlan, GoToActionPlans})
        ActionPlans.Key = "ActionPlans"
        ActionPlans.Text = "Action Plans"
        Me.explorerBar.Groups.AddRange(New Janus.Windows.ExplorerBar.ExplorerBarGroup() {Activities, ActionPlans})
        Me.explorerBar.ImageList = Me.ImageList1
        Me.explorerBar.Size = New System.Drawing.Size(584, 288)
        Me.explorerBar.VisualStyle = CType(4, Janus.Windows.ExplorerBar.VisualStyle)
        Me.explorerBar.WatermarkImage.Alpha = 30
        Me.explorerBar.WatermarkImage.Image = CType(resources.GetObject("explorerBar.WatermarkImage.Image"), System.Drawing.Image)
        Me.explorerBar.WatermarkImage.Size = New System.Drawing.Size(128, 128)
        Me.explorerBar.WatermarkImage.WashMode = CType(1, Janus.Windows.ExplorerBar.WashMode)
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "activity_red.ico")
        Me.ImageList1.Images.SetKeyName(1, "actionplan_red.ico")
        Me.ImageList1.Images.SetKeyName(2, "activity_new.ico")
        Me.ImageList1.Images.SetKeyName(3, "actionplan_new.ico")
        Me.ImageList1.Images.SetKeyName(4, "")
        Me.ImageList1.Images.SetKeyName(5, "")
        Me.ImageList1.Images.SetKeyName(6, "")
        Me.ImageList1.Images.SetKeyName(7, "")
        '
        'ActivitiesDashboardView
        '
        Me.Name = "ActivitiesDashboardView"
        Me.Size = New System.Drawing.Size(584, 288)
        CType(Me.explorerBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
