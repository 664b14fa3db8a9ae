<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AccountsDevXGridView
    Inherits GridDevXViewBase

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AccountsDevXGridView))
        Me.images = New System.Windows.Forms.ImageList(Me.components)
        Me.Separator9 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdExcelExport = New Janus.Windows.UI.CommandBars.UICommand("cmdExcelExport")
        Me.cmdExcelExport1 = New Janus.Windows.UI.CommandBars.UICommand("cmdExcelExport")
        Me.cmdExcelExport2 = New Janus.Windows.UI.CommandBars.UICommand("cmdExcelExport")
        Me.lblDoYoursearchBanner = New System.Windows.Forms.Label()
        Me.cmdReport2 = New Janus.Windows.UI.CommandBars.UICommand("cmdReport")
        Me.Separator10 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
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
        Me.TopRebar1.Size = New System.Drawing.Size(531, 54)
        '
        'tbMainMenu
        '
        Me.tbMainMenu.Size = New System.Drawing.Size(531, 26)
        '
        'tbStandard
        '
        Me.tbStandard.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.Separator9})
        Me.tbStandard.Size = New System.Drawing.Size(311, 28)
        '
        'cmRow
        '
        Me.cmRow.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdDuplicate1, Me.Separator10, Me.cmdReport2, Me.cmdExcelExport2})
        '
        'cmdActions
        '
        Me.cmdActions.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdExcelExport1})
        '
        'commandManager
        '
        Me.commandManager.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdExcelExport, Me.cmdDuplicate})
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
        Me.cmdFilter1.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Text
        Me.cmdFilter1.ShowTextInContainers = Janus.Windows.UI.InheritableBoolean.[False]
        Me.cmdFilter1.TagString = "Filter"
        '
        'cmdFilter
        '
        Me.cmdFilter.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Text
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
        'images
        '
        Me.images.ImageStream = CType(resources.GetObject("images.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.images.TransparentColor = System.Drawing.Color.Transparent
        Me.images.Images.SetKeyName(0, "")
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
        Me.cmdExcelExport2.Name = "cmdExcelExport2"
        '
        'lblDoYoursearchBanner
        '
        Me.lblDoYoursearchBanner.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDoYoursearchBanner.BackColor = System.Drawing.Color.Transparent
        Me.lblDoYoursearchBanner.Font = New System.Drawing.Font("Tahoma", 15.75!)
        Me.lblDoYoursearchBanner.Location = New System.Drawing.Point(39, 102)
        Me.lblDoYoursearchBanner.Name = "lblDoYoursearchBanner"
        Me.lblDoYoursearchBanner.Size = New System.Drawing.Size(440, 138)
        Me.lblDoYoursearchBanner.TabIndex = 6
        Me.lblDoYoursearchBanner.Text = "Please use Find to find an Account or group of Accounts or Click ""List All"" to d" & _
    "isplay all Accounts."
        Me.lblDoYoursearchBanner.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblDoYoursearchBanner.Visible = False
        '
        'cmdReport2
        '
        Me.cmdReport2.Key = "cmdReport"
        Me.cmdReport2.Name = "cmdReport2"
        '
        'Separator10
        '
        Me.Separator10.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator10.Key = "Separator"
        Me.Separator10.Name = "Separator10"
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
        'AccountsDevXGridView
        '
        Me.Controls.Add(Me.lblDoYoursearchBanner)
        Me.Name = "AccountsDevXGridView"
        Me.Size = New System.Drawing.Size(531, 288)
        Me.Controls.SetChildIndex(Me.TopRebar1, 0)
        Me.Controls.SetChildIndex(Me.lblDoYoursearchBanner, 0)
        CType(Me.TopRebar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TopRebar1.ResumeLayout(False)
        CType(Me.tbMainMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbStandard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmRow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.commandManager, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Separator9 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdExcelExport1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdExcelExport As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdExcelExport2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents lblDoYoursearchBanner As System.Windows.Forms.Label
    Friend WithEvents Separator10 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdReport2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdDuplicate1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdDuplicate As Janus.Windows.UI.CommandBars.UICommand

End Class
