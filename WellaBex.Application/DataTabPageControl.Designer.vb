<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataTabPageControl
    Inherits SafeUserControl


    '''<summary>
    '''Clean up any resources being used.
    '''</summary>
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
        Me.components = New System.ComponentModel.Container()
        Dim GridEX_DesignTimeLayout As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DataTabPageControl))
        Me.gbBackground = New Janus.Windows.EditControls.UIGroupBox()
        Me.btnExport = New Janus.Windows.EditControls.UIButton()
        Me.btnDelete = New Janus.Windows.EditControls.UIButton()
        Me.btnAddNew = New Janus.Windows.EditControls.UIButton()
        Me.GridEX = New WellaBex.WinControls.SafeGridEX()
        Me.images = New System.Windows.Forms.ImageList(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.tmrChangeEnable = New System.Windows.Forms.Timer(Me.components)
        CType(Me.gbBackground, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbBackground.SuspendLayout()
        CType(Me.GridEX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbBackground
        '
        Me.gbBackground.Controls.Add(Me.btnExport)
        Me.gbBackground.Controls.Add(Me.btnDelete)
        Me.gbBackground.Controls.Add(Me.btnAddNew)
        Me.gbBackground.Dock = System.Windows.Forms.DockStyle.Top
        Me.gbBackground.FrameStyle = Janus.Windows.EditControls.FrameStyle.None
        Me.gbBackground.Location = New System.Drawing.Point(0, 0)
        Me.gbBackground.Name = "gbBackground"
        Me.gbBackground.Size = New System.Drawing.Size(465, 22)
        Me.gbBackground.TabIndex = 1
        Me.gbBackground.VisualStyle = Janus.Windows.UI.Dock.PanelVisualStyle.TabGroupFloatingWindow
        '
        'btnExport
        '
        Me.btnExport.Enabled = False
        Me.btnExport.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnExport.Location = New System.Drawing.Point(366, 1)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(80, 17)
        Me.btnExport.TabIndex = 0
        Me.btnExport.Text = "Export"
        Me.btnExport.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnDelete
        '
        Me.btnDelete.Enabled = False
        Me.btnDelete.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnDelete.Location = New System.Drawing.Point(84, 1)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(80, 17)
        Me.btnDelete.TabIndex = 2
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'btnAddNew
        '
        Me.btnAddNew.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.btnAddNew.Location = New System.Drawing.Point(0, 1)
        Me.btnAddNew.Name = "btnAddNew"
        Me.btnAddNew.Size = New System.Drawing.Size(80, 17)
        Me.btnAddNew.TabIndex = 1
        Me.btnAddNew.Text = "Add New"
        Me.btnAddNew.VisualStyle = Janus.Windows.UI.VisualStyle.Office2007
        '
        'GridEX
        '
        Me.GridEX.AllowColumnDrag = False
        Me.GridEX.AllowDelete = Janus.Windows.GridEX.InheritableBoolean.True
        Me.GridEX.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.False
        Me.GridEX.CellToolTip = Janus.Windows.GridEX.CellToolTip.DisplayInColumn
        Me.GridEX.ColumnAutoResize = True
        GridEX_DesignTimeLayout.LayoutString = resources.GetString("GridEX_DesignTimeLayout.LayoutString")
        Me.GridEX.DesignTimeLayout = GridEX_DesignTimeLayout
        Me.GridEX.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridEX.GroupByBoxVisible = False
        Me.GridEX.HideSelection = Janus.Windows.GridEX.HideSelection.Highlight
        Me.GridEX.ImageList = Me.images
        Me.GridEX.Location = New System.Drawing.Point(0, 22)
        Me.GridEX.Name = "GridEX"
        Me.GridEX.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX.Size = New System.Drawing.Size(465, 128)
        Me.GridEX.TabIndex = 2
        Me.GridEX.UpdateMode = Janus.Windows.GridEX.UpdateMode.CellUpdate
        Me.GridEX.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        '
        'images
        '
        Me.images.ImageStream = CType(resources.GetObject("images.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.images.TransparentColor = System.Drawing.Color.Transparent
        Me.images.Images.SetKeyName(0, "")
        Me.images.Images.SetKeyName(1, "")
        Me.images.Images.SetKeyName(2, "")
        Me.images.Images.SetKeyName(3, "")
        Me.images.Images.SetKeyName(4, "")
        Me.images.Images.SetKeyName(5, "")
        Me.images.Images.SetKeyName(6, "")
        Me.images.Images.SetKeyName(7, "")
        Me.images.Images.SetKeyName(8, "")
        Me.images.Images.SetKeyName(9, "")
        Me.images.Images.SetKeyName(10, "")
        Me.images.Images.SetKeyName(11, "")
        Me.images.Images.SetKeyName(12, "")
        Me.images.Images.SetKeyName(13, "activity_green.ico")
        Me.images.Images.SetKeyName(14, "actionPlan.ico")
        Me.images.Images.SetKeyName(15, "index16.ico")
        Me.images.Images.SetKeyName(16, "activity_green.ico")
        Me.images.Images.SetKeyName(17, "actionplan_green.ico")
        Me.images.Images.SetKeyName(18, "key.ico")
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'tmrChangeEnable
        '
        Me.tmrChangeEnable.Interval = 1000
        '
        'DataTabPageControl
        '
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.GridEX)
        Me.Controls.Add(Me.gbBackground)
        Me.Name = "DataTabPageControl"
        Me.Size = New System.Drawing.Size(465, 150)
        CType(Me.gbBackground, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbBackground.ResumeLayout(False)
        CType(Me.GridEX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Protected WithEvents gbBackground As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents images As System.Windows.Forms.ImageList
    Public WithEvents GridEX As WellaBex.WinControls.SafeGridEX
    Protected WithEvents btnDelete As Janus.Windows.EditControls.UIButton
    Protected WithEvents btnAddNew As Janus.Windows.EditControls.UIButton
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents tmrChangeEnable As System.Windows.Forms.Timer
    Protected WithEvents btnExport As Janus.Windows.EditControls.UIButton

End Class
