<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LeadsGridEXView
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LeadsGridEXView))
        Dim GridEX_Layout_0 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim JanusLayoutReference_0_Instance_0 As Janus.Windows.Common.Layouts.JanusLayoutReference = New Janus.Windows.Common.Layouts.JanusLayoutReference("GridEXLayoutData.WatermarkImage.Image")
        Me.images = New System.Windows.Forms.ImageList(Me.components)
        Me.Separator9 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdExcelExport = New Janus.Windows.UI.CommandBars.UICommand("cmdExcelExport")
        Me.cmdExcelExport1 = New Janus.Windows.UI.CommandBars.UICommand("cmdExcelExport")
        Me.cmdExcelExport2 = New Janus.Windows.UI.CommandBars.UICommand("cmdExcelExport")
        Me.Separator10 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.Separator11 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdReport2 = New Janus.Windows.UI.CommandBars.UICommand("cmdReport")
        Me.cmdLogActivity = New Janus.Windows.UI.CommandBars.UICommand("cmdLogActivity")
        Me.cmdNewActivity = New Janus.Windows.UI.CommandBars.UICommand("cmdNewActivity")
        Me.cmdLogActivity1 = New Janus.Windows.UI.CommandBars.UICommand("cmdLogActivity")
        Me.cmdNewActivity1 = New Janus.Windows.UI.CommandBars.UICommand("cmdNewActivity")
        Me.cmdEmail = New Janus.Windows.UI.CommandBars.UICommand("cmdEmail")
        Me.cmdMailMerge = New Janus.Windows.UI.CommandBars.UICommand("cmdMailMerge")
        Me.cmdPrintLabels = New Janus.Windows.UI.CommandBars.UICommand("cmdPrintLabels")
        Me.cmdEmail1 = New Janus.Windows.UI.CommandBars.UICommand("cmdEmail")
        Me.cmdMailMerge1 = New Janus.Windows.UI.CommandBars.UICommand("cmdMailMerge")
        Me.cmdPrintLabels1 = New Janus.Windows.UI.CommandBars.UICommand("cmdPrintLabels")
        Me.cmdEmail2 = New Janus.Windows.UI.CommandBars.UICommand("cmdEmail")
        Me.cmdMailMerge2 = New Janus.Windows.UI.CommandBars.UICommand("cmdMailMerge")
        Me.cmdPrintLabels2 = New Janus.Windows.UI.CommandBars.UICommand("cmdPrintLabels")
        Me.cmdEmail3 = New Janus.Windows.UI.CommandBars.UICommand("cmdEmail")
        Me.cmdMailMerge3 = New Janus.Windows.UI.CommandBars.UICommand("cmdMailMerge")
        Me.cmdPrintLabels3 = New Janus.Windows.UI.CommandBars.UICommand("cmdPrintLabels")
        Me.cmdConvertLead = New Janus.Windows.UI.CommandBars.UICommand("cmdConvertLead")
        Me.cmdConvertLead1 = New Janus.Windows.UI.CommandBars.UICommand("cmdConvertLead")
        Me.cmdConvertLead2 = New Janus.Windows.UI.CommandBars.UICommand("cmdConvertLead")
        Me.cmdNewMeeting = New Janus.Windows.UI.CommandBars.UICommand("cmdNewMeeting")
        Me.separator = New Janus.Windows.UI.CommandBars.UICommand("separator")
        Me.cmdNewMeeting1 = New Janus.Windows.UI.CommandBars.UICommand("cmdNewMeeting")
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
        Me.TopRebar1.Size = New System.Drawing.Size(945, 54)
        '
        'tbMainMenu
        '
        Me.tbMainMenu.Size = New System.Drawing.Size(945, 26)
        '
        'tbStandard
        '
        Me.tbStandard.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdLogActivity1, Me.cmdNewActivity1, Me.cmdNewMeeting1, Me.cmdConvertLead2})
        Me.tbStandard.Size = New System.Drawing.Size(660, 28)
        '
        'cmRow
        '
        Me.cmRow.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdDuplicate1, Me.cmdConvertLead1, Me.Separator10, Me.cmdEmail3, Me.cmdMailMerge3, Me.cmdPrintLabels3, Me.cmdReport2, Me.cmdExcelExport2})
        '
        'cmdActions
        '
        Me.cmdActions.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.Separator11, Me.cmdEmail1, Me.cmdMailMerge1, Me.cmdPrintLabels1, Me.cmdExcelExport1})
        '
        'commandManager
        '
        Me.commandManager.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdExcelExport, Me.cmdLogActivity, Me.cmdNewActivity, Me.cmdEmail, Me.cmdMailMerge, Me.cmdPrintLabels, Me.cmdConvertLead, Me.cmdNewMeeting, Me.separator, Me.cmdDuplicate})
        Me.commandManager.EditContextMenu.SetUseJanusEditMenu(Me.GridEX, True)
        '
        'cmdGroupByBox
        '
        Me.cmdGroupByBox.Checked = Janus.Windows.UI.InheritableBoolean.False
        Me.cmdGroupByBox.Image = CType(resources.GetObject("cmdGroupByBox.Image"), System.Drawing.Image)
        '
        'cmdFieldChooser
        '
        Me.cmdFieldChooser.Checked = Janus.Windows.UI.InheritableBoolean.False
        Me.cmdFieldChooser.Image = CType(resources.GetObject("cmdFieldChooser.Image"), System.Drawing.Image)
        '
        'cmdFilter1
        '
        Me.cmdFilter1.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.ImageOnlyOnMenu
        '
        'cmdGroupEdit2
        '
        Me.cmdGroupEdit2.MergeOrder = 2
        '
        'cmdViewSelected
        '
        Me.cmdViewSelected.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'cmdViewContacts
        '
        Me.cmdViewContacts.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'cmdSubscribe
        '
        Me.cmdSubscribe.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'cmdUnsubscribe
        '
        Me.cmdUnsubscribe.Visible = Janus.Windows.UI.InheritableBoolean.False
        '
        'FilterEditor1
        '
        Me.FilterEditor1.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(191, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.FilterEditor1.MinSize = New System.Drawing.Size(16, 44)
        Me.FilterEditor1.Size = New System.Drawing.Size(5775, 44)
        '
        'GridEX
        '
        Me.GridEX.AllowDelete = Janus.Windows.GridEX.InheritableBoolean.True
        Me.GridEX.AllowRemoveColumns = Janus.Windows.GridEX.InheritableBoolean.True
        Me.GridEX.AutoEdit = False
        Me.GridEX.BuiltInTextsData = "<LocalizableData ID=""LocalizableStrings"" Collection=""true""><EmptyGridInfo>There " & _
            "are no items to show in this view</EmptyGridInfo></LocalizableData>"
        Me.GridEX.CardCaptionPrefix = "Account:"
        Me.GridEX.CellToolTip = Janus.Windows.GridEX.CellToolTip.Cell
        Me.GridEX.ColumnAutoResize = True
        Me.GridEX.FocusStyle = Janus.Windows.GridEX.FocusStyle.Solid
        Me.GridEX.FrozenColumns = -1
        Me.GridEX.HideSelection = Janus.Windows.GridEX.HideSelection.HighlightInactive
        Me.GridEX.ImageList = Me.images
        GridEX_Layout_0.Description = "All Quotations"
        GridEX_Layout_0.IsCurrentLayout = True
        GridEX_Layout_0.Key = "AllQuot"
        JanusLayoutReference_0_Instance_0.Instance = resources.GetObject("GridEX_Layout_0_Reference_0.Instance")
        GridEX_Layout_0.LayoutReferences.AddRange(New Janus.Windows.Common.Layouts.JanusLayoutReference() {JanusLayoutReference_0_Instance_0})
        GridEX_Layout_0.LayoutString = resources.GetString("GridEX_Layout_0.LayoutString")
        GridEX_Layout_0.Tag = ""
        Me.GridEX.Layouts.AddRange(New Janus.Windows.GridEX.GridEXLayout() {GridEX_Layout_0})
        Me.GridEX.Location = New System.Drawing.Point(0, 101)
        Me.GridEX.SelectedFormatStyle.BackColorAlphaMode = Janus.Windows.GridEX.AlphaMode.UseAlpha
        Me.GridEX.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
        Me.GridEX.Size = New System.Drawing.Size(945, 187)
        Me.GridEX.TotalRowFormatStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.GridEX.TotalRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.True
        Me.GridEX.TotalRowPosition = Janus.Windows.GridEX.TotalRowPosition.BottomFixed
        Me.GridEX.WatermarkImage.Alpha = 30
        Me.GridEX.WatermarkImage.Image = CType(resources.GetObject("GridEX.WatermarkImage.Image"), System.Drawing.Image)
        Me.GridEX.WatermarkImage.Size = New System.Drawing.Size(100, 100)
        Me.GridEX.WatermarkImage.WashMode = Janus.Windows.GridEX.WashMode.Off
        '
        'images
        '
        Me.images.ImageStream = CType(resources.GetObject("images.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.images.TransparentColor = System.Drawing.Color.Transparent
        Me.images.Images.SetKeyName(0, "index16.ico")
        '
        'Separator9
        '
        Me.Separator9.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator9.Key = "Separator"
        Me.Separator9.MergeOrder = 4
        Me.Separator9.Name = "Separator9"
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
        'cmdLogActivity
        '
        Me.cmdLogActivity.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.ImageOnlyOnMenu
        Me.cmdLogActivity.ImageIndex = 21
        Me.cmdLogActivity.Key = "cmdLogActivity"
        Me.cmdLogActivity.Name = "cmdLogActivity"
        Me.cmdLogActivity.Text = "Log Activity"
        '
        'cmdNewActivity
        '
        Me.cmdNewActivity.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.ImageOnlyOnMenu
        Me.cmdNewActivity.ImageIndex = 23
        Me.cmdNewActivity.Key = "cmdNewActivity"
        Me.cmdNewActivity.Name = "cmdNewActivity"
        Me.cmdNewActivity.Text = "New Activity"
        '
        'cmdLogActivity1
        '
        Me.cmdLogActivity1.Key = "cmdLogActivity"
        Me.cmdLogActivity1.MergeOrder = 3
        Me.cmdLogActivity1.Name = "cmdLogActivity1"
        '
        'cmdNewActivity1
        '
        Me.cmdNewActivity1.Key = "cmdNewActivity"
        Me.cmdNewActivity1.MergeOrder = 3
        Me.cmdNewActivity1.Name = "cmdNewActivity1"
        '
        'cmdEmail
        '
        Me.cmdEmail.ImageIndex = 33
        Me.cmdEmail.Key = "cmdEmail"
        Me.cmdEmail.Name = "cmdEmail"
        Me.cmdEmail.Text = "Email"
        '
        'cmdMailMerge
        '
        Me.cmdMailMerge.ImageIndex = 16
        Me.cmdMailMerge.Key = "cmdMailMerge"
        Me.cmdMailMerge.Name = "cmdMailMerge"
        Me.cmdMailMerge.Text = "Mail Merge"
        '
        'cmdPrintLabels
        '
        Me.cmdPrintLabels.ImageIndex = 17
        Me.cmdPrintLabels.Key = "cmdPrintLabels"
        Me.cmdPrintLabels.Name = "cmdPrintLabels"
        Me.cmdPrintLabels.Text = "Print Labels"
        '
        'cmdEmail1
        '
        Me.cmdEmail1.Key = "cmdEmail"
        Me.cmdEmail1.Name = "cmdEmail1"
        '
        'cmdMailMerge1
        '
        Me.cmdMailMerge1.Key = "cmdMailMerge"
        Me.cmdMailMerge1.Name = "cmdMailMerge1"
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
        'cmdEmail3
        '
        Me.cmdEmail3.Key = "cmdEmail"
        Me.cmdEmail3.Name = "cmdEmail3"
        '
        'cmdMailMerge3
        '
        Me.cmdMailMerge3.Key = "cmdMailMerge"
        Me.cmdMailMerge3.Name = "cmdMailMerge3"
        '
        'cmdPrintLabels3
        '
        Me.cmdPrintLabels3.Key = "cmdPrintLabels"
        Me.cmdPrintLabels3.Name = "cmdPrintLabels3"
        '
        'cmdConvertLead
        '
        Me.cmdConvertLead.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.ImageOnlyOnMenu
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
        Me.cmdConvertLead2.Key = "cmdConvertLead"
        Me.cmdConvertLead2.MergeOrder = 3
        Me.cmdConvertLead2.Name = "cmdConvertLead2"
        '
        'cmdNewMeeting
        '
        Me.cmdNewMeeting.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.ImageOnlyOnMenu
        Me.cmdNewMeeting.ImageIndex = 30
        Me.cmdNewMeeting.Key = "cmdNewMeeting"
        Me.cmdNewMeeting.Name = "cmdNewMeeting"
        Me.cmdNewMeeting.Text = "Meeting"
        '
        'separator
        '
        Me.separator.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.separator.Key = "separator"
        Me.separator.Name = "separator"
        '
        'cmdNewMeeting1
        '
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
        'LeadsGridEXView
        '
        Me.Name = "LeadsGridEXView"
        Me.Size = New System.Drawing.Size(945, 288)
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
    Friend WithEvents cmdExcelExport1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdExcelExport As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdExcelExport2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator10 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator11 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdReport2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdLogActivity1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdNewActivity1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdLogActivity As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdNewActivity As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdEmail1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdMailMerge1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdPrintLabels1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdEmail As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdMailMerge As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdPrintLabels As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdEmail2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdMailMerge2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdPrintLabels2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdEmail3 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdMailMerge3 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdPrintLabels3 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdConvertLead1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdConvertLead As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdConvertLead2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdNewMeeting1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdNewMeeting As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents separator As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdDuplicate1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdDuplicate As Janus.Windows.UI.CommandBars.UICommand

End Class
