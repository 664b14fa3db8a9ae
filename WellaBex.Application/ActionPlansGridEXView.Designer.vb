<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ActionPlansGridEXView
    Inherits WellaBex.Application.GridEXView

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents images As System.Windows.Forms.ImageList

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ActionPlansGridEXView))
        Dim GridEX_Layout_0 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim GridEX_Layout_0_Reference_Reference_0 As Janus.Windows.Common.Layouts.JanusLayoutReference = New Janus.Windows.Common.Layouts.JanusLayoutReference("GridEXLayoutData.WatermarkImage.Image")
        Dim GridEX_Layout_1 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim GridEX_Layout_1_Reference_Reference_0 As Janus.Windows.Common.Layouts.JanusLayoutReference = New Janus.Windows.Common.Layouts.JanusLayoutReference("GridEXLayoutData.WatermarkImage.Image")
        Me.images = New System.Windows.Forms.ImageList(Me.components)
        Me.Separator9 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdDuplicate = New Janus.Windows.UI.CommandBars.UICommand("cmdDuplicate")
        Me.cmdDuplicate1 = New Janus.Windows.UI.CommandBars.UICommand("cmdDuplicate")
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TopRebar1.SuspendLayout()
        CType(Me.tbMainMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbStandard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmRow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.commandManager, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmHeader, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridEX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TopRebar1
        '
        Me.TopRebar1.Size = New System.Drawing.Size(528, 54)
        '
        'tbMainMenu
        '
        Me.tbMainMenu.Size = New System.Drawing.Size(528, 26)
        '
        'tbStandard
        '
        Me.tbStandard.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.Separator9})
        Me.tbStandard.Size = New System.Drawing.Size(311, 28)
        '
        'cmRow
        '
        Me.cmRow.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdDuplicate1})
        '
        'cmdGroupEdit
        '
        Me.cmdGroupEdit.Visible = Janus.Windows.UI.InheritableBoolean.[True]
        '
        'commandManager
        '
        Me.commandManager.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdDuplicate})
        Me.commandManager.EditContextMenu.SetUseJanusEditMenu(Me.GridEX, True)
        '
        'cmdGroupByBox
        '
        Me.cmdGroupByBox.Checked = Janus.Windows.UI.InheritableBoolean.[True]
        Me.cmdGroupByBox.Image = CType(resources.GetObject("cmdGroupByBox.Image"), System.Drawing.Image)
        '
        'cmdFieldChooser
        '
        Me.cmdFieldChooser.Checked = Janus.Windows.UI.InheritableBoolean.[True]
        Me.cmdFieldChooser.Image = CType(resources.GetObject("cmdFieldChooser.Image"), System.Drawing.Image)
        '
        'cmdFilter1
        '
        Me.cmdFilter1.CommandStyle = CType(2, Janus.Windows.UI.CommandBars.CommandStyle)
        '
        'cmdShowDetailFields
        '
        Me.cmdShowDetailFields.Visible = Janus.Windows.UI.InheritableBoolean.[False]
        '
        'cmdViewSelected
        '
        Me.cmdViewSelected.Visible = Janus.Windows.UI.InheritableBoolean.[True]
        '
        'cmdViewContacts
        '
        Me.cmdViewContacts.Visible = Janus.Windows.UI.InheritableBoolean.[True]
        '
        'cmdSubscribe
        '
        Me.cmdSubscribe.Visible = Janus.Windows.UI.InheritableBoolean.[True]
        '
        'cmdUnsubscribe
        '
        Me.cmdUnsubscribe.Visible = Janus.Windows.UI.InheritableBoolean.[True]
        '
        'FilterEditor1
        '
        Me.FilterEditor1.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.FilterEditor1.MinSize = New System.Drawing.Size(16, 44)
        Me.FilterEditor1.Size = New System.Drawing.Size(0, 44)
        '
        'GridEX
        '
        Me.GridEX.AllowDelete = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX.AllowRemoveColumns = Janus.Windows.GridEX.InheritableBoolean.[False]
        Me.GridEX.AutoEdit = False
        Me.GridEX.BuiltInTextsData = "<LocalizableData ID=""LocalizableStrings"" Collection=""true""><EmptyGridInfo>There" & _
            " are no items to show in this view</EmptyGridInfo></LocalizableData>"
        Me.GridEX.CardCaptionPrefix = "Account:"
        Me.GridEX.CellToolTip = CType(4, Janus.Windows.GridEX.CellToolTip)
        Me.GridEX.ColumnAutoResize = True
        Me.GridEX.FocusStyle = CType(1, Janus.Windows.GridEX.FocusStyle)
        Me.GridEX.FrozenColumns = -1
        Me.GridEX.HideSelection = CType(2, Janus.Windows.GridEX.HideSelection)
        Me.GridEX.Hierarchical = True
        Me.GridEX.ImageList = Me.images
        GridEX_Layout_0.Description = "All Action Plans"
        GridEX_Layout_0.Key = "ActionPlans"
        GridEX_Layout_0_Reference_Reference_0.Instance = CType(resources.GetObject("GridEX_Layout_0_Reference_0.Instance"), Object)
        GridEX_Layout_0.LayoutReferences.AddRange(New Janus.Windows.Common.Layouts.JanusLayoutReference() {GridEX_Layout_0_Reference_Reference_0})
        GridEX_Layout_0.LayoutString = resources.GetString("GridEX_Layout_0.LayoutString")
        GridEX_Layout_0.Tag = ""
        GridEX_Layout_1.Description = "Active Action Plans (In Process)"
        GridEX_Layout_1.IsCurrentLayout = True
        GridEX_Layout_1.Key = "ActiveActionPlans"
        GridEX_Layout_1_Reference_Reference_0.Instance = CType(resources.GetObject("GridEX_Layout_1_Reference_0.Instance"), Object)
        GridEX_Layout_1.LayoutReferences.AddRange(New Janus.Windows.Common.Layouts.JanusLayoutReference() {GridEX_Layout_1_Reference_Reference_0})
        GridEX_Layout_1.LayoutString = resources.GetString("GridEX_Layout_1.LayoutString")
        GridEX_Layout_1.Tag = ""
        Me.GridEX.Layouts.AddRange(New Janus.Windows.GridEX.GridEXLayout() {GridEX_Layout_0, GridEX_Layout_1})
        Me.GridEX.Location = New System.Drawing.Point(0, 101)
        Me.GridEX.SelectedFormatStyle.BackColorAlphaMode = CType(1, Janus.Windows.GridEX.AlphaMode)
        Me.GridEX.SelectionMode = CType(2, Janus.Windows.GridEX.SelectionMode)
        Me.GridEX.Size = New System.Drawing.Size(528, 187)
        Me.GridEX.WatermarkImage.Alpha = 30
        Me.GridEX.WatermarkImage.Image = CType(resources.GetObject("GridEX.WatermarkImage.Image"), System.Drawing.Image)
        Me.GridEX.WatermarkImage.Size = New System.Drawing.Size(128, 128)
        Me.GridEX.WatermarkImage.WashMode = CType(1, Janus.Windows.GridEX.WashMode)
        '
        'images
        '
        Me.images.ImageStream = CType(resources.GetObject("images.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.images.TransparentColor = System.Drawing.Color.Transparent
        Me.images.Images.SetKeyName(0, "actionplan_red.ico")
        Me.images.Images.SetKeyName(1, "activity_red.ico")
        Me.images.Images.SetKeyName(2, "actionplan_green.ico")
        Me.images.Images.SetKeyName(3, "activity_green.ico")
        Me.images.Images.SetKeyName(4, "actionPlan.ico")
        Me.images.Images.SetKeyName(5, "activity.ico")
        '
        'Separator9
        '
        Me.Separator9.CommandType = CType(10, Janus.Windows.UI.CommandBars.CommandType)
        Me.Separator9.Key = "Separator"
        Me.Separator9.MergeOrder = 4
        Me.Separator9.Name = "Separator9"
        '
        'cmdDuplicate
        '
        Me.cmdDuplicate.Key = "cmdDuplicate"
        Me.cmdDuplicate.Name = "cmdDuplicate"
        Me.cmdDuplicate.Text = "Duplicate..."
        '
        'cmdDuplicate1
        '
        Me.cmdDuplicate1.Key = "cmdDuplicate"
        Me.cmdDuplicate1.Name = "cmdDuplicate1"
        '
        'ActionPlansGridEXView
        '
        Me.Name = "ActionPlansGridEXView"
        Me.Size = New System.Drawing.Size(528, 288)
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TopRebar1.ResumeLayout(False)
        CType(Me.tbMainMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbStandard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmRow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.commandManager, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmHeader, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridEX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Separator9 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdDuplicate1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdDuplicate As Janus.Windows.UI.CommandBars.UICommand

End Class
