<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MeetingsDevXScheduleView
    Inherits WellaBex.Application.ScheduleDevXView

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

    Friend WithEvents UiCommandBar1 As Janus.Windows.UI.CommandBars.UICommandBar
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents cmdDayView As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdWorkWeek As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdWeek As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdMonth As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdDayView1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdWorkWeek1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdWeek1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdMonth1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents UiCommandBar2 As Janus.Windows.UI.CommandBars.UICommandBar
    Friend WithEvents File1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdFile As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdView As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdDayView2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdWorkWeek2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdWeek2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdMonth2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdPageSetup As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdPageSetup1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdView1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdPageSetup2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator2 As Janus.Windows.UI.CommandBars.UICommand
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MeetingsDevXScheduleView))
        Me.cmdDayView = New Janus.Windows.UI.CommandBars.UICommand("cmdDayView")
        Me.cmdWorkWeek = New Janus.Windows.UI.CommandBars.UICommand("cmdWorkWeek")
        Me.cmdWeek = New Janus.Windows.UI.CommandBars.UICommand("cmdWeek")
        Me.cmdMonth = New Janus.Windows.UI.CommandBars.UICommand("cmdMonth")
        Me.cmdDayView1 = New Janus.Windows.UI.CommandBars.UICommand("cmdDayView")
        Me.cmdWorkWeek1 = New Janus.Windows.UI.CommandBars.UICommand("cmdWorkWeek")
        Me.cmdWeek1 = New Janus.Windows.UI.CommandBars.UICommand("cmdWeek")
        Me.cmdMonth1 = New Janus.Windows.UI.CommandBars.UICommand("cmdMonth")
        Me.UiCommandBar1 = New Janus.Windows.UI.CommandBars.UICommandBar
        Me.cmdPageSetup2 = New Janus.Windows.UI.CommandBars.UICommand("cmdPageSetup")
        Me.Separator1 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.Separator4 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdToday1 = New Janus.Windows.UI.CommandBars.UICommand("cmdToday")
        Me.Separator5 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.UiCommandBar2 = New Janus.Windows.UI.CommandBars.UICommandBar
        Me.File1 = New Janus.Windows.UI.CommandBars.UICommand("cmdFile")
        Me.cmdView1 = New Janus.Windows.UI.CommandBars.UICommand("cmdView")
        Me.cmdFile = New Janus.Windows.UI.CommandBars.UICommand("cmdFile")
        Me.cmdPageSetup1 = New Janus.Windows.UI.CommandBars.UICommand("cmdPageSetup")
        Me.cmdView = New Janus.Windows.UI.CommandBars.UICommand("cmdView")
        Me.cmdDayView2 = New Janus.Windows.UI.CommandBars.UICommand("cmdDayView")
        Me.cmdWorkWeek2 = New Janus.Windows.UI.CommandBars.UICommand("cmdWorkWeek")
        Me.cmdWeek2 = New Janus.Windows.UI.CommandBars.UICommand("cmdWeek")
        Me.cmdMonth2 = New Janus.Windows.UI.CommandBars.UICommand("cmdMonth")
        Me.Separator2 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdPageSetup = New Janus.Windows.UI.CommandBars.UICommand("cmdPageSetup")
        Me.cmdToday = New Janus.Windows.UI.CommandBars.UICommand("cmdToday")
        Me.cmDefault = New Janus.Windows.UI.CommandBars.UIContextMenu
        CType(Me.commandManager, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TopRebar1.SuspendLayout()
        CType(Me.BottomRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LeftRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RightRebar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.storagePrintAdapter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiCommandBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiCommandBar2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmDefault, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'commandManager
        '
        Me.commandManager.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.UiCommandBar1, Me.UiCommandBar2})
        Me.commandManager.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdDayView, Me.cmdWorkWeek, Me.cmdWeek, Me.cmdMonth, Me.cmdFile, Me.cmdView, Me.cmdPageSetup, Me.cmdToday})
        Me.commandManager.ContextMenus.AddRange(New Janus.Windows.UI.CommandBars.UIContextMenu() {Me.cmDefault})
        Me.commandManager.ImageList = Me.ImageList1
        '
        'TopRebar1
        '
        Me.TopRebar1.BackColor = System.Drawing.SystemColors.Window
        Me.TopRebar1.CommandBars.AddRange(New Janus.Windows.UI.CommandBars.UICommandBar() {Me.UiCommandBar1, Me.UiCommandBar2})
        Me.TopRebar1.Controls.Add(Me.UiCommandBar1)
        Me.TopRebar1.Controls.Add(Me.UiCommandBar2)
        Me.TopRebar1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TopRebar1.Size = New System.Drawing.Size(576, 54)
        '
        'cmdDayView
        '
        Me.cmdDayView.Checked = Janus.Windows.UI.InheritableBoolean.True
        Me.cmdDayView.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.TextImage
        Me.cmdDayView.Image = CType(resources.GetObject("cmdDayView.Image"), System.Drawing.Image)
        Me.cmdDayView.Key = "cmdDayView"
        Me.cmdDayView.Name = "cmdDayView"
        Me.cmdDayView.Text = "Day"
        '
        'cmdWorkWeek
        '
        Me.cmdWorkWeek.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.TextImage
        Me.cmdWorkWeek.Image = CType(resources.GetObject("cmdWorkWeek.Image"), System.Drawing.Image)
        Me.cmdWorkWeek.Key = "cmdWorkWeek"
        Me.cmdWorkWeek.Name = "cmdWorkWeek"
        Me.cmdWorkWeek.Text = "Work Week"
        '
        'cmdWeek
        '
        Me.cmdWeek.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.TextImage
        Me.cmdWeek.Image = CType(resources.GetObject("cmdWeek.Image"), System.Drawing.Image)
        Me.cmdWeek.Key = "cmdWeek"
        Me.cmdWeek.Name = "cmdWeek"
        Me.cmdWeek.Text = "Week"
        '
        'cmdMonth
        '
        Me.cmdMonth.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.TextImage
        Me.cmdMonth.Image = CType(resources.GetObject("cmdMonth.Image"), System.Drawing.Image)
        Me.cmdMonth.Key = "cmdMonth"
        Me.cmdMonth.Name = "cmdMonth"
        Me.cmdMonth.Text = "Month"
        '
        'cmdDayView1
        '
        Me.cmdDayView1.Key = "cmdDayView"
        Me.cmdDayView1.MergeOrder = 3
        Me.cmdDayView1.Name = "cmdDayView1"
        '
        'cmdWorkWeek1
        '
        Me.cmdWorkWeek1.Key = "cmdWorkWeek"
        Me.cmdWorkWeek1.MergeOrder = 3
        Me.cmdWorkWeek1.Name = "cmdWorkWeek1"
        '
        'cmdWeek1
        '
        Me.cmdWeek1.Key = "cmdWeek"
        Me.cmdWeek1.MergeOrder = 3
        Me.cmdWeek1.Name = "cmdWeek1"
        '
        'cmdMonth1
        '
        Me.cmdMonth1.Key = "cmdMonth"
        Me.cmdMonth1.MergeOrder = 3
        Me.cmdMonth1.Name = "cmdMonth1"
        '
        'UiCommandBar1
        '
        Me.UiCommandBar1.CommandManager = Me.commandManager
        Me.UiCommandBar1.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdPageSetup2, Me.Separator1, Me.cmdDayView1, Me.cmdWorkWeek1, Me.cmdWeek1, Me.cmdMonth1, Me.Separator4, Me.cmdToday1, Me.Separator5})
        Me.UiCommandBar1.Key = "Standard"
        Me.UiCommandBar1.Location = New System.Drawing.Point(0, 26)
        Me.UiCommandBar1.MergeRowOrder = 2
        Me.UiCommandBar1.Name = "UiCommandBar1"
        Me.UiCommandBar1.RowIndex = 1
        Me.UiCommandBar1.Size = New System.Drawing.Size(438, 28)
        Me.UiCommandBar1.Text = "CommandBar1"
        '
        'cmdPageSetup2
        '
        Me.cmdPageSetup2.Key = "cmdPageSetup"
        Me.cmdPageSetup2.MergeOrder = 1
        Me.cmdPageSetup2.Name = "cmdPageSetup2"
        '
        'Separator1
        '
        Me.Separator1.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator1.Key = "Separator"
        Me.Separator1.MergeOrder = 3
        Me.Separator1.Name = "Separator1"
        '
        'Separator4
        '
        Me.Separator4.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator4.Key = "Separator"
        Me.Separator4.MergeOrder = 4
        Me.Separator4.Name = "Separator4"
        '
        'cmdToday1
        '
        Me.cmdToday1.FrequencyMode = Janus.Windows.UI.CommandBars.FrequencyMode.InheritFromCommandManager
        Me.cmdToday1.Key = "cmdToday"
        Me.cmdToday1.Name = "cmdToday1"
        '
        'Separator5
        '
        Me.Separator5.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator5.Key = "Separator"
        Me.Separator5.Name = "Separator5"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        '
        'UiCommandBar2
        '
        Me.UiCommandBar2.CommandBarType = Janus.Windows.UI.CommandBars.CommandBarType.Menu
        Me.UiCommandBar2.CommandManager = Me.commandManager
        Me.UiCommandBar2.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.File1, Me.cmdView1})
        Me.UiCommandBar2.Key = "MainMenu"
        Me.UiCommandBar2.Location = New System.Drawing.Point(0, 0)
        Me.UiCommandBar2.Name = "UiCommandBar2"
        Me.UiCommandBar2.RowIndex = 0
        Me.UiCommandBar2.Size = New System.Drawing.Size(576, 26)
        Me.UiCommandBar2.Text = "CommandBar1"
        '
        'File1
        '
        Me.File1.Key = "cmdFile"
        Me.File1.Name = "File1"
        '
        'cmdView1
        '
        Me.cmdView1.Key = "cmdView"
        Me.cmdView1.Name = "cmdView1"
        '
        'cmdFile
        '
        Me.cmdFile.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdPageSetup1})
        Me.cmdFile.Key = "cmdFile"
        Me.cmdFile.MergeType = Janus.Windows.UI.CommandBars.CommandMergeType.MergeItems
        Me.cmdFile.Name = "cmdFile"
        Me.cmdFile.Text = "&File"
        '
        'cmdPageSetup1
        '
        Me.cmdPageSetup1.Key = "cmdPageSetup"
        Me.cmdPageSetup1.MergeOrder = 1
        Me.cmdPageSetup1.Name = "cmdPageSetup1"
        '
        'cmdView
        '
        Me.cmdView.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdDayView2, Me.cmdWorkWeek2, Me.cmdWeek2, Me.cmdMonth2, Me.Separator2})
        Me.cmdView.Key = "cmdView"
        Me.cmdView.MergeType = Janus.Windows.UI.CommandBars.CommandMergeType.MergeItems
        Me.cmdView.Name = "cmdView"
        Me.cmdView.Text = "&View"
        '
        'cmdDayView2
        '
        Me.cmdDayView2.Key = "cmdDayView"
        Me.cmdDayView2.MergeOrder = 1
        Me.cmdDayView2.Name = "cmdDayView2"
        '
        'cmdWorkWeek2
        '
        Me.cmdWorkWeek2.Key = "cmdWorkWeek"
        Me.cmdWorkWeek2.MergeOrder = 1
        Me.cmdWorkWeek2.Name = "cmdWorkWeek2"
        '
        'cmdWeek2
        '
        Me.cmdWeek2.Key = "cmdWeek"
        Me.cmdWeek2.MergeOrder = 1
        Me.cmdWeek2.Name = "cmdWeek2"
        '
        'cmdMonth2
        '
        Me.cmdMonth2.Key = "cmdMonth"
        Me.cmdMonth2.MergeOrder = 1
        Me.cmdMonth2.Name = "cmdMonth2"
        '
        'Separator2
        '
        Me.Separator2.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator2.Key = "Separator"
        Me.Separator2.MergeOrder = 1
        Me.Separator2.Name = "Separator2"
        '
        'cmdPageSetup
        '
        Me.cmdPageSetup.Image = CType(resources.GetObject("cmdPageSetup.Image"), System.Drawing.Image)
        Me.cmdPageSetup.Key = "cmdPageSetup"
        Me.cmdPageSetup.Name = "cmdPageSetup"
        Me.cmdPageSetup.Text = "Page Set&up"
        '
        'cmdToday
        '
        Me.cmdToday.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Text
        Me.cmdToday.FrequencyMode = Janus.Windows.UI.CommandBars.FrequencyMode.InheritFromCommandManager
        Me.cmdToday.Key = "cmdToday"
        Me.cmdToday.Name = "cmdToday"
        Me.cmdToday.Text = "Today"
        '
        'cmDefault
        '
        Me.cmDefault.CommandManager = Me.commandManager
        Me.cmDefault.Key = "cmDefault"
        '
        'MeetingsDevXScheduleView
        '
        Me.Name = "MeetingsDevXScheduleView"
        Me.Size = New System.Drawing.Size(576, 640)
        CType(Me.commandManager, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TopRebar1.ResumeLayout(False)
        CType(Me.BottomRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LeftRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RightRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.storagePrintAdapter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiCommandBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiCommandBar2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmDefault, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Separator4 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdToday1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdToday As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator5 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmDefault As Janus.Windows.UI.CommandBars.UIContextMenu
End Class
