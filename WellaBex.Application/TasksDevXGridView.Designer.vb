<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TasksDevXGridView
    Inherits GridDevXViewBase

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents images As System.Windows.Forms.ImageList

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TasksDevXGridView))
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
        Me.commandManager.EditContextMenu.SetUseJanusEditMenu(GridEX, True)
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
        Me.cmdViewContacts.Visible = Janus.Windows.UI.InheritableBoolean.[True]
        '
        'cmdSubscribe
        '
        Me.cmdSubscribe.Visible = Janus.Windows.UI.InheritableBoolean.[False]
        '
        'cmdUnsubscribe
        '
        Me.cmdUnsubscribe.Visible = Janus.Windows.UI.InheritableBoolean.[False]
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
        'TasksDevXGridView
        '
        Me.Name = "TasksDevXGridView"
        Me.Size = New System.Drawing.Size(596, 288)
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TopRebar1.ResumeLayout(False)
        CType(Me.tbMainMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbStandard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmRow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.commandManager, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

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
    Private WithEvents cmdNewActivity As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator14 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdReport2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdMailMerge1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdMailMerge As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdDuplicate1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdDuplicate As Janus.Windows.UI.CommandBars.UICommand

End Class
