<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class TasksGridEXView
    Inherits GridEXView

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents images As System.Windows.Forms.ImageList

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TasksGridEXView))
        Dim GridEX_Layout_0 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim GridEX_Layout_0_Reference_0 As Janus.Windows.Common.Layouts.JanusLayoutReference = New Janus.Windows.Common.Layouts.JanusLayoutReference("GridEXLayoutData.WatermarkImage.Image")
        Dim GridEX_Layout_1 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim GridEX_Layout_1_Reference_0 As Janus.Windows.Common.Layouts.JanusLayoutReference = New Janus.Windows.Common.Layouts.JanusLayoutReference("GridEXLayoutData.WatermarkImage.Image")
        Dim GridEX_Layout_2 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim GridEX_Layout_2_Reference_0 As Janus.Windows.Common.Layouts.JanusLayoutReference = New Janus.Windows.Common.Layouts.JanusLayoutReference("GridEXLayoutData.WatermarkImage.Image")
        Dim GridEX_Layout_3 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim GridEX_Layout_3_Reference_0 As Janus.Windows.Common.Layouts.JanusLayoutReference = New Janus.Windows.Common.Layouts.JanusLayoutReference("GridEXLayoutData.WatermarkImage.Image")
        Dim GridEX_Layout_4 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim GridEX_Layout_4_Reference_0 As Janus.Windows.Common.Layouts.JanusLayoutReference = New Janus.Windows.Common.Layouts.JanusLayoutReference("GridEXLayoutData.WatermarkImage.Image")
        Dim GridEX_Layout_5 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim GridEX_Layout_5_Reference_0 As Janus.Windows.Common.Layouts.JanusLayoutReference = New Janus.Windows.Common.Layouts.JanusLayoutReference("GridEXLayoutData.WatermarkImage.Image")
        Me.images = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdLogActivity = New Janus.Windows.UI.CommandBars.UICommand("cmdLogActivity")
        Me.cmdLogActivity1 = New Janus.Windows.UI.CommandBars.UICommand("cmdLogActivity")
        Me.cmdLogActivity2 = New Janus.Windows.UI.CommandBars.UICommand("cmdLogActivity")
        Me.cmdNewActivity = New Janus.Windows.UI.CommandBars.UICommand("cmdNewActivity")
        Me.cmdNewActivity1 = New Janus.Windows.UI.CommandBars.UICommand("cmdNewActivity")
        Me.Separator9 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdNewMeeting = New Janus.Windows.UI.CommandBars.UICommand("cmdNewMeeting")
        Me.cmdNewMeeting1 = New Janus.Windows.UI.CommandBars.UICommand("cmdNewMeeting")
        Me.Separator10 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdCompleteTasks = New Janus.Windows.UI.CommandBars.UICommand("cmdCompleteTasks")
        Me.cmdCompleteTasks1 = New Janus.Windows.UI.CommandBars.UICommand("cmdCompleteTasks")
        Me.cmdDeleteTasks = New Janus.Windows.UI.CommandBars.UICommand("cmdDeleteTasks")
        Me.cmdDeleteTasks1 = New Janus.Windows.UI.CommandBars.UICommand("cmdDeleteTasks")
        Me.Separator11 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdCompleteTasks2 = New Janus.Windows.UI.CommandBars.UICommand("cmdCompleteTasks")
        Me.cmdDeleteTasks2 = New Janus.Windows.UI.CommandBars.UICommand("cmdDeleteTasks")
        Me.cmbEmailContacts = New Janus.Windows.UI.CommandBars.UICommand("cmbEmailContacts")
        Me.Separator12 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmbEmailContacts1 = New Janus.Windows.UI.CommandBars.UICommand("cmbEmailContacts")
        Me.Separator13 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmbEmailContacts2 = New Janus.Windows.UI.CommandBars.UICommand("cmbEmailContacts")
        Me.cmdExcelExport = New Janus.Windows.UI.CommandBars.UICommand("cmdExcelExport")
        Me.cmdExcelExport1 = New Janus.Windows.UI.CommandBars.UICommand("cmdExcelExport")
        Me.cmdExcelExport2 = New Janus.Windows.UI.CommandBars.UICommand("cmdExcelExport")
        Me.Separator14 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdReport2 = New Janus.Windows.UI.CommandBars.UICommand("cmdReport")
        Me.cmdMailMerge = New Janus.Windows.UI.CommandBars.UICommand("cmdMailMerge")
        Me.cmdMailMerge1 = New Janus.Windows.UI.CommandBars.UICommand("cmdMailMerge")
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
        Me.TopRebar1.Size = New System.Drawing.Size(596, 54)
        '
        'tbMainMenu
        '
        Me.tbMainMenu.Size = New System.Drawing.Size(596, 26)
        '
        'tbStandard
        '
        Me.tbStandard.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdLogActivity2, Me.cmdNewActivity1, Me.cmdNewMeeting1, Me.Separator9})
        Me.tbStandard.Size = New System.Drawing.Size(567, 28)
        '
        'cmRow
        '
        Me.cmRow.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdDuplicate1, Me.Separator10, Me.cmdCompleteTasks1, Me.cmdDeleteTasks1, Me.Separator13, Me.cmbEmailContacts2, Me.Separator14, Me.cmdReport2, Me.cmdExcelExport2})
        '
        'cmdGroupEdit
        '
        Me.cmdGroupEdit.Visible = Janus.Windows.UI.InheritableBoolean.[False]
        '
        'cmdActions
        '
        Me.cmdActions.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdLogActivity1, Me.Separator11, Me.cmdCompleteTasks2, Me.cmdDeleteTasks2, Me.Separator12, Me.cmbEmailContacts1, Me.cmdMailMerge1, Me.cmdExcelExport1})
        '
        'commandManager
        '
        Me.commandManager.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdLogActivity, Me.cmdNewActivity, Me.cmdNewMeeting, Me.cmdCompleteTasks, Me.cmdDeleteTasks, Me.cmbEmailContacts, Me.cmdExcelExport, Me.cmdMailMerge, Me.cmdDuplicate})
        Me.commandManager.EditContextMenu.SetUseJanusEditMenu(Me.GridEX, True)
        '
        'cmdGroupByBox
        '
        Me.cmdGroupByBox.Checked = Janus.Windows.UI.InheritableBoolean.[False]
        Me.cmdGroupByBox.Image = CType(resources.GetObject("cmdGroupByBox.Image"), System.Drawing.Image)
        '
        'cmdFieldChooser
        '
        Me.cmdFieldChooser.Checked = Janus.Windows.UI.InheritableBoolean.[False]
        Me.cmdFieldChooser.Image = CType(resources.GetObject("cmdFieldChooser.Image"), System.Drawing.Image)
        '
        'cmdFilter1
        '
        Me.cmdFilter1.Checked = Janus.Windows.UI.InheritableBoolean.[True]
        Me.cmdFilter1.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Image
        '
        'cmdShowDetailFields
        '
        Me.cmdShowDetailFields.Visible = Janus.Windows.UI.InheritableBoolean.[True]
        '
        'cmdViewSelected
        '
        Me.cmdViewSelected.Visible = Janus.Windows.UI.InheritableBoolean.[False]
        '
        'cmdViewContacts
        '
        Me.cmdViewContacts.Visible = Janus.Windows.UI.InheritableBoolean.[False]
        '
        'cmdSubscribe
        '
        Me.cmdSubscribe.Visible = Janus.Windows.UI.InheritableBoolean.[False]
        '
        'cmdUnsubscribe
        '
        Me.cmdUnsubscribe.Visible = Janus.Windows.UI.InheritableBoolean.[False]
        '
        'FilterEditor1
        '
        Me.FilterEditor1.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.FilterEditor1.MinSize = New System.Drawing.Size(16, 44)
        Me.FilterEditor1.Size = New System.Drawing.Size(1280, 44)
        '
        'GridEX
        '
        Me.GridEX.AllowDelete = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX.AllowRemoveColumns = Janus.Windows.GridEX.InheritableBoolean.[True]
        Me.GridEX.AutoEdit = False
        Me.GridEX.BuiltInTextsData = "<LocalizableData ID=""LocalizableStrings"" Collection=""true""><EmptyGridInfo>There" & _
    " are no items to show in this view</EmptyGridInfo></LocalizableData>"
        Me.GridEX.CardCaptionPrefix = "Account:"
        Me.GridEX.CellToolTip = Janus.Windows.GridEX.CellToolTip.InputText
        Me.GridEX.ColumnAutoResize = True
        Me.GridEX.FocusStyle = Janus.Windows.GridEX.FocusStyle.ItemFocus
        Me.GridEX.FrozenColumns = -1
        Me.GridEX.HideSelection = Janus.Windows.GridEX.HideSelection.ShowInactiveHighlighted
        Me.GridEX.ImageList = Me.images
        GridEX_Layout_0.Description = "Today's Activities"
        GridEX_Layout_0.Key = "Today"
        GridEX_Layout_0_Reference_0.Instance = CType(resources.GetObject("GridEX_Layout_0_Reference_0.Instance"), Object)
        GridEX_Layout_0.LayoutReferences.AddRange(New Janus.Windows.Common.Layouts.JanusLayoutReference() {GridEX_Layout_0_Reference_0})
        GridEX_Layout_0.LayoutString = resources.GetString("GridEX_Layout_0.LayoutString")
        GridEX_Layout_0.Tag = ""
        GridEX_Layout_1.Description = "Today's And Future Activities"
        GridEX_Layout_1.Key = "TodayOrFuture"
        GridEX_Layout_1_Reference_0.Instance = CType(resources.GetObject("GridEX_Layout_1_Reference_0.Instance"), Object)
        GridEX_Layout_1.LayoutReferences.AddRange(New Janus.Windows.Common.Layouts.JanusLayoutReference() {GridEX_Layout_1_Reference_0})
        GridEX_Layout_1.LayoutString = resources.GetString("GridEX_Layout_1.LayoutString")
        GridEX_Layout_1.Tag = ""
        GridEX_Layout_2.Description = "Completed Activities"
        GridEX_Layout_2.Key = "Completed"
        GridEX_Layout_2_Reference_0.Instance = CType(resources.GetObject("GridEX_Layout_2_Reference_0.Instance"), Object)
        GridEX_Layout_2.LayoutReferences.AddRange(New Janus.Windows.Common.Layouts.JanusLayoutReference() {GridEX_Layout_2_Reference_0})
        GridEX_Layout_2.LayoutString = resources.GetString("GridEX_Layout_2.LayoutString")
        GridEX_Layout_2.Tag = ""
        GridEX_Layout_3.Description = "Assigned Activities (In Process)"
        GridEX_Layout_3.Key = "AssignedInProcess"
        GridEX_Layout_3_Reference_0.Instance = CType(resources.GetObject("GridEX_Layout_3_Reference_0.Instance"), Object)
        GridEX_Layout_3.LayoutReferences.AddRange(New Janus.Windows.Common.Layouts.JanusLayoutReference() {GridEX_Layout_3_Reference_0})
        GridEX_Layout_3.LayoutString = resources.GetString("GridEX_Layout_3.LayoutString")
        GridEX_Layout_3.Tag = ""
        GridEX_Layout_4.Description = "Assigned Activities (Completed)"
        GridEX_Layout_4.Key = "AssignedCompleted"
        GridEX_Layout_4_Reference_0.Instance = CType(resources.GetObject("GridEX_Layout_4_Reference_0.Instance"), Object)
        GridEX_Layout_4.LayoutReferences.AddRange(New Janus.Windows.Common.Layouts.JanusLayoutReference() {GridEX_Layout_4_Reference_0})
        GridEX_Layout_4.LayoutString = resources.GetString("GridEX_Layout_4.LayoutString")
        GridEX_Layout_4.Tag = ""
        GridEX_Layout_5.Description = "All Activities"
        GridEX_Layout_5.IsCurrentLayout = True
        GridEX_Layout_5.Key = "Activities"
        GridEX_Layout_5_Reference_0.Instance = CType(resources.GetObject("GridEX_Layout_5_Reference_0.Instance"), Object)
        GridEX_Layout_5.LayoutReferences.AddRange(New Janus.Windows.Common.Layouts.JanusLayoutReference() {GridEX_Layout_5_Reference_0})
        GridEX_Layout_5.LayoutString = resources.GetString("GridEX_Layout_5.LayoutString")
        GridEX_Layout_5.Tag = ""
        Me.GridEX.Layouts.AddRange(New Janus.Windows.GridEX.GridEXLayout() {GridEX_Layout_0, GridEX_Layout_1, GridEX_Layout_2, GridEX_Layout_3, GridEX_Layout_4, GridEX_Layout_5})
        Me.GridEX.Location = New System.Drawing.Point(0, 101)
        Me.GridEX.SelectedFormatStyle.BackColorAlphaMode = Janus.Windows.GridEX.AlphaMode.Unstructured
        Me.GridEX.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX.Size = New System.Drawing.Size(596, 187)
        Me.GridEX.WatermarkImage.Alpha = 30
        Me.GridEX.WatermarkImage.Image = CType(resources.GetObject("GridEX.WatermarkImage.Image"), System.Drawing.Image)
        Me.GridEX.WatermarkImage.Size = New System.Drawing.Size(128, 128)
        Me.GridEX.WatermarkImage.WashMode = Janus.Windows.GridEX.WashMode.UseAlpha
        '
        'images
        '
        Me.images.ImageStream = CType(resources.GetObject("images.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.images.TransparentColor = System.Drawing.Color.Transparent
        Me.images.Images.SetKeyName(0, "activity_red.ico")
        Me.images.Images.SetKeyName(1, "activity_green.ico")
        Me.images.Images.SetKeyName(2, "activity.ico")
        '
        'cmdLogActivity
        '
        Me.cmdLogActivity.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Image
        Me.cmdLogActivity.ImageIndex = 21
        Me.cmdLogActivity.Key = "cmdLogActivity"
        Me.cmdLogActivity.Name = "cmdLogActivity"
        Me.cmdLogActivity.Text = "Log Activity"
        Me.cmdLogActivity.ToolTipText = "Log Activity"
        '
        'cmdLogActivity1
        '
        Me.cmdLogActivity1.Key = "cmdLogActivity"
        Me.cmdLogActivity1.Name = "cmdLogActivity1"
        Me.cmdLogActivity1.Visible = Janus.Windows.UI.InheritableBoolean.[False]
        '
        'cmdLogActivity2
        '
        Me.cmdLogActivity2.Key = "cmdLogActivity"
        Me.cmdLogActivity2.MergeOrder = 3
        Me.cmdLogActivity2.Name = "cmdLogActivity2"
        '
        'cmdNewActivity
        '
        Me.cmdNewActivity.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Image
        Me.cmdNewActivity.ImageIndex = 23
        Me.cmdNewActivity.Key = "cmdNewActivity"
        Me.cmdNewActivity.Name = "cmdNewActivity"
        Me.cmdNewActivity.Text = "New Activity"
        Me.cmdNewActivity.ToolTipText = "New Activity"
        '
        'cmdNewActivity1
        '
        Me.cmdNewActivity1.Key = "cmdNewActivity"
        Me.cmdNewActivity1.MergeOrder = 3
        Me.cmdNewActivity1.Name = "cmdNewActivity1"
        '
        'Separator9
        '
        Me.Separator9.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator9.Key = "Separator"
        Me.Separator9.MergeOrder = 4
        Me.Separator9.Name = "Separator9"
        '
        'cmdNewMeeting
        '
        Me.cmdNewMeeting.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Image
        Me.cmdNewMeeting.ImageIndex = 30
        Me.cmdNewMeeting.Key = "cmdNewMeeting"
        Me.cmdNewMeeting.Name = "cmdNewMeeting"
        Me.cmdNewMeeting.Text = "Meeting"
        '
        'cmdNewMeeting1
        '
        Me.cmdNewMeeting1.Key = "cmdNewMeeting"
        Me.cmdNewMeeting1.MergeOrder = 3
        Me.cmdNewMeeting1.Name = "cmdNewMeeting1"
        Me.cmdNewMeeting1.ToolTipText = "New Meeting"
        '
        'Separator10
        '
        Me.Separator10.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator10.Key = "Separator"
        Me.Separator10.Name = "Separator10"
        '
        'cmdCompleteTasks
        '
        Me.cmdCompleteTasks.ImageIndex = 31
        Me.cmdCompleteTasks.Key = "cmdCompleteTasks"
        Me.cmdCompleteTasks.Name = "cmdCompleteTasks"
        Me.cmdCompleteTasks.Text = "Completed"
        '
        'cmdCompleteTasks1
        '
        Me.cmdCompleteTasks1.Key = "cmdCompleteTasks"
        Me.cmdCompleteTasks1.Name = "cmdCompleteTasks1"
        '
        'cmdDeleteTasks
        '
        Me.cmdDeleteTasks.ImageIndex = 27
        Me.cmdDeleteTasks.Key = "cmdDeleteTasks"
        Me.cmdDeleteTasks.Name = "cmdDeleteTasks"
        Me.cmdDeleteTasks.Text = "Delete"
        '
        'cmdDeleteTasks1
        '
        Me.cmdDeleteTasks1.Key = "cmdDeleteTasks"
        Me.cmdDeleteTasks1.Name = "cmdDeleteTasks1"
        '
        'Separator11
        '
        Me.Separator11.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator11.Key = "Separator"
        Me.Separator11.Name = "Separator11"
        '
        'cmdCompleteTasks2
        '
        Me.cmdCompleteTasks2.Key = "cmdCompleteTasks"
        Me.cmdCompleteTasks2.Name = "cmdCompleteTasks2"
        '
        'cmdDeleteTasks2
        '
        Me.cmdDeleteTasks2.Key = "cmdDeleteTasks"
        Me.cmdDeleteTasks2.Name = "cmdDeleteTasks2"
        '
        'cmbEmailContacts
        '
        Me.cmbEmailContacts.ImageIndex = 14
        Me.cmbEmailContacts.Key = "cmbEmailContacts"
        Me.cmbEmailContacts.Name = "cmbEmailContacts"
        Me.cmbEmailContacts.Text = "E-mail Contacts"
        '
        'Separator12
        '
        Me.Separator12.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator12.Key = "Separator"
        Me.Separator12.Name = "Separator12"
        '
        'cmbEmailContacts1
        '
        Me.cmbEmailContacts1.Key = "cmbEmailContacts"
        Me.cmbEmailContacts1.Name = "cmbEmailContacts1"
        '
        'Separator13
        '
        Me.Separator13.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator13.Key = "Separator"
        Me.Separator13.Name = "Separator13"
        '
        'cmbEmailContacts2
        '
        Me.cmbEmailContacts2.Key = "cmbEmailContacts"
        Me.cmbEmailContacts2.Name = "cmbEmailContacts2"
        '
        'cmdExcelExport
        '
        Me.cmdExcelExport.ImageIndex = 29
        Me.cmdExcelExport.Key = "cmdExcelExport"
        Me.cmdExcelExport.Name = "cmdExcelExport"
        Me.cmdExcelExport.Text = "Export To Excel"
        '
        'cmdExcelExport1
        '
        Me.cmdExcelExport1.Key = "cmdExcelExport"
        Me.cmdExcelExport1.Name = "cmdExcelExport1"
        '
        'cmdExcelExport2
        '
        Me.cmdExcelExport2.Key = "cmdExcelExport"
        Me.cmdExcelExport2.Name = "cmdExcelExport2"
        '
        'Separator14
        '
        Me.Separator14.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator14.Key = "Separator"
        Me.Separator14.Name = "Separator14"
        '
        'cmdReport2
        '
        Me.cmdReport2.Key = "cmdReport"
        Me.cmdReport2.Name = "cmdReport2"
        '
        'cmdMailMerge
        '
        Me.cmdMailMerge.ImageIndex = 15
        Me.cmdMailMerge.Key = "cmdMailMerge"
        Me.cmdMailMerge.Name = "cmdMailMerge"
        Me.cmdMailMerge.Text = "Mail Merge Contacts"
        '
        'cmdMailMerge1
        '
        Me.cmdMailMerge1.Key = "cmdMailMerge"
        Me.cmdMailMerge1.Name = "cmdMailMerge1"
        '
        'cmdDuplicate
        '
        Me.cmdDuplicate.Key = "cmdDuplicate"
        Me.cmdDuplicate.Name = "cmdDuplicate"
        Me.cmdDuplicate.Text = "Duplicate"
        '
        'cmdDuplicate1
        '
        Me.cmdDuplicate1.Key = "cmdDuplicate"
        Me.cmdDuplicate1.Name = "cmdDuplicate1"
        '
        'TasksGridEXView
        '
        Me.Name = "TasksGridEXView"
        Me.Size = New System.Drawing.Size(596, 288)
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
    Friend WithEvents cmdLogActivity2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdLogActivity1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdLogActivity As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdNewActivity1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator9 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdNewMeeting1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdNewMeeting As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator10 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdCompleteTasks1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdDeleteTasks1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdCompleteTasks As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdDeleteTasks As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator11 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdCompleteTasks2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdDeleteTasks2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator12 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmbEmailContacts1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmbEmailContacts As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator13 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmbEmailContacts2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdExcelExport1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdExcelExport As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdExcelExport2 As Janus.Windows.UI.CommandBars.UICommand
    Dim WithEvents cmdNewActivity As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator14 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdReport2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdMailMerge1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdMailMerge As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdDuplicate1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdDuplicate As Janus.Windows.UI.CommandBars.UICommand

End Class
