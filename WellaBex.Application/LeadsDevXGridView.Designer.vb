<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LeadsDevXGridView
    Inherits WellaBex.Application.GridDevXViewBase

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LeadsDevXGridView))
        Me.images = New System.Windows.Forms.ImageList(Me.components)
        Me.Separator91 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdExcelExport = New Janus.Windows.UI.CommandBars.UICommand("cmdExcelExport")
        Me.cmdExcelExport1 = New Janus.Windows.UI.CommandBars.UICommand("cmdExcelExport")
        Me.cmdExcelExport2 = New Janus.Windows.UI.CommandBars.UICommand("cmdExcelExport")
        Me.Separator10 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.Separator11 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdReport2 = New Janus.Windows.UI.CommandBars.UICommand("cmdReport")
        Me.cmdEmail = New Janus.Windows.UI.CommandBars.UICommand("cmdEmail")
        Me.cmdEmail1 = New Janus.Windows.UI.CommandBars.UICommand("cmdEmail")
        Me.cmdMailMerge = New Janus.Windows.UI.CommandBars.UICommand("cmdMailMerge")
        Me.cmdMailMerge1 = New Janus.Windows.UI.CommandBars.UICommand("cmdMailMerge")
        Me.cmdPrintLabels = New Janus.Windows.UI.CommandBars.UICommand("cmdPrintLabels")
        Me.cmdPrintLabels1 = New Janus.Windows.UI.CommandBars.UICommand("cmdPrintLabels")
        Me.cmdEmail2 = New Janus.Windows.UI.CommandBars.UICommand("cmdEmail")
        Me.cmdMailMerge2 = New Janus.Windows.UI.CommandBars.UICommand("cmdMailMerge")
        Me.cmdPrintLabels2 = New Janus.Windows.UI.CommandBars.UICommand("cmdPrintLabels")
        Me.Separator12 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdLogActivity = New Janus.Windows.UI.CommandBars.UICommand("cmdLogActivity")
        Me.cmdNewActivity = New Janus.Windows.UI.CommandBars.UICommand("cmdNewActivity")
        Me.Separator13 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdLogActivity1 = New Janus.Windows.UI.CommandBars.UICommand("cmdLogActivity")
        Me.cmdNewActivity1 = New Janus.Windows.UI.CommandBars.UICommand("cmdNewActivity")
        Me.cmdConvertLead = New Janus.Windows.UI.CommandBars.UICommand("cmdConvertLead")
        Me.cmdConvertLead1 = New Janus.Windows.UI.CommandBars.UICommand("cmdConvertLead")
        Me.cmdConvertLead2 = New Janus.Windows.UI.CommandBars.UICommand("cmdConvertLead")
        Me.cmdNewMeeting = New Janus.Windows.UI.CommandBars.UICommand("cmdNewMeeting")
        Me.cmdNewMeeting1 = New Janus.Windows.UI.CommandBars.UICommand("cmdNewMeeting")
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
        Me.TopRebar1.Size = New System.Drawing.Size(528, 54)
        '
        'tbMainMenu
        '
        Me.tbMainMenu.Size = New System.Drawing.Size(528, 26)
        '
        'tbStandard
        '
        Me.tbStandard.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.Separator13, Me.cmdLogActivity1, Me.cmdNewActivity1, Me.cmdNewMeeting1, Me.cmdConvertLead2})
        Me.tbStandard.Size = New System.Drawing.Size(528, 28)
        '
        'cmRow
        '
        Me.cmRow.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdDuplicate1, Me.cmdConvertLead1, Me.Separator10, Me.cmdEmail2, Me.cmdMailMerge2, Me.cmdPrintLabels2, Me.Separator12, Me.cmdReport2, Me.cmdExcelExport2})
        '
        'cmdActions
        '
        Me.cmdActions.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.Separator11, Me.cmdEmail1, Me.cmdMailMerge1, Me.cmdPrintLabels1, Me.cmdExcelExport1})
        '
        'commandManager
        '
        Me.commandManager.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdExcelExport, Me.cmdEmail, Me.cmdMailMerge, Me.cmdPrintLabels, Me.cmdLogActivity, Me.cmdNewActivity, Me.cmdConvertLead, Me.cmdNewMeeting, Me.cmdDuplicate})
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
        Me.cmdFilter1.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Image
        '
        'cmdGroupEdit2
        '
        Me.cmdGroupEdit2.MergeOrder = 2
        '
        'cmdViewSelected
        '
        Me.cmdViewSelected.Visible = Janus.Windows.UI.InheritableBoolean.[True]
        '
        'cmdSubscribe
        '
        Me.cmdSubscribe.Visible = Janus.Windows.UI.InheritableBoolean.[True]
        '
        'cmdUnsubscribe
        '
        Me.cmdUnsubscribe.Visible = Janus.Windows.UI.InheritableBoolean.[True]
        '
        'images
        '
        Me.images.ImageStream = CType(resources.GetObject("images.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.images.TransparentColor = System.Drawing.Color.Transparent
        Me.images.Images.SetKeyName(0, "index16.ico")
        '
        'Separator91
        '
        Me.Separator91.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator91.Key = "Separator"
        Me.Separator91.MergeOrder = 4
        Me.Separator91.Name = "Separator91"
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
        Me.cmdExcelExport2.MergeOrder = 2
        Me.cmdExcelExport2.Name = "cmdExcelExport2"
        '
        'Separator10
        '
        Me.Separator10.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator10.Key = "Separator"
        Me.Separator10.MergeOrder = 1
        Me.Separator10.Name = "Separator10"
        '
        'Separator11
        '
        Me.Separator11.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator11.Key = "Separator"
        Me.Separator11.Name = "Separator11"
        '
        'cmdReport2
        '
        Me.cmdReport2.Key = "cmdReport"
        Me.cmdReport2.Name = "cmdReport2"
        '
        'cmdEmail
        '
        Me.cmdEmail.ImageIndex = 33
        Me.cmdEmail.Key = "cmdEmail"
        Me.cmdEmail.Name = "cmdEmail"
        Me.cmdEmail.Text = "Email"
        '
        'cmdEmail1
        '
        Me.cmdEmail1.Key = "cmdEmail"
        Me.cmdEmail1.Name = "cmdEmail1"
        '
        'cmdMailMerge
        '
        Me.cmdMailMerge.ImageIndex = 16
        Me.cmdMailMerge.Key = "cmdMailMerge"
        Me.cmdMailMerge.Name = "cmdMailMerge"
        Me.cmdMailMerge.Text = "Mail Merge"
        '
        'cmdMailMerge1
        '
        Me.cmdMailMerge1.Key = "cmdMailMerge"
        Me.cmdMailMerge1.Name = "cmdMailMerge1"
        '
        'cmdPrintLabels
        '
        Me.cmdPrintLabels.ImageIndex = 17
        Me.cmdPrintLabels.Key = "cmdPrintLabels"
        Me.cmdPrintLabels.Name = "cmdPrintLabels"
        Me.cmdPrintLabels.Text = "Print Labels"
        '
        'cmdPrintLabels1
        '
        Me.cmdPrintLabels1.Key = "cmdPrintLabels"
        Me.cmdPrintLabels1.Name = "cmdPrintLabels1"
        '
        'cmdEmail2
        '
        Me.cmdEmail2.Key = "cmdEmail"
        Me.cmdEmail2.Name = "cmdEmail2"
        '
        'cmdMailMerge2
        '
        Me.cmdMailMerge2.Key = "cmdMailMerge"
        Me.cmdMailMerge2.Name = "cmdMailMerge2"
        '
        'cmdPrintLabels2
        '
        Me.cmdPrintLabels2.Key = "cmdPrintLabels"
        Me.cmdPrintLabels2.Name = "cmdPrintLabels2"
        '
        'Separator12
        '
        Me.Separator12.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator12.Key = "Separator"
        Me.Separator12.Name = "Separator12"
        '
        'cmdLogActivity
        '
        Me.cmdLogActivity.ImageIndex = 21
        Me.cmdLogActivity.Key = "cmdLogActivity"
        Me.cmdLogActivity.Name = "cmdLogActivity"
        Me.cmdLogActivity.Text = "Log Activity"
        '
        'cmdNewActivity
        '
        Me.cmdNewActivity.ImageIndex = 23
        Me.cmdNewActivity.Key = "cmdNewActivity"
        Me.cmdNewActivity.Name = "cmdNewActivity"
        Me.cmdNewActivity.Text = "New Activity"
        '
        'Separator13
        '
        Me.Separator13.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator13.Key = "Separator"
        Me.Separator13.Name = "Separator13"
        '
        'cmdLogActivity1
        '
        Me.cmdLogActivity1.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Image
        Me.cmdLogActivity1.Key = "cmdLogActivity"
        Me.cmdLogActivity1.MergeOrder = 3
        Me.cmdLogActivity1.Name = "cmdLogActivity1"
        '
        'cmdNewActivity1
        '
        Me.cmdNewActivity1.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Image
        Me.cmdNewActivity1.Key = "cmdNewActivity"
        Me.cmdNewActivity1.MergeOrder = 3
        Me.cmdNewActivity1.Name = "cmdNewActivity1"
        '
        'cmdConvertLead
        '
        Me.cmdConvertLead.ImageIndex = 24
        Me.cmdConvertLead.Key = "cmdConvertLead"
        Me.cmdConvertLead.Name = "cmdConvertLead"
        Me.cmdConvertLead.Text = "Convert Lead"
        '
        'cmdConvertLead1
        '
        Me.cmdConvertLead1.Key = "cmdConvertLead"
        Me.cmdConvertLead1.Name = "cmdConvertLead1"
        '
        'cmdConvertLead2
        '
        Me.cmdConvertLead2.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Image
        Me.cmdConvertLead2.Key = "cmdConvertLead"
        Me.cmdConvertLead2.MergeOrder = 3
        Me.cmdConvertLead2.Name = "cmdConvertLead2"
        '
        'cmdNewMeeting
        '
        Me.cmdNewMeeting.ImageIndex = 30
        Me.cmdNewMeeting.Key = "cmdNewMeeting"
        Me.cmdNewMeeting.Name = "cmdNewMeeting"
        Me.cmdNewMeeting.Text = "New Meeting"
        '
        'cmdNewMeeting1
        '
        Me.cmdNewMeeting1.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Image
        Me.cmdNewMeeting1.Key = "cmdNewMeeting"
        Me.cmdNewMeeting1.MergeOrder = 3
        Me.cmdNewMeeting1.Name = "cmdNewMeeting1"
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
        'LeadsDevXGridView
        '
        Me.Name = "LeadsDevXGridView"
        Me.Size = New System.Drawing.Size(528, 288)
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TopRebar1.ResumeLayout(False)
        CType(Me.tbMainMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbStandard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmRow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.commandManager, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents images As System.Windows.Forms.ImageList
    Friend WithEvents Separator91 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdExcelExport1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdExcelExport As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdExcelExport2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator10 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator11 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdReport2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdEmail1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdMailMerge1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdPrintLabels1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdEmail As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdMailMerge As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdPrintLabels As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdEmail2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdMailMerge2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdPrintLabels2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator12 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator13 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdLogActivity1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdNewActivity1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdLogActivity As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdNewActivity As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdConvertLead2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdConvertLead1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdConvertLead As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdNewMeeting1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdNewMeeting As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdDuplicate1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdDuplicate As Janus.Windows.UI.CommandBars.UICommand
End Class
