Imports DevExpress.XtraEditors
Imports WellaBex.BusinessLayer
Imports WellaBex.BusinessLayer.BusinessObjects
Imports WellaBex.CommonData
Imports WellaBex.CommonData.Objects

<DefaultLayoutFileName("contactview")>
Partial Public Class ContactsDevXGridView
    Inherits WellaBex.Application.GridDevXViewBase
    Implements ISearchResultBanners

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Filled from the resource stream, after which its two entries are given keys by name.
    ''' </summary>
    Friend WithEvents images As System.Windows.Forms.ImageList
    ''' <summary>
    ''' Base command registered in commandManager. Its copies go on cmdActions (1), cmRow (2) and
    ''' tbStandard (3), and only this base sets the image index.
    ''' </summary>
    Friend WithEvents cmdLogActivity As Janus.Windows.UI.CommandBars.UICommand
    ''' <summary>
    ''' Numbered commands are extra placements of a base command on tbStandard, cmRow or cmdActions
    ''' and share its Key, so renaming a Key means changing every copy.
    ''' </summary>
    Friend WithEvents cmdLogActivity1 As Janus.Windows.UI.CommandBars.UICommand
    ''' <summary>
    ''' Registered in commandManager with image index 15. cmdMailMerge1 sits on cmdActions and
    ''' cmdMailMerge2 on cmRow, and each copy sets only Key and Name.
    ''' </summary>
    Friend WithEvents cmdMailMerge As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdEmail As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdEmail1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdMailMerge1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdLogActivity2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator90 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdEmail2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdMailMerge2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdPrintLabels1 As Janus.Windows.UI.CommandBars.UICommand
    ''' <summary>
    ''' The image index 28 and the caption are set only on this base. cmdPrintLabels1 and
    ''' cmdPrintLabels2 appear on cmdActions and cmRow.
    ''' </summary>
    Friend WithEvents cmdPrintLabels As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdPrintLabels2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator10 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdLogActivity3 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdNewActivity1 As Janus.Windows.UI.CommandBars.UICommand
    ''' <summary>
    ''' Copy 1 goes on tbStandard with MergeOrder 3, copy 2 on cmdActions with its own image style
    ''' and text, and copy 3 on cmRow.
    ''' </summary>
    Friend WithEvents cmdNewActivity As Janus.Windows.UI.CommandBars.UICommand
    ''' <summary>
    ''' MergeOrder 4 is one above the three MergeOrder 3 buttons before it on tbStandard, so it
    ''' stays after them when toolbars merge.
    ''' </summary>
    Friend WithEvents Separator11 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdExcelExport1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdExcelExport As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdExcelExport2 As Janus.Windows.UI.CommandBars.UICommand

    Private excludeFolders() As Guid

    Friend WithEvents cmdNewMeeting1 As Janus.Windows.UI.CommandBars.UICommand
    ''' <summary>
    ''' Unlike the other base commands, it has a single copy, cmdNewMeeting1, on tbStandard.
    ''' </summary>
    Friend WithEvents cmdNewMeeting As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdNewActivity2 As Janus.Windows.UI.CommandBars.UICommand
    ''' <summary>
    ''' Starts hidden and is moved to the front of the z-order last, so when shown it draws over the
    ''' grid and toolbar rebar.
    ''' </summary>
    Friend WithEvents lblDoYoursearchBanner As System.Windows.Forms.Label
    Friend WithEvents cmdNewActivity3 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator12 As Janus.Windows.UI.CommandBars.UICommand
    ''' <summary>
    ''' Its Key, like those of cmdCustomizeView22 and cmdViewAccounts2, matches no command this
    ''' class adds to commandManager, so it is placed on its menu by Key alone.
    ''' </summary>
    Friend WithEvents cmdReport2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdShowOnMap1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator14 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdShowOnMap As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator13 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdCustomizeView22 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdViewAccounts2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdDuplicate1 As Janus.Windows.UI.CommandBars.UICommand
    ''' <summary>
    ''' Its only copy, cmdDuplicate1, is the first item on cmRow.
    ''' </summary>
    Friend WithEvents cmdDuplicate As Janus.Windows.UI.CommandBars.UICommand

    ''' <summary>
    ''' The ImageList is created inside components, so disposing components also releases it.
    ''' Managed children are touched only when disposing is True, never from a finalizer.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components is assigned only in InitializeComponent, so the Nothing check covers disposal
        ' before that ran.
        If disposing AndAlso Not components Is Nothing Then
            components.Dispose()
        End If
        ' Called after releasing this class's own components, so the base view can then release
        ' the grid and command bars it owns.
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ContactsDevXGridView))
        Me.images = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdLogActivity = New Janus.Windows.UI.CommandBars.UICommand("cmdLogActivity")
        Me.cmdLogActivity1 = New Janus.Windows.UI.CommandBars.UICommand("cmdLogActivity")
        Me.cmdMailMerge = New Janus.Windows.UI.CommandBars.UICommand("cmdMailMerge")
        Me.cmdEmail = New Janus.Windows.UI.CommandBars.UICommand("cmdEmail")
        Me.cmdEmail1 = New Janus.Windows.UI.CommandBars.UICommand("cmdEmail")
        Me.cmdMailMerge1 = New Janus.Windows.UI.CommandBars.UICommand("cmdMailMerge")
        Me.Separator90 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdLogActivity2 = New Janus.Windows.UI.CommandBars.UICommand("cmdLogActivity")
        Me.cmdEmail2 = New Janus.Windows.UI.CommandBars.UICommand("cmdEmail")
        Me.cmdMailMerge2 = New Janus.Windows.UI.CommandBars.UICommand("cmdMailMerge")
        Me.cmdPrintLabels = New Janus.Windows.UI.CommandBars.UICommand("cmdPrintLabels")
        Me.cmdPrintLabels1 = New Janus.Windows.UI.CommandBars.UICommand("cmdPrintLabels")
        Me.cmdPrintLabels2 = New Janus.Windows.UI.CommandBars.UICommand("cmdPrintLabels")
        Me.Separator10 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdLogActivity3 = New Janus.Windows.UI.CommandBars.UICommand("cmdLogActivity")
        Me.cmdNewActivity = New Janus.Windows.UI.CommandBars.UICommand("cmdNewActivity")
        Me.cmdNewActivity1 = New Janus.Windows.UI.CommandBars.UICommand("cmdNewActivity")
        Me.Separator11 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdExcelExport = New Janus.Windows.UI.CommandBars.UICommand("cmdExcelExport")
        Me.cmdExcelExport1 = New Janus.Windows.UI.CommandBars.UICommand("cmdExcelExport")
        Me.cmdExcelExport2 = New Janus.Windows.UI.CommandBars.UICommand("cmdExcelExport")
        Me.cmdNewMeeting = New Janus.Windows.UI.CommandBars.UICommand("cmdNewMeeting")
        Me.cmdNewMeeting1 = New Janus.Windows.UI.CommandBars.UICommand("cmdNewMeeting")
        Me.cmdNewActivity2 = New Janus.Windows.UI.CommandBars.UICommand("cmdNewActivity")
        Me.lblDoYoursearchBanner = New System.Windows.Forms.Label()
        Me.cmdNewActivity3 = New Janus.Windows.UI.CommandBars.UICommand("cmdNewActivity")
        Me.cmdReport2 = New Janus.Windows.UI.CommandBars.UICommand("cmdReport")
        Me.Separator12 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdShowOnMap = New Janus.Windows.UI.CommandBars.UICommand("cmdShowOnMap")
        Me.cmdShowOnMap1 = New Janus.Windows.UI.CommandBars.UICommand("cmdShowOnMap")
        Me.Separator14 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdCustomizeView22 = New Janus.Windows.UI.CommandBars.UICommand("cmdCustomizeView")
        Me.Separator13 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
        Me.cmdViewAccounts2 = New Janus.Windows.UI.CommandBars.UICommand("cmdViewAccounts")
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
        Me.tbStandard.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdLogActivity3, Me.cmdNewActivity1, Me.cmdNewMeeting1, Me.Separator11})
        Me.tbStandard.Size = New System.Drawing.Size(528, 28)
        '
        'cmRow
        '
        Me.cmRow.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdDuplicate1, Me.cmdLogActivity2, Me.cmdNewActivity3, Me.Separator90, Me.cmdEmail2, Me.cmdMailMerge2, Me.cmdPrintLabels2, Me.Separator12, Me.cmdShowOnMap1, Me.Separator14, Me.cmdReport2, Me.cmdExcelExport2, Me.Separator13, Me.cmdCustomizeView22})
        '
        'cmdActions
        '
        Me.cmdActions.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdViewAccounts2, Me.cmdLogActivity1, Me.cmdNewActivity2, Me.Separator10, Me.cmdEmail1, Me.cmdMailMerge1, Me.cmdPrintLabels1, Me.cmdExcelExport1})
        '
        'commandManager
        '
        Me.commandManager.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdLogActivity, Me.cmdMailMerge, Me.cmdEmail, Me.cmdPrintLabels, Me.cmdNewActivity, Me.cmdExcelExport, Me.cmdNewMeeting, Me.cmdShowOnMap, Me.cmdDuplicate})
        '
        'GridEX
        '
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
        'images
        '
        Me.images.ImageStream = CType(resources.GetObject("images.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.images.TransparentColor = System.Drawing.Color.Transparent
        Me.images.Images.SetKeyName(0, "16.16.32.OUTLOOK.EXE.00031.ico")
        Me.images.Images.SetKeyName(1, "searchweb.ico")
        '
        'cmdLogActivity
        '
        Me.cmdLogActivity.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Image
        Me.cmdLogActivity.ImageIndex = 21
        Me.cmdLogActivity.Key = "cmdLogActivity"
        Me.cmdLogActivity.Name = "cmdLogActivity"
        Me.cmdLogActivity.Text = "Log Activity"
        '
        'cmdLogActivity1
        '
        Me.cmdLogActivity1.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Image
        Me.cmdLogActivity1.Key = "cmdLogActivity"
        Me.cmdLogActivity1.Name = "cmdLogActivity1"
        Me.cmdLogActivity1.Text = "Log Activity"
        '
        'cmdMailMerge
        '
        Me.cmdMailMerge.ImageIndex = 15
        Me.cmdMailMerge.Key = "cmdMailMerge"
        Me.cmdMailMerge.Name = "cmdMailMerge"
        Me.cmdMailMerge.Text = "Mail Merge"
        '
        'cmdEmail
        '
        Me.cmdEmail.ImageIndex = 14
        Me.cmdEmail.Key = "cmdEmail"
        Me.cmdEmail.Name = "cmdEmail"
        Me.cmdEmail.Text = "E-mail Contacts"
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
        'Separator90
        '
        Me.Separator90.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator90.Key = "Separator"
        Me.Separator90.Name = "Separator90"
        '
        'cmdLogActivity2
        '
        Me.cmdLogActivity2.Key = "cmdLogActivity"
        Me.cmdLogActivity2.Name = "cmdLogActivity2"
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
        'cmdPrintLabels
        '
        Me.cmdPrintLabels.ImageIndex = 28
        Me.cmdPrintLabels.Key = "cmdPrintLabels"
        Me.cmdPrintLabels.Name = "cmdPrintLabels"
        Me.cmdPrintLabels.Text = "Print Labels"
        '
        'cmdPrintLabels1
        '
        Me.cmdPrintLabels1.Key = "cmdPrintLabels"
        Me.cmdPrintLabels1.Name = "cmdPrintLabels1"
        '
        'cmdPrintLabels2
        '
        Me.cmdPrintLabels2.Key = "cmdPrintLabels"
        Me.cmdPrintLabels2.Name = "cmdPrintLabels2"
        '
        'Separator10
        '
        Me.Separator10.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator10.Key = "Separator"
        Me.Separator10.Name = "Separator10"
        '
        'cmdLogActivity3
        '
        Me.cmdLogActivity3.Key = "cmdLogActivity"
        Me.cmdLogActivity3.MergeOrder = 3
        Me.cmdLogActivity3.Name = "cmdLogActivity3"
        Me.cmdLogActivity3.ToolTipText = "Log Activity"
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
        'Separator11
        '
        Me.Separator11.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator11.Key = "Separator"
        Me.Separator11.MergeOrder = 4
        Me.Separator11.Name = "Separator11"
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
        'cmdNewMeeting
        '
        Me.cmdNewMeeting.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Image
        Me.cmdNewMeeting.ImageIndex = 30
        Me.cmdNewMeeting.Key = "cmdNewMeeting"
        Me.cmdNewMeeting.Name = "cmdNewMeeting"
        Me.cmdNewMeeting.Text = "Meeting"
        Me.cmdNewMeeting.ToolTipText = "New Meeting"
        '
        'cmdNewMeeting1
        '
        Me.cmdNewMeeting1.Key = "cmdNewMeeting"
        Me.cmdNewMeeting1.MergeOrder = 3
        Me.cmdNewMeeting1.Name = "cmdNewMeeting1"
        '
        'cmdNewActivity2
        '
        Me.cmdNewActivity2.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Image
        Me.cmdNewActivity2.Key = "cmdNewActivity"
        Me.cmdNewActivity2.Name = "cmdNewActivity2"
        Me.cmdNewActivity2.Text = "New Activity"
        '
        'lblDoYoursearchBanner
        '
        Me.lblDoYoursearchBanner.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.lblDoYoursearchBanner.BackColor = System.Drawing.Color.Transparent
        Me.lblDoYoursearchBanner.Font = New System.Drawing.Font("Tahoma", 15.75!)
        Me.lblDoYoursearchBanner.Location = New System.Drawing.Point(58, 114)
        Me.lblDoYoursearchBanner.Name = "lblDoYoursearchBanner"
        Me.lblDoYoursearchBanner.Size = New System.Drawing.Size(413, 103)
        Me.lblDoYoursearchBanner.TabIndex = 7
        Me.lblDoYoursearchBanner.Text = "Please use Find to find a Contact or group of Contacts or Click ""List All"" to dis" & _
            "play all Contacts."
        Me.lblDoYoursearchBanner.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblDoYoursearchBanner.Visible = False
        '
        'cmdNewActivity3
        '
        Me.cmdNewActivity3.Key = "cmdNewActivity"
        Me.cmdNewActivity3.Name = "cmdNewActivity3"
        '
        'cmdReport2
        '
        Me.cmdReport2.Key = "cmdReport"
        Me.cmdReport2.Name = "cmdReport2"
        '
        'Separator12
        '
        Me.Separator12.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator12.Key = "Separator"
        Me.Separator12.Name = "Separator12"
        '
        'cmdShowOnMap
        '
        Me.cmdShowOnMap.Key = "cmdShowOnMap"
        Me.cmdShowOnMap.Name = "cmdShowOnMap"
        Me.cmdShowOnMap.Text = "Show on Map"
        '
        'cmdShowOnMap1
        '
        Me.cmdShowOnMap1.Key = "cmdShowOnMap"
        Me.cmdShowOnMap1.Name = "cmdShowOnMap1"
        '
        'Separator14
        '
        Me.Separator14.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator14.Key = "Separator"
        Me.Separator14.Name = "Separator14"
        '
        'cmdCustomizeView22
        '
        Me.cmdCustomizeView22.Key = "cmdCustomizeView"
        Me.cmdCustomizeView22.Name = "cmdCustomizeView22"
        '
        'Separator13
        '
        Me.Separator13.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
        Me.Separator13.Key = "Separator"
        Me.Separator13.Name = "Separator13"
        '
        'cmdViewAccounts2
        '
        Me.cmdViewAccounts2.Key = "cmdViewAccounts"
        Me.cmdViewAccounts2.Name = "cmdViewAccounts2"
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
        'ContactsDevXGridView
        '
        Me.Controls.Add(Me.lblDoYoursearchBanner)
        Me.Name = "ContactsDevXGridView"
        Me.Size = New System.Drawing.Size(528, 288)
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

End Class
