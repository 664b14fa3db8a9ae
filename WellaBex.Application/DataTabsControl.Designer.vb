<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataTabsControl
    Inherits SafeUserControl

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
        Me.components = New System.ComponentModel.Container
        Me.contentTabs = New Janus.Windows.UI.Tab.UITab
        Me.commandManager = New Janus.Windows.UI.CommandBars.UICommandManager(Me.components)
        Me.cmTabs = New Janus.Windows.UI.CommandBars.UIContextMenu
        Me.Command01 = New Janus.Windows.UI.CommandBars.UICommand("Command0")
        Me.BottomRebar1 = New Janus.Windows.UI.CommandBars.UIRebar
        Me.Command0 = New Janus.Windows.UI.CommandBars.UICommand("Command0")
        Me.LeftRebar1 = New Janus.Windows.UI.CommandBars.UIRebar
        Me.RightRebar1 = New Janus.Windows.UI.CommandBars.UIRebar
        Me.TopRebar1 = New Janus.Windows.UI.CommandBars.UIRebar
        Me.bgHasData = New System.ComponentModel.BackgroundWorker
        CType(Me.contentTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.commandManager, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BottomRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LeftRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RightRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'contentTabs
        '
        Me.commandManager.SetContextMenu(Me.contentTabs, Me.cmTabs)
        Me.contentTabs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.contentTabs.Location = New System.Drawing.Point(3, 3)
        Me.contentTabs.Name = "contentTabs"
        Me.contentTabs.SettingsKey = "contentTabs"
        Me.contentTabs.ShowCloseButton = True
        Me.contentTabs.Size = New System.Drawing.Size(254, 144)
        Me.contentTabs.TabIndex = 4
        Me.contentTabs.VisualStyle = CType(5, Janus.Windows.UI.Tab.TabVisualStyle)
        '
        'commandManager
        '
        Me.commandManager.BottomRebar = Me.BottomRebar1
        Me.commandManager.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.Command0})
        Me.commandManager.ContainerControl = Me
        Me.commandManager.ContextMenus.AddRange(New Janus.Windows.UI.CommandBars.UIContextMenu() {Me.cmTabs})
        Me.commandManager.Id = New System.Guid("ebf4fcb9-b142-4a3d-a18b-0186df207bf1")
        Me.commandManager.LeftRebar = Me.LeftRebar1
        Me.commandManager.RightRebar = Me.RightRebar1
        Me.commandManager.TopRebar = Me.TopRebar1
        '
        'cmTabs
        '
        Me.cmTabs.CommandManager = Me.commandManager
        Me.cmTabs.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.Command01})
        Me.cmTabs.Key = "cmTabs"
        '
        'Command01
        '
        Me.Command01.Key = "Command0"
        Me.Command01.Name = "Command01"
        '
        'BottomRebar1
        '
        Me.BottomRebar1.CommandManager = Me.commandManager
        Me.BottomRebar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomRebar1.Location = New System.Drawing.Point(3, 147)
        Me.BottomRebar1.Name = "BottomRebar1"
        Me.BottomRebar1.Size = New System.Drawing.Size(254, 0)
        '
        'Command0
        '
        Me.Command0.Key = "Command0"
        Me.Command0.Name = "Command0"
        Me.Command0.Text = "Command"
        '
        'LeftRebar1
        '
        Me.LeftRebar1.CommandManager = Me.commandManager
        Me.LeftRebar1.Dock = System.Windows.Forms.DockStyle.Left
        Me.LeftRebar1.Location = New System.Drawing.Point(3, 3)
        Me.LeftRebar1.Name = "LeftRebar1"
        Me.LeftRebar1.Size = New System.Drawing.Size(0, 144)
        '
        'RightRebar1
        '
        Me.RightRebar1.CommandManager = Me.commandManager
        Me.RightRebar1.Dock = System.Windows.Forms.DockStyle.Right
        Me.RightRebar1.Location = New System.Drawing.Point(257, 3)
        Me.RightRebar1.Name = "RightRebar1"
        Me.RightRebar1.Size = New System.Drawing.Size(0, 144)
        '
        'TopRebar1
        '
        Me.TopRebar1.CommandManager = Me.commandManager
        Me.TopRebar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TopRebar1.Location = New System.Drawing.Point(3, 3)
        Me.TopRebar1.Name = "TopRebar1"
        Me.TopRebar1.Size = New System.Drawing.Size(254, 0)
        '
        'bgHasData
        '
        Me.bgHasData.WorkerReportsProgress = True
        Me.bgHasData.WorkerSupportsCancellation = True
        '
        'DataTabsControl
        '
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.contentTabs)
        Me.Controls.Add(Me.LeftRebar1)
        Me.Controls.Add(Me.RightRebar1)
        Me.Controls.Add(Me.TopRebar1)
        Me.Controls.Add(Me.BottomRebar1)
        Me.Name = "DataTabsControl"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.Size = New System.Drawing.Size(260, 150)
        CType(Me.contentTabs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.commandManager, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmTabs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BottomRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LeftRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RightRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Protected WithEvents contentTabs As Janus.Windows.UI.Tab.UITab
    Friend WithEvents commandManager As Janus.Windows.UI.CommandBars.UICommandManager
    Friend WithEvents BottomRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents LeftRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents RightRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents TopRebar1 As Janus.Windows.UI.CommandBars.UIRebar
    Friend WithEvents cmTabs As Janus.Windows.UI.CommandBars.UIContextMenu
    Friend WithEvents Command0 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Command01 As Janus.Windows.UI.CommandBars.UICommand

    Friend WithEvents bgHasData As System.ComponentModel.BackgroundWorker
End Class
