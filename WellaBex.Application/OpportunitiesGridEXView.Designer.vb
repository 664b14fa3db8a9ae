<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OpportunitiesGridEXView
	Inherits WellaBex.Application.GridEXView

	'UserControl overrides dispose to clean up the component list.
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
		Dim GridEX_Layout_0 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
		Dim GridEX_Layout_0_Reference_0 As Janus.Windows.Common.Layouts.JanusLayoutReference = New Janus.Windows.Common.Layouts.JanusLayoutReference("GridEXLayoutData.WatermarkImage.Image")
		Dim GridEX_Layout_1 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
		Dim GridEX_Layout_1_Reference_0 As Janus.Windows.Common.Layouts.JanusLayoutReference = New Janus.Windows.Common.Layouts.JanusLayoutReference("GridEXLayoutData.WatermarkImage.Image")
		Dim GridEX_Layout_2 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
		Dim GridEX_Layout_2_Reference_0 As Janus.Windows.Common.Layouts.JanusLayoutReference = New Janus.Windows.Common.Layouts.JanusLayoutReference("GridEXLayoutData.WatermarkImage.Image")
		Dim GridEX_Layout_3 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
		Dim GridEX_Layout_3_Reference_0 As Janus.Windows.Common.Layouts.JanusLayoutReference = New Janus.Windows.Common.Layouts.JanusLayoutReference("GridEXLayoutData.WatermarkImage.Image")
		Dim GridEX_Layout_4 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
		Dim GridEX_Layout_4_Reference_0 As Janus.Windows.Common.Layouts.JanusLayoutReference = New Janus.Windows.Common.Layouts.JanusLayoutReference("GridEXLayoutData.WatermarkImage.Image")
		Dim GridEX_Layout_5 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
		Dim GridEX_Layout_5_Reference_0 As Janus.Windows.Common.Layouts.JanusLayoutReference = New Janus.Windows.Common.Layouts.JanusLayoutReference("GridEXLayoutData.WatermarkImage.Image")
		Dim GridEX_Layout_6 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
		Dim GridEX_Layout_6_Reference_0 As Janus.Windows.Common.Layouts.JanusLayoutReference = New Janus.Windows.Common.Layouts.JanusLayoutReference("GridEXLayoutData.WatermarkImage.Image")
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OpportunitiesGridEXView))
		Me.images = New System.Windows.Forms.ImageList(Me.components)
		Me.Separator9 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
		Me.cmdExcelExport = New Janus.Windows.UI.CommandBars.UICommand("cmdExcelExport")
		Me.cmdExcelExport1 = New Janus.Windows.UI.CommandBars.UICommand("cmdExcelExport")
		Me.cmdExcelExport2 = New Janus.Windows.UI.CommandBars.UICommand("cmdExcelExport")
		Me.cmdReport2 = New Janus.Windows.UI.CommandBars.UICommand("cmdReport")
		Me.Separator10 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
		Me.cmdConvertToSale = New Janus.Windows.UI.CommandBars.UICommand("cmdConvertToSale")
		Me.cmdConvertToSale1 = New Janus.Windows.UI.CommandBars.UICommand("cmdConvertToSale")
		Me.cmdConvertToSale2 = New Janus.Windows.UI.CommandBars.UICommand("cmdConvertToSale")
		Me.cmdConvertToQuotation = New Janus.Windows.UI.CommandBars.UICommand("cmdConvertToQuotation")
		Me.cmdConvertToOpportunity = New Janus.Windows.UI.CommandBars.UICommand("cmdConvertToOpportunity")
		Me.cmdConvertToQuotation1 = New Janus.Windows.UI.CommandBars.UICommand("cmdConvertToQuotation")
		Me.Separator11 = New Janus.Windows.UI.CommandBars.UICommand("Separator")
		Me.cmdConvertToQuotation2 = New Janus.Windows.UI.CommandBars.UICommand("cmdConvertToQuotation")
		Me.cmdDuplicate = New Janus.Windows.UI.CommandBars.UICommand("cmdDuplicate")
		Me.cmdDuplicate1 = New Janus.Windows.UI.CommandBars.UICommand("cmdDuplicate")
		Me.cmdDuplicate2 = New Janus.Windows.UI.CommandBars.UICommand("cmdDuplicate")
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
		Me.cmRow.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdDuplicate2, Me.cmdConvertToQuotation2, Me.cmdConvertToSale2, Me.Separator10, Me.cmdReport2, Me.cmdExcelExport2})
		'
		'cmdActions
		'
		Me.cmdActions.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdConvertToQuotation1, Me.cmdConvertToSale1, Me.cmdDuplicate1, Me.Separator11, Me.cmdExcelExport1})
		'
		'commandManager
		'
		Me.commandManager.Commands.AddRange(New Janus.Windows.UI.CommandBars.UICommand() {Me.cmdExcelExport, Me.cmdConvertToSale, Me.cmdConvertToQuotation, Me.cmdConvertToOpportunity, Me.cmdDuplicate})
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
		Me.cmdFilter1.CommandStyle = Janus.Windows.UI.CommandBars.CommandStyle.Text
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
		Me.FilterEditor1.Size = New System.Drawing.Size(0, 44)
		'
		'GridEX
		'
		Me.GridEX.AllowDelete = Janus.Windows.GridEX.InheritableBoolean.True
		Me.GridEX.AllowRemoveColumns = Janus.Windows.GridEX.InheritableBoolean.True
		Me.GridEX.AutoEdit = False
		Me.GridEX.BuiltInTextsData = "<LocalizableData ID=""LocalizableStrings"" Collection=""true""><EmptyGridInfo>There" & _
			" are no items to show in this view</EmptyGridInfo></LocalizableData>"
		Me.GridEX.CardCaptionPrefix = "Account:"
		Me.GridEX.CellToolTip = Janus.Windows.GridEX.CellToolTip.TextAndValue
		Me.GridEX.ColumnAutoResize = True
		Me.GridEX.FocusStyle = Janus.Windows.GridEX.FocusStyle.Dotted
		Me.GridEX.FrozenColumns = -1
		Me.GridEX.HideSelection = Janus.Windows.GridEX.HideSelection.HighlightInactive
		Me.GridEX.ImageList = Me.images
		GridEX_Layout_0.Description = "Active Opportunities"
		GridEX_Layout_0.IsCurrentLayout = True
		GridEX_Layout_0.Key = "ActiveOpp"
		GridEX_Layout_0_Reference_0.Instance = CType(resources.GetObject("GridEX_Layout_0_Reference_0.Instance"), Object)
		GridEX_Layout_0.LayoutReferences.AddRange(New Janus.Windows.Common.Layouts.JanusLayoutReference() {GridEX_Layout_0_Reference_0})
		GridEX_Layout_0.LayoutString = resources.GetString("GridEX_Layout_0.LayoutString")
		GridEX_Layout_0.Tag = ""
		GridEX_Layout_1.Description = "Inactive Opportunities"
		GridEX_Layout_1.Key = "InactiveOpp"
		GridEX_Layout_1_Reference_0.Instance = CType(resources.GetObject("GridEX_Layout_1_Reference_0.Instance"), Object)
		GridEX_Layout_1.LayoutReferences.AddRange(New Janus.Windows.Common.Layouts.JanusLayoutReference() {GridEX_Layout_1_Reference_0})
		GridEX_Layout_1.LayoutString = resources.GetString("GridEX_Layout_1.LayoutString")
		GridEX_Layout_1.Tag = ""
		GridEX_Layout_2.Description = "Forecast Opportunities"
		GridEX_Layout_2.Key = "LeadsOpp"
		GridEX_Layout_2_Reference_0.Instance = CType(resources.GetObject("GridEX_Layout_2_Reference_0.Instance"), Object)
		GridEX_Layout_2.LayoutReferences.AddRange(New Janus.Windows.Common.Layouts.JanusLayoutReference() {GridEX_Layout_2_Reference_0})
		GridEX_Layout_2.LayoutString = resources.GetString("GridEX_Layout_2.LayoutString")
		GridEX_Layout_2.Tag = ""
		GridEX_Layout_3.Description = "Won Opportunities"
		GridEX_Layout_3.Key = "WonOpp"
		GridEX_Layout_3_Reference_0.Instance = CType(resources.GetObject("GridEX_Layout_3_Reference_0.Instance"), Object)
		GridEX_Layout_3.LayoutReferences.AddRange(New Janus.Windows.Common.Layouts.JanusLayoutReference() {GridEX_Layout_3_Reference_0})
		GridEX_Layout_3.LayoutString = resources.GetString("GridEX_Layout_3.LayoutString")
		GridEX_Layout_3.Tag = ""
		GridEX_Layout_4.Description = "Lost Opportunities"
		GridEX_Layout_4.Key = "LostOpp"
		GridEX_Layout_4_Reference_0.Instance = CType(resources.GetObject("GridEX_Layout_4_Reference_0.Instance"), Object)
		GridEX_Layout_4.LayoutReferences.AddRange(New Janus.Windows.Common.Layouts.JanusLayoutReference() {GridEX_Layout_4_Reference_0})
		GridEX_Layout_4.LayoutString = resources.GetString("GridEX_Layout_4.LayoutString")
		GridEX_Layout_4.Tag = ""
		GridEX_Layout_5.Description = "No Decision Opportunities"
		GridEX_Layout_5.Key = "NoDecisionOpp"
		GridEX_Layout_5_Reference_0.Instance = CType(resources.GetObject("GridEX_Layout_5_Reference_0.Instance"), Object)
		GridEX_Layout_5.LayoutReferences.AddRange(New Janus.Windows.Common.Layouts.JanusLayoutReference() {GridEX_Layout_5_Reference_0})
		GridEX_Layout_5.LayoutString = resources.GetString("GridEX_Layout_5.LayoutString")
		GridEX_Layout_5.Tag = ""
		GridEX_Layout_6.Description = "All Opportunities"
		GridEX_Layout_6.Key = "All"
		GridEX_Layout_6_Reference_0.Instance = CType(resources.GetObject("GridEX_Layout_6_Reference_0.Instance"), Object)
		GridEX_Layout_6.LayoutReferences.AddRange(New Janus.Windows.Common.Layouts.JanusLayoutReference() {GridEX_Layout_6_Reference_0})
		GridEX_Layout_6.LayoutString = resources.GetString("GridEX_Layout_6.LayoutString")
		GridEX_Layout_6.Tag = ""
		Me.GridEX.Layouts.AddRange(New Janus.Windows.GridEX.GridEXLayout() {GridEX_Layout_0, GridEX_Layout_1, GridEX_Layout_2, GridEX_Layout_3, GridEX_Layout_4, GridEX_Layout_5, GridEX_Layout_6})
		Me.GridEX.Location = New System.Drawing.Point(0, 101)
		Me.GridEX.SelectedFormatStyle.BackColorAlphaMode = Janus.Windows.GridEX.AlphaMode.System
		Me.GridEX.SelectionMode = Janus.Windows.GridEX.SelectionMode.MultipleSelection
		Me.GridEX.Size = New System.Drawing.Size(528, 187)
		Me.GridEX.TotalRow = Janus.Windows.GridEX.InheritableBoolean.True
		Me.GridEX.TotalRowFormatStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.GridEX.TotalRowFormatStyle.FontBold = Janus.Windows.GridEX.TriState.True
		Me.GridEX.TotalRowPosition = Janus.Windows.GridEX.TotalRowPosition.BottomCell
		Me.GridEX.WatermarkImage.Alpha = 30
		Me.GridEX.WatermarkImage.Image = CType(resources.GetObject("GridEX.WatermarkImage.Image"), System.Drawing.Image)
		Me.GridEX.WatermarkImage.Size = New System.Drawing.Size(100, 100)
		Me.GridEX.WatermarkImage.WashMode = Janus.Windows.GridEX.WashMode.UseAlpha
		'
		'images
		'
		Me.images.ImageStream = CType(resources.GetObject("images.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.images.TransparentColor = System.Drawing.Color.Transparent
		Me.images.Images.SetKeyName(0, "opportunity.bmp")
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
		'cmdConvertToSale
		'
		Me.cmdConvertToSale.Key = "cmdConvertToSale"
		Me.cmdConvertToSale.Name = "cmdConvertToSale"
		Me.cmdConvertToSale.Text = "Convert to Sale"
		'
		'cmdConvertToSale1
		'
		Me.cmdConvertToSale1.Key = "cmdConvertToSale"
		Me.cmdConvertToSale1.Name = "cmdConvertToSale1"
		'
		'cmdConvertToSale2
		'
		Me.cmdConvertToSale2.Key = "cmdConvertToSale"
		Me.cmdConvertToSale2.Name = "cmdConvertToSale2"
		'
		'cmdConvertToQuotation
		'
		Me.cmdConvertToQuotation.Key = "cmdConvertToQuotation"
		Me.cmdConvertToQuotation.Name = "cmdConvertToQuotation"
		Me.cmdConvertToQuotation.Text = "Convert to Quotation"
		'
		'cmdConvertToOpportunity
		'
		Me.cmdConvertToOpportunity.Key = "cmdConvertToOpportunity"
		Me.cmdConvertToOpportunity.Name = "cmdConvertToOpportunity"
		Me.cmdConvertToOpportunity.Text = "Convert to Opportunity"
		'
		'cmdConvertToQuotation1
		'
		Me.cmdConvertToQuotation1.Key = "cmdConvertToQuotation"
		Me.cmdConvertToQuotation1.Name = "cmdConvertToQuotation1"
		'
		'Separator11
		'
		Me.Separator11.CommandType = Janus.Windows.UI.CommandBars.CommandType.Separator
		Me.Separator11.Key = "Separator"
		Me.Separator11.Name = "Separator11"
		'
		'cmdConvertToQuotation2
		'
		Me.cmdConvertToQuotation2.Key = "cmdConvertToQuotation"
		Me.cmdConvertToQuotation2.Name = "cmdConvertToQuotation2"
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
		'cmdDuplicate2
		'
		Me.cmdDuplicate2.Key = "cmdDuplicate"
		Me.cmdDuplicate2.Name = "cmdDuplicate2"
		'
		'OpportunitiesGridEXView
		'
		Me.Name = "OpportunitiesGridEXView"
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
    Friend WithEvents cmdExcelExport1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdExcelExport As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdExcelExport2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator10 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdReport2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdConvertToSale1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdConvertToSale As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdConvertToSale2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdConvertToQuotation1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents Separator11 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdConvertToQuotation As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdConvertToOpportunity As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdConvertToQuotation2 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdDuplicate1 As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdDuplicate As Janus.Windows.UI.CommandBars.UICommand
    Friend WithEvents cmdDuplicate2 As Janus.Windows.UI.CommandBars.UICommand
End Class
