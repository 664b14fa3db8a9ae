<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HtmlDevXRichEditor
    Inherits SafeUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim OptionsSpelling1 As DevExpress.XtraSpellChecker.OptionsSpelling = New DevExpress.XtraSpellChecker.OptionsSpelling()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(HtmlDevXRichEditor))
        Dim SuperToolTip1 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem1 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem1 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Me.RichEditControl1 = New DevExpress.XtraRichEdit.RichEditControl()
        Me.RibbonControl1 = New DevExpress.XtraBars.Ribbon.RibbonControl()
        Me.UndoItem2 = New DevExpress.XtraRichEdit.UI.UndoItem()
        Me.RedoItem2 = New DevExpress.XtraRichEdit.UI.RedoItem()
        Me.CutItem2 = New DevExpress.XtraRichEdit.UI.CutItem()
        Me.CopyItem2 = New DevExpress.XtraRichEdit.UI.CopyItem()
        Me.PasteItem2 = New DevExpress.XtraRichEdit.UI.PasteItem()
        Me.ChangeFontNameItem4 = New DevExpress.XtraRichEdit.UI.ChangeFontNameItem()
        Me.RepositoryItemFontEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemFontEdit()
        Me.ChangeFontSizeItem3 = New DevExpress.XtraRichEdit.UI.ChangeFontSizeItem()
        Me.RepositoryItemRichEditFontSizeEdit1 = New DevExpress.XtraRichEdit.Design.RepositoryItemRichEditFontSizeEdit()
        Me.ChangeFontColorItem3 = New DevExpress.XtraRichEdit.UI.ChangeFontColorItem()
        Me.ChangeFontBackColorItem4 = New DevExpress.XtraRichEdit.UI.ChangeFontBackColorItem()
        Me.ToggleFontBoldItem3 = New DevExpress.XtraRichEdit.UI.ToggleFontBoldItem()
        Me.ToggleFontItalicItem3 = New DevExpress.XtraRichEdit.UI.ToggleFontItalicItem()
        Me.ToggleFontUnderlineItem3 = New DevExpress.XtraRichEdit.UI.ToggleFontUnderlineItem()
        Me.ToggleFontDoubleUnderlineItem2 = New DevExpress.XtraRichEdit.UI.ToggleFontDoubleUnderlineItem()
        Me.ToggleFontStrikeoutItem2 = New DevExpress.XtraRichEdit.UI.ToggleFontStrikeoutItem()
        Me.ToggleFontDoubleStrikeoutItem2 = New DevExpress.XtraRichEdit.UI.ToggleFontDoubleStrikeoutItem()
        Me.ToggleFontSuperscriptItem2 = New DevExpress.XtraRichEdit.UI.ToggleFontSuperscriptItem()
        Me.ToggleFontSubscriptItem2 = New DevExpress.XtraRichEdit.UI.ToggleFontSubscriptItem()
        Me.FontSizeIncreaseItem2 = New DevExpress.XtraRichEdit.UI.FontSizeIncreaseItem()
        Me.FontSizeDecreaseItem2 = New DevExpress.XtraRichEdit.UI.FontSizeDecreaseItem()
        Me.ShowFontFormItem2 = New DevExpress.XtraRichEdit.UI.ShowFontFormItem()
        Me.insertPictureItem1 = New DevExpress.XtraRichEdit.UI.InsertPictureItem()
        Me.InsertFloatingPictureItem2 = New DevExpress.XtraRichEdit.UI.InsertFloatingPictureItem()
        Me.ClearFormattingItem2 = New DevExpress.XtraRichEdit.UI.ClearFormattingItem()
        Me.InsertSymbolItem2 = New DevExpress.XtraRichEdit.UI.InsertSymbolItem()
        Me.insertTextBoxItem1 = New DevExpress.XtraRichEdit.UI.InsertTextBoxItem()
        Me.ChangeStyleItem2 = New DevExpress.XtraRichEdit.UI.ChangeStyleItem()
        Me.RepositoryItemRichEditStyleEdit1 = New DevExpress.XtraRichEdit.Design.RepositoryItemRichEditStyleEdit()
        Me.showEditStyleFormItem1 = New DevExpress.XtraRichEdit.UI.ShowEditStyleFormItem()
        Me.BarButtonGroup5 = New DevExpress.XtraBars.BarButtonGroup()
        Me.DecreaseIndentItem1 = New DevExpress.XtraRichEdit.UI.DecreaseIndentItem()
        Me.IncreaseIndentItem1 = New DevExpress.XtraRichEdit.UI.IncreaseIndentItem()
        Me.ToggleShowWhitespaceItem1 = New DevExpress.XtraRichEdit.UI.ToggleShowWhitespaceItem()
        Me.BarButtonGroup6 = New DevExpress.XtraBars.BarButtonGroup()
        Me.ToggleParagraphAlignmentLeftItem1 = New DevExpress.XtraRichEdit.UI.ToggleParagraphAlignmentLeftItem()
        Me.ToggleParagraphAlignmentCenterItem1 = New DevExpress.XtraRichEdit.UI.ToggleParagraphAlignmentCenterItem()
        Me.ToggleParagraphAlignmentRightItem1 = New DevExpress.XtraRichEdit.UI.ToggleParagraphAlignmentRightItem()
        Me.ToggleParagraphAlignmentJustifyItem1 = New DevExpress.XtraRichEdit.UI.ToggleParagraphAlignmentJustifyItem()
        Me.InsertBookmarkItem1 = New DevExpress.XtraRichEdit.UI.InsertBookmarkItem()
        Me.InsertHyperlinkItem1 = New DevExpress.XtraRichEdit.UI.InsertHyperlinkItem()
        Me.InsertSymbolItem1 = New DevExpress.XtraRichEdit.UI.InsertSymbolItem()
        Me.insertTableItem1 = New DevExpress.XtraRichEdit.UI.InsertTableItem()
        Me.InsertTableRowAboveItem1 = New DevExpress.XtraRichEdit.UI.InsertTableRowAboveItem()
        Me.InsertTableRowBelowItem1 = New DevExpress.XtraRichEdit.UI.InsertTableRowBelowItem()
        Me.InsertTableColumnToLeftItem1 = New DevExpress.XtraRichEdit.UI.InsertTableColumnToLeftItem()
        Me.InsertTableColumnToRightItem1 = New DevExpress.XtraRichEdit.UI.InsertTableColumnToRightItem()
        Me.DeleteTableItem1 = New DevExpress.XtraRichEdit.UI.DeleteTableItem()
        Me.BarEditItem1 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemRichTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemRichTextEdit()
        Me.RibbonPage1 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroup1 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup2 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup3 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup9 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPage2 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroup4 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup5 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup6 = New DevExpress.XtraRichEdit.UI.TableCellSizeRibbonPageGroup()
        Me.tablepage3 = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroup8 = New DevExpress.XtraRichEdit.UI.TableRowsAndColumnsRibbonPageGroup()
        Me.SpellChecker1 = New DevExpress.XtraSpellChecker.SpellChecker(Me.components)
        Me.StandaloneBarDockControl2 = New DevExpress.XtraBars.StandaloneBarDockControl()
        Me.standaloneBarDockControl1 = New DevExpress.XtraBars.StandaloneBarDockControl()
        Me.changeParagraphBackColorItem1 = New DevExpress.XtraRichEdit.UI.ChangeParagraphBackColorItem()
        Me.ChangeFontNameItem2 = New DevExpress.XtraRichEdit.UI.ChangeFontNameItem()
        Me.changeFontBackColorItem1 = New DevExpress.XtraRichEdit.UI.ChangeFontBackColorItem()
        Me.commonBar2 = New DevExpress.XtraRichEdit.UI.CommonBar()
        Me.insertFloatingPictureItem1 = New DevExpress.XtraRichEdit.UI.InsertFloatingPictureItem()
        Me.RichEditBarController3 = New DevExpress.XtraRichEdit.UI.RichEditBarController()
        Me.paragraphBar1 = New DevExpress.XtraRichEdit.UI.ParagraphBar()
        Me.TableRowsAndColumnsRibbonPageGroup1 = New DevExpress.XtraRichEdit.UI.TableRowsAndColumnsRibbonPageGroup()
        CType(Me.RibbonControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemFontEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemRichEditFontSizeEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemRichEditStyleEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemRichTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RichEditBarController3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RichEditControl1
        '
        Me.RichEditControl1.ActiveViewType = DevExpress.XtraRichEdit.RichEditViewType.Simple
        Me.RichEditControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichEditControl1.EnableToolTips = True
        Me.RichEditControl1.Location = New System.Drawing.Point(0, 142)
        Me.RichEditControl1.MenuManager = Me.RibbonControl1
        Me.RichEditControl1.Name = "RichEditControl1"
        Me.RichEditControl1.Options.AutoCorrect.UseSpellCheckerSuggestions = True
        Me.RichEditControl1.Options.HorizontalRuler.Visibility = DevExpress.XtraRichEdit.RichEditRulerVisibility.Hidden
        Me.RichEditControl1.Options.VerticalRuler.Visibility = DevExpress.XtraRichEdit.RichEditRulerVisibility.Hidden
        Me.RichEditControl1.Size = New System.Drawing.Size(1093, 238)
        Me.RichEditControl1.SpellChecker = Me.SpellChecker1
        Me.SpellChecker1.SetSpellCheckerOptions(Me.RichEditControl1, OptionsSpelling1)
        Me.RichEditControl1.TabIndex = 1
        '
        'RibbonControl1
        '
        Me.RibbonControl1.AllowMinimizeRibbon = False
        Me.RibbonControl1.ApplicationButtonAnimationLength = 1
        Me.RibbonControl1.ExpandCollapseItem.Id = 0
        Me.RibbonControl1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.RibbonControl1.ExpandCollapseItem, Me.UndoItem2, Me.RedoItem2, Me.CutItem2, Me.CopyItem2, Me.PasteItem2, Me.ChangeFontNameItem4, Me.ChangeFontSizeItem3, Me.ChangeFontColorItem3, Me.ChangeFontBackColorItem4, Me.ToggleFontBoldItem3, Me.ToggleFontItalicItem3, Me.ToggleFontUnderlineItem3, Me.ToggleFontDoubleUnderlineItem2, Me.ToggleFontStrikeoutItem2, Me.ToggleFontDoubleStrikeoutItem2, Me.ToggleFontSuperscriptItem2, Me.ToggleFontSubscriptItem2, Me.FontSizeIncreaseItem2, Me.FontSizeDecreaseItem2, Me.ShowFontFormItem2, Me.insertPictureItem1, Me.InsertFloatingPictureItem2, Me.ClearFormattingItem2, Me.InsertSymbolItem2, Me.insertTextBoxItem1, Me.ChangeStyleItem2, Me.showEditStyleFormItem1, Me.BarButtonGroup5, Me.DecreaseIndentItem1, Me.IncreaseIndentItem1, Me.BarButtonGroup6, Me.InsertBookmarkItem1, Me.InsertHyperlinkItem1, Me.InsertSymbolItem1, Me.insertTableItem1, Me.InsertTableRowAboveItem1, Me.InsertTableRowBelowItem1, Me.InsertTableColumnToLeftItem1, Me.InsertTableColumnToRightItem1, Me.DeleteTableItem1, Me.ToggleParagraphAlignmentLeftItem1, Me.ToggleParagraphAlignmentCenterItem1, Me.ToggleParagraphAlignmentRightItem1, Me.ToggleParagraphAlignmentJustifyItem1, Me.BarEditItem1, Me.ToggleShowWhitespaceItem1})
        Me.RibbonControl1.Location = New System.Drawing.Point(0, 0)
        Me.RibbonControl1.MaxItemId = 590
        Me.RibbonControl1.MdiMergeStyle = DevExpress.XtraBars.Ribbon.RibbonMdiMergeStyle.Always
        Me.RibbonControl1.Name = "RibbonControl1"
        Me.RibbonControl1.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPage1, Me.RibbonPage2, Me.tablepage3})
        Me.RibbonControl1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemFontEdit1, Me.RepositoryItemRichEditFontSizeEdit1, Me.RepositoryItemRichEditStyleEdit1, Me.RepositoryItemRichTextEdit1})
        Me.RibbonControl1.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonControlStyle.MacOffice
        Me.RibbonControl1.ShowApplicationButton = DevExpress.Utils.DefaultBoolean.[False]
        Me.RibbonControl1.ShowCategoryInCaption = False
        Me.RibbonControl1.ShowExpandCollapseButton = DevExpress.Utils.DefaultBoolean.[False]
        Me.RibbonControl1.ShowFullScreenButton = DevExpress.Utils.DefaultBoolean.[False]
        Me.RibbonControl1.ShowToolbarCustomizeItem = False
        Me.RibbonControl1.Size = New System.Drawing.Size(1093, 142)
        Me.RibbonControl1.Toolbar.ShowCustomizeItem = False
        Me.RibbonControl1.ToolbarLocation = DevExpress.XtraBars.Ribbon.RibbonQuickAccessToolbarLocation.Above
        '
        'UndoItem2
        '
        Me.UndoItem2.Id = 7
        Me.UndoItem2.Name = "UndoItem2"
        '
        'RedoItem2
        '
        Me.RedoItem2.Id = 8
        Me.RedoItem2.Name = "RedoItem2"
        Me.RedoItem2.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'CutItem2
        '
        Me.CutItem2.Id = 9
        Me.CutItem2.Name = "CutItem2"
        '
        'CopyItem2
        '
        Me.CopyItem2.Id = 10
        Me.CopyItem2.Name = "CopyItem2"
        '
        'PasteItem2
        '
        Me.PasteItem2.Id = 11
        Me.PasteItem2.Name = "PasteItem2"
        '
        'ChangeFontNameItem4
        '
        Me.ChangeFontNameItem4.Edit = Me.RepositoryItemFontEdit1
        Me.ChangeFontNameItem4.Id = 12
        Me.ChangeFontNameItem4.Name = "ChangeFontNameItem4"
        Me.ChangeFontNameItem4.Width = 100
        '
        'RepositoryItemFontEdit1
        '
        Me.RepositoryItemFontEdit1.AutoHeight = False
        Me.RepositoryItemFontEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemFontEdit1.Name = "RepositoryItemFontEdit1"
        '
        'ChangeFontSizeItem3
        '
        Me.ChangeFontSizeItem3.Edit = Me.RepositoryItemRichEditFontSizeEdit1
        Me.ChangeFontSizeItem3.Id = 13
        Me.ChangeFontSizeItem3.Name = "ChangeFontSizeItem3"
        '
        'RepositoryItemRichEditFontSizeEdit1
        '
        Me.RepositoryItemRichEditFontSizeEdit1.AutoHeight = False
        Me.RepositoryItemRichEditFontSizeEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemRichEditFontSizeEdit1.Control = Me.RichEditControl1
        Me.RepositoryItemRichEditFontSizeEdit1.Name = "RepositoryItemRichEditFontSizeEdit1"
        '
        'ChangeFontColorItem3
        '
        Me.ChangeFontColorItem3.Id = 14
        Me.ChangeFontColorItem3.Name = "ChangeFontColorItem3"
        '
        'ChangeFontBackColorItem4
        '
        Me.ChangeFontBackColorItem4.Id = 15
        Me.ChangeFontBackColorItem4.Name = "ChangeFontBackColorItem4"
        '
        'ToggleFontBoldItem3
        '
        Me.ToggleFontBoldItem3.Id = 16
        Me.ToggleFontBoldItem3.Name = "ToggleFontBoldItem3"
        '
        'ToggleFontItalicItem3
        '
        Me.ToggleFontItalicItem3.Id = 17
        Me.ToggleFontItalicItem3.Name = "ToggleFontItalicItem3"
        '
        'ToggleFontUnderlineItem3
        '
        Me.ToggleFontUnderlineItem3.Id = 18
        Me.ToggleFontUnderlineItem3.Name = "ToggleFontUnderlineItem3"
        '
        'ToggleFontDoubleUnderlineItem2
        '
        Me.ToggleFontDoubleUnderlineItem2.Id = 19
        Me.ToggleFontDoubleUnderlineItem2.Name = "ToggleFontDoubleUnderlineItem2"
        '
        'ToggleFontStrikeoutItem2
        '
        Me.ToggleFontStrikeoutItem2.Id = 20
        Me.ToggleFontStrikeoutItem2.Name = "ToggleFontStrikeoutItem2"
        '
        'ToggleFontDoubleStrikeoutItem2
        '
        Me.ToggleFontDoubleStrikeoutItem2.Id = 21
        Me.ToggleFontDoubleStrikeoutItem2.Name = "ToggleFontDoubleStrikeoutItem2"
        '
        'ToggleFontSuperscriptItem2
        '
        Me.ToggleFontSuperscriptItem2.Id = 22
        Me.ToggleFontSuperscriptItem2.Name = "ToggleFontSuperscriptItem2"
        '
        'ToggleFontSubscriptItem2
        '
        Me.ToggleFontSubscriptItem2.Id = 23
        Me.ToggleFontSubscriptItem2.Name = "ToggleFontSubscriptItem2"
        '
        'FontSizeIncreaseItem2
        '
        Me.FontSizeIncreaseItem2.Id = 24
        Me.FontSizeIncreaseItem2.Name = "FontSizeIncreaseItem2"
        '
        'FontSizeDecreaseItem2
        '
        Me.FontSizeDecreaseItem2.Id = 25
        Me.FontSizeDecreaseItem2.Name = "FontSizeDecreaseItem2"
        '
        'ShowFontFormItem2
        '
        Me.ShowFontFormItem2.Id = 26
        Me.ShowFontFormItem2.Name = "ShowFontFormItem2"
        '
        'insertPictureItem1
        '
        Me.insertPictureItem1.Caption = "Picture"
        Me.insertPictureItem1.Id = 121
        Me.insertPictureItem1.Name = "insertPictureItem1"
        '
        'InsertFloatingPictureItem2
        '
        Me.InsertFloatingPictureItem2.Caption = "Floating Picture"
        Me.InsertFloatingPictureItem2.Id = 30
        Me.InsertFloatingPictureItem2.Name = "InsertFloatingPictureItem2"
        Me.InsertFloatingPictureItem2.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'ClearFormattingItem2
        '
        Me.ClearFormattingItem2.Id = 29
        Me.ClearFormattingItem2.Name = "ClearFormattingItem2"
        '
        'InsertSymbolItem2
        '
        Me.InsertSymbolItem2.Id = 28
        Me.InsertSymbolItem2.Name = "InsertSymbolItem2"
        '
        'insertTextBoxItem1
        '
        Me.insertTextBoxItem1.Id = 31
        Me.insertTextBoxItem1.Name = "insertTextBoxItem1"
        '
        'ChangeStyleItem2
        '
        Me.ChangeStyleItem2.Edit = Me.RepositoryItemRichEditStyleEdit1
        Me.ChangeStyleItem2.Id = 32
        Me.ChangeStyleItem2.Name = "ChangeStyleItem2"
        '
        'RepositoryItemRichEditStyleEdit1
        '
        Me.RepositoryItemRichEditStyleEdit1.AutoHeight = False
        Me.RepositoryItemRichEditStyleEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemRichEditStyleEdit1.Control = Me.RichEditControl1
        Me.RepositoryItemRichEditStyleEdit1.Name = "RepositoryItemRichEditStyleEdit1"
        '
        'showEditStyleFormItem1
        '
        Me.showEditStyleFormItem1.Id = 33
        Me.showEditStyleFormItem1.Name = "showEditStyleFormItem1"
        '
        'BarButtonGroup5
        '
        Me.BarButtonGroup5.Id = 442
        Me.BarButtonGroup5.ItemLinks.Add(Me.DecreaseIndentItem1)
        Me.BarButtonGroup5.ItemLinks.Add(Me.IncreaseIndentItem1)
        Me.BarButtonGroup5.ItemLinks.Add(Me.ToggleShowWhitespaceItem1)
        Me.BarButtonGroup5.Name = "BarButtonGroup5"
        Me.BarButtonGroup5.Tag = "{4747D5AB-2BEB-4ea6-9A1D-8E4FB36F1B40}"
        '
        'DecreaseIndentItem1
        '
        Me.DecreaseIndentItem1.Id = 480
        Me.DecreaseIndentItem1.Name = "DecreaseIndentItem1"
        '
        'IncreaseIndentItem1
        '
        Me.IncreaseIndentItem1.Id = 481
        Me.IncreaseIndentItem1.Name = "IncreaseIndentItem1"
        '
        'ToggleShowWhitespaceItem1
        '
        Me.ToggleShowWhitespaceItem1.Id = 482
        Me.ToggleShowWhitespaceItem1.Name = "ToggleShowWhitespaceItem1"
        '
        'BarButtonGroup6
        '
        Me.BarButtonGroup6.Id = 443
        Me.BarButtonGroup6.ItemLinks.Add(Me.ToggleParagraphAlignmentLeftItem1)
        Me.BarButtonGroup6.ItemLinks.Add(Me.ToggleParagraphAlignmentCenterItem1)
        Me.BarButtonGroup6.ItemLinks.Add(Me.ToggleParagraphAlignmentRightItem1)
        Me.BarButtonGroup6.ItemLinks.Add(Me.ToggleParagraphAlignmentJustifyItem1)
        Me.BarButtonGroup6.Name = "BarButtonGroup6"
        Me.BarButtonGroup6.Tag = "{8E89E775-996E-49a0-AADA-DE338E34732E}"
        '
        'ToggleParagraphAlignmentLeftItem1
        '
        Me.ToggleParagraphAlignmentLeftItem1.Id = 483
        Me.ToggleParagraphAlignmentLeftItem1.Name = "ToggleParagraphAlignmentLeftItem1"
        '
        'ToggleParagraphAlignmentCenterItem1
        '
        Me.ToggleParagraphAlignmentCenterItem1.Id = 484
        Me.ToggleParagraphAlignmentCenterItem1.Name = "ToggleParagraphAlignmentCenterItem1"
        '
        'ToggleParagraphAlignmentRightItem1
        '
        Me.ToggleParagraphAlignmentRightItem1.Id = 485
        Me.ToggleParagraphAlignmentRightItem1.Name = "ToggleParagraphAlignmentRightItem1"
        '
        'ToggleParagraphAlignmentJustifyItem1
        '
        Me.ToggleParagraphAlignmentJustifyItem1.Id = 486
        Me.ToggleParagraphAlignmentJustifyItem1.Name = "ToggleParagraphAlignmentJustifyItem1"
        '
        'InsertBookmarkItem1
        '
        Me.InsertBookmarkItem1.Id = 504
        Me.InsertBookmarkItem1.Name = "InsertBookmarkItem1"
        '
        'InsertHyperlinkItem1
        '
        Me.InsertHyperlinkItem1.Id = 505
        Me.InsertHyperlinkItem1.Name = "InsertHyperlinkItem1"
        '
        'InsertSymbolItem1
        '
        Me.InsertSymbolItem1.Glyph = CType(resources.GetObject("InsertSymbolItem1.Glyph"), System.Drawing.Image)
        Me.InsertSymbolItem1.Id = 511
        Me.InsertSymbolItem1.LargeGlyph = CType(resources.GetObject("InsertSymbolItem1.LargeGlyph"), System.Drawing.Image)
        Me.InsertSymbolItem1.Name = "InsertSymbolItem1"
        '
        'insertTableItem1
        '
        Me.insertTableItem1.Id = 34
        Me.insertTableItem1.Name = "insertTableItem1"
        '
        'InsertTableRowAboveItem1
        '
        Me.InsertTableRowAboveItem1.Id = 586
        Me.InsertTableRowAboveItem1.Name = "InsertTableRowAboveItem1"
        '
        'InsertTableRowBelowItem1
        '
        Me.InsertTableRowBelowItem1.Id = 587
        Me.InsertTableRowBelowItem1.Name = "InsertTableRowBelowItem1"
        '
        'InsertTableColumnToLeftItem1
        '
        Me.InsertTableColumnToLeftItem1.Id = 588
        Me.InsertTableColumnToLeftItem1.Name = "InsertTableColumnToLeftItem1"
        '
        'InsertTableColumnToRightItem1
        '
        Me.InsertTableColumnToRightItem1.Id = 589
        Me.InsertTableColumnToRightItem1.Name = "InsertTableColumnToRightItem1"
        '
        'DeleteTableItem1
        '
        Me.DeleteTableItem1.Id = 585
        Me.DeleteTableItem1.Name = "DeleteTableItem1"
        '
        'BarEditItem1
        '
        Me.BarEditItem1.Edit = Me.RepositoryItemRichTextEdit1
        Me.BarEditItem1.Id = 1
        Me.BarEditItem1.Name = "BarEditItem1"
        '
        'RepositoryItemRichTextEdit1
        '
        Me.RepositoryItemRichTextEdit1.Name = "RepositoryItemRichTextEdit1"
        Me.RepositoryItemRichTextEdit1.ShowCaretInReadOnly = False
        '
        'RibbonPage1
        '
        Me.RibbonPage1.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup1, Me.RibbonPageGroup2, Me.RibbonPageGroup3, Me.RibbonPageGroup9})
        Me.RibbonPage1.Name = "RibbonPage1"
        Me.RibbonPage1.Text = "Home"
        '
        'RibbonPageGroup1
        '
        Me.RibbonPageGroup1.ItemLinks.Add(Me.ChangeFontNameItem4)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.ChangeFontSizeItem3)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.ChangeFontColorItem3)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.ChangeFontBackColorItem4)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.ToggleFontBoldItem3)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.ToggleFontItalicItem3)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.ToggleFontUnderlineItem3)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.ToggleFontDoubleUnderlineItem2)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.ToggleFontStrikeoutItem2)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.ToggleFontDoubleStrikeoutItem2)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.ClearFormattingItem2)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.ToggleFontSuperscriptItem2)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.ToggleFontSubscriptItem2)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.FontSizeIncreaseItem2)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.FontSizeDecreaseItem2)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.ShowFontFormItem2)
        Me.RibbonPageGroup1.Name = "RibbonPageGroup1"
        Me.RibbonPageGroup1.Text = "Font"
        '
        'RibbonPageGroup2
        '
        Me.RibbonPageGroup2.ItemLinks.Add(Me.insertTableItem1)
        Me.RibbonPageGroup2.ItemLinks.Add(Me.insertPictureItem1)
        Me.RibbonPageGroup2.Name = "RibbonPageGroup2"
        Me.RibbonPageGroup2.Text = "Insert"
        '
        'RibbonPageGroup3
        '
        Me.RibbonPageGroup3.ItemLinks.Add(Me.ChangeStyleItem2)
        Me.RibbonPageGroup3.ItemLinks.Add(Me.showEditStyleFormItem1)
        Me.RibbonPageGroup3.Name = "RibbonPageGroup3"
        Me.RibbonPageGroup3.Text = "Styles"
        '
        'RibbonPageGroup9
        '
        Me.RibbonPageGroup9.ItemLinks.Add(Me.BarButtonGroup5)
        Me.RibbonPageGroup9.ItemLinks.Add(Me.BarButtonGroup6)
        Me.RibbonPageGroup9.Name = "RibbonPageGroup9"
        Me.RibbonPageGroup9.Text = "Paragraph"
        '
        'RibbonPage2
        '
        Me.RibbonPage2.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup4, Me.RibbonPageGroup5, Me.RibbonPageGroup6})
        Me.RibbonPage2.Name = "RibbonPage2"
        Me.RibbonPage2.Text = "Insert"
        '
        'RibbonPageGroup4
        '
        Me.RibbonPageGroup4.ItemLinks.Add(Me.insertTableItem1)
        Me.RibbonPageGroup4.Name = "RibbonPageGroup4"
        Me.RibbonPageGroup4.Text = "Table"
        '
        'RibbonPageGroup5
        '
        Me.RibbonPageGroup5.ItemLinks.Add(Me.insertPictureItem1)
        Me.RibbonPageGroup5.ItemLinks.Add(Me.InsertFloatingPictureItem2)
        Me.RibbonPageGroup5.Name = "RibbonPageGroup5"
        Me.RibbonPageGroup5.Text = "Picture"
        '
        'RibbonPageGroup6
        '
        Me.RibbonPageGroup6.ItemLinks.Add(Me.InsertBookmarkItem1)
        Me.RibbonPageGroup6.ItemLinks.Add(Me.InsertHyperlinkItem1)
        Me.RibbonPageGroup6.Name = "RibbonPageGroup6"
        Me.RibbonPageGroup6.Text = "Links"
        '
        'tablepage3
        '
        Me.tablepage3.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup8})
        Me.tablepage3.Name = "tablepage3"
        Me.tablepage3.Text = "Table"
        '
        'RibbonPageGroup8
        '
        Me.RibbonPageGroup8.ItemLinks.Add(Me.DeleteTableItem1)
        Me.RibbonPageGroup8.ItemLinks.Add(Me.InsertTableRowAboveItem1)
        Me.RibbonPageGroup8.ItemLinks.Add(Me.InsertTableRowBelowItem1)
        Me.RibbonPageGroup8.ItemLinks.Add(Me.InsertTableColumnToLeftItem1)
        Me.RibbonPageGroup8.ItemLinks.Add(Me.InsertTableColumnToRightItem1)
        Me.RibbonPageGroup8.Name = "RibbonPageGroup8"
        Me.RibbonPageGroup8.Text = "Table"
        '
        'SpellChecker1
        '
        Me.SpellChecker1.Culture = New System.Globalization.CultureInfo("en-CA")
        Me.SpellChecker1.LoadOnDemand = True
        Me.SpellChecker1.ParentContainer = Nothing
        Me.SpellChecker1.SpellCheckMode = DevExpress.XtraSpellChecker.SpellCheckMode.OnDemand
        '
        'StandaloneBarDockControl2
        '
        Me.StandaloneBarDockControl2.AutoSize = True
        Me.StandaloneBarDockControl2.CausesValidation = False
        Me.StandaloneBarDockControl2.Dock = System.Windows.Forms.DockStyle.Top
        Me.StandaloneBarDockControl2.Location = New System.Drawing.Point(0, 142)
        Me.StandaloneBarDockControl2.Name = "StandaloneBarDockControl2"
        Me.StandaloneBarDockControl2.Size = New System.Drawing.Size(1093, 0)
        Me.StandaloneBarDockControl2.Text = "StandaloneBarDockControl2"
        '
        'standaloneBarDockControl1
        '
        Me.standaloneBarDockControl1.AutoSize = True
        Me.standaloneBarDockControl1.CausesValidation = False
        Me.standaloneBarDockControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.standaloneBarDockControl1.Location = New System.Drawing.Point(0, 142)
        Me.standaloneBarDockControl1.Name = "standaloneBarDockControl1"
        Me.standaloneBarDockControl1.Size = New System.Drawing.Size(1093, 0)
        Me.standaloneBarDockControl1.Text = "standaloneBarDockControl1"
        '
        'changeParagraphBackColorItem1
        '
        Me.changeParagraphBackColorItem1.Caption = "Shading"
        Me.changeParagraphBackColorItem1.Id = 48
        Me.changeParagraphBackColorItem1.Name = "changeParagraphBackColorItem1"
        ToolTipTitleItem1.Text = "Shading"
        ToolTipItem1.Text = "Change the background behind the selected paragraph."
        SuperToolTip1.Items.Add(ToolTipTitleItem1)
        SuperToolTip1.Items.Add(ToolTipItem1)
        Me.changeParagraphBackColorItem1.SuperTip = SuperToolTip1
        '
        'ChangeFontNameItem2
        '
        Me.ChangeFontNameItem2.Edit = Nothing
        Me.ChangeFontNameItem2.Id = 0
        Me.ChangeFontNameItem2.Name = "ChangeFontNameItem2"
        '
        'changeFontBackColorItem1
        '
        Me.changeFontBackColorItem1.Enabled = False
        Me.changeFontBackColorItem1.Id = 3
        Me.changeFontBackColorItem1.Name = "changeFontBackColorItem1"
        '
        'commonBar2
        '
        Me.commonBar2.BarName = ""
        Me.commonBar2.Control = Nothing
        Me.commonBar2.DockCol = 0
        Me.commonBar2.DockRow = 0
        Me.commonBar2.DockStyle = DevExpress.XtraBars.BarDockStyle.Standalone
        Me.commonBar2.FloatLocation = New System.Drawing.Point(0, 189)
        Me.commonBar2.Text = ""
        '
        'insertFloatingPictureItem1
        '
        Me.insertFloatingPictureItem1.Id = 66
        Me.insertFloatingPictureItem1.Name = "insertFloatingPictureItem1"
        '
        'RichEditBarController3
        '
        Me.RichEditBarController3.BarItems.Add(Me.UndoItem2)
        Me.RichEditBarController3.BarItems.Add(Me.RedoItem2)
        Me.RichEditBarController3.BarItems.Add(Me.CutItem2)
        Me.RichEditBarController3.BarItems.Add(Me.CopyItem2)
        Me.RichEditBarController3.BarItems.Add(Me.PasteItem2)
        Me.RichEditBarController3.BarItems.Add(Me.ChangeFontNameItem4)
        Me.RichEditBarController3.BarItems.Add(Me.ChangeFontSizeItem3)
        Me.RichEditBarController3.BarItems.Add(Me.ChangeFontColorItem3)
        Me.RichEditBarController3.BarItems.Add(Me.ChangeFontBackColorItem4)
        Me.RichEditBarController3.BarItems.Add(Me.ToggleFontBoldItem3)
        Me.RichEditBarController3.BarItems.Add(Me.ToggleFontItalicItem3)
        Me.RichEditBarController3.BarItems.Add(Me.ToggleFontUnderlineItem3)
        Me.RichEditBarController3.BarItems.Add(Me.ToggleFontDoubleUnderlineItem2)
        Me.RichEditBarController3.BarItems.Add(Me.ToggleFontStrikeoutItem2)
        Me.RichEditBarController3.BarItems.Add(Me.ToggleFontDoubleStrikeoutItem2)
        Me.RichEditBarController3.BarItems.Add(Me.ToggleFontSuperscriptItem2)
        Me.RichEditBarController3.BarItems.Add(Me.ToggleFontSubscriptItem2)
        Me.RichEditBarController3.BarItems.Add(Me.FontSizeIncreaseItem2)
        Me.RichEditBarController3.BarItems.Add(Me.FontSizeDecreaseItem2)
        Me.RichEditBarController3.BarItems.Add(Me.DecreaseIndentItem1)
        Me.RichEditBarController3.BarItems.Add(Me.IncreaseIndentItem1)
        Me.RichEditBarController3.BarItems.Add(Me.ToggleShowWhitespaceItem1)
        Me.RichEditBarController3.BarItems.Add(Me.ShowFontFormItem2)
        Me.RichEditBarController3.BarItems.Add(Me.insertPictureItem1)
        Me.RichEditBarController3.BarItems.Add(Me.InsertFloatingPictureItem2)
        Me.RichEditBarController3.BarItems.Add(Me.InsertSymbolItem2)
        Me.RichEditBarController3.BarItems.Add(Me.insertTextBoxItem1)
        Me.RichEditBarController3.BarItems.Add(Me.insertTextBoxItem1)
        Me.RichEditBarController3.BarItems.Add(Me.InsertBookmarkItem1)
        Me.RichEditBarController3.BarItems.Add(Me.InsertHyperlinkItem1)
        Me.RichEditBarController3.BarItems.Add(Me.insertTableItem1)
        Me.RichEditBarController3.BarItems.Add(Me.DeleteTableItem1)
        Me.RichEditBarController3.BarItems.Add(Me.InsertTableRowAboveItem1)
        Me.RichEditBarController3.BarItems.Add(Me.InsertTableRowBelowItem1)
        Me.RichEditBarController3.BarItems.Add(Me.InsertTableColumnToLeftItem1)
        Me.RichEditBarController3.BarItems.Add(Me.InsertTableColumnToRightItem1)
        Me.RichEditBarController3.BarItems.Add(Me.ToggleParagraphAlignmentLeftItem1)
        Me.RichEditBarController3.BarItems.Add(Me.ToggleParagraphAlignmentCenterItem1)
        Me.RichEditBarController3.BarItems.Add(Me.ToggleParagraphAlignmentRightItem1)
        Me.RichEditBarController3.BarItems.Add(Me.ToggleParagraphAlignmentJustifyItem1)
        Me.RichEditBarController3.BarItems.Add(Me.ClearFormattingItem2)
        Me.RichEditBarController3.BarItems.Add(Me.ChangeStyleItem2)
        Me.RichEditBarController3.BarItems.Add(Me.showEditStyleFormItem1)
        Me.RichEditBarController3.Control = Me.RichEditControl1
        '
        'paragraphBar1
        '
        Me.paragraphBar1.BarName = ""
        Me.paragraphBar1.Control = Me.RichEditControl1
        Me.paragraphBar1.DockCol = 0
        Me.paragraphBar1.DockRow = 0
        Me.paragraphBar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.paragraphBar1.Text = ""
        '
        'TableRowsAndColumnsRibbonPageGroup1
        '
        Me.TableRowsAndColumnsRibbonPageGroup1.ItemLinks.Add(Me.DeleteTableItem1)
        Me.TableRowsAndColumnsRibbonPageGroup1.ItemLinks.Add(Me.InsertTableRowAboveItem1)
        Me.TableRowsAndColumnsRibbonPageGroup1.ItemLinks.Add(Me.InsertTableRowBelowItem1)
        Me.TableRowsAndColumnsRibbonPageGroup1.ItemLinks.Add(Me.InsertTableColumnToLeftItem1)
        Me.TableRowsAndColumnsRibbonPageGroup1.ItemLinks.Add(Me.InsertTableColumnToRightItem1)
        Me.TableRowsAndColumnsRibbonPageGroup1.Name = "TableRowsAndColumnsRibbonPageGroup1"
        Me.TableRowsAndColumnsRibbonPageGroup1.Text = ""
        '
        'HtmlDevXRichEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.RichEditControl1)
        Me.Controls.Add(Me.StandaloneBarDockControl2)
        Me.Controls.Add(Me.standaloneBarDockControl1)
        Me.Controls.Add(Me.RibbonControl1)
        Me.Name = "HtmlDevXRichEditor"
        Me.Size = New System.Drawing.Size(1093, 380)
        CType(Me.RibbonControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemFontEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemRichEditFontSizeEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemRichEditStyleEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemRichTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RichEditBarController3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RichEditControl1 As DevExpress.XtraRichEdit.RichEditControl
    Friend WithEvents SpellChecker1 As DevExpress.XtraSpellChecker.SpellChecker
    Private WithEvents standaloneBarDockControl1 As DevExpress.XtraBars.StandaloneBarDockControl
    Private WithEvents changeParagraphBackColorItem1 As DevExpress.XtraRichEdit.UI.ChangeParagraphBackColorItem
    Private WithEvents ChangeFontNameItem2 As DevExpress.XtraRichEdit.UI.ChangeFontNameItem
    Private WithEvents changeFontBackColorItem1 As DevExpress.XtraRichEdit.UI.ChangeFontBackColorItem
    Private WithEvents commonBar2 As DevExpress.XtraRichEdit.UI.CommonBar
    Private WithEvents StandaloneBarDockControl2 As DevExpress.XtraBars.StandaloneBarDockControl
    Private WithEvents insertPictureItem1 As DevExpress.XtraRichEdit.UI.InsertPictureItem
    Private WithEvents insertFloatingPictureItem1 As DevExpress.XtraRichEdit.UI.InsertFloatingPictureItem
    Private WithEvents InsertFloatingPictureItem2 As DevExpress.XtraRichEdit.UI.InsertFloatingPictureItem
    Private WithEvents RichEditBarController3 As DevExpress.XtraRichEdit.UI.RichEditBarController
    Private WithEvents UndoItem2 As DevExpress.XtraRichEdit.UI.UndoItem
    Private WithEvents RedoItem2 As DevExpress.XtraRichEdit.UI.RedoItem
    Private WithEvents CutItem2 As DevExpress.XtraRichEdit.UI.CutItem
    Private WithEvents CopyItem2 As DevExpress.XtraRichEdit.UI.CopyItem
    Private WithEvents PasteItem2 As DevExpress.XtraRichEdit.UI.PasteItem
    Private WithEvents ChangeFontNameItem4 As DevExpress.XtraRichEdit.UI.ChangeFontNameItem
    Private WithEvents ChangeFontSizeItem3 As DevExpress.XtraRichEdit.UI.ChangeFontSizeItem
    Private WithEvents ChangeFontColorItem3 As DevExpress.XtraRichEdit.UI.ChangeFontColorItem
    Private WithEvents ChangeFontBackColorItem4 As DevExpress.XtraRichEdit.UI.ChangeFontBackColorItem
    Private WithEvents ToggleFontBoldItem3 As DevExpress.XtraRichEdit.UI.ToggleFontBoldItem
    Private WithEvents ToggleFontItalicItem3 As DevExpress.XtraRichEdit.UI.ToggleFontItalicItem
    Private WithEvents ToggleFontUnderlineItem3 As DevExpress.XtraRichEdit.UI.ToggleFontUnderlineItem
    Private WithEvents ToggleFontDoubleUnderlineItem2 As DevExpress.XtraRichEdit.UI.ToggleFontDoubleUnderlineItem
    Private WithEvents ToggleFontStrikeoutItem2 As DevExpress.XtraRichEdit.UI.ToggleFontStrikeoutItem
    Private WithEvents ToggleFontDoubleStrikeoutItem2 As DevExpress.XtraRichEdit.UI.ToggleFontDoubleStrikeoutItem
    Private WithEvents ToggleFontSuperscriptItem2 As DevExpress.XtraRichEdit.UI.ToggleFontSuperscriptItem
    Private WithEvents ToggleFontSubscriptItem2 As DevExpress.XtraRichEdit.UI.ToggleFontSubscriptItem
    Private WithEvents FontSizeIncreaseItem2 As DevExpress.XtraRichEdit.UI.FontSizeIncreaseItem
    Private WithEvents FontSizeDecreaseItem2 As DevExpress.XtraRichEdit.UI.FontSizeDecreaseItem
    Private WithEvents ShowFontFormItem2 As DevExpress.XtraRichEdit.UI.ShowFontFormItem
    Private WithEvents InsertSymbolItem2 As DevExpress.XtraRichEdit.UI.InsertSymbolItem
    Private WithEvents insertTextBoxItem1 As DevExpress.XtraRichEdit.UI.InsertTextBoxItem
    Private WithEvents ClearFormattingItem2 As DevExpress.XtraRichEdit.UI.ClearFormattingItem
    Private WithEvents ChangeStyleItem2 As DevExpress.XtraRichEdit.UI.ChangeStyleItem
    Private WithEvents showEditStyleFormItem1 As DevExpress.XtraRichEdit.UI.ShowEditStyleFormItem
    Friend WithEvents BarButtonGroup5 As DevExpress.XtraBars.BarButtonGroup
    Friend WithEvents DecreaseIndentItem1 As DevExpress.XtraRichEdit.UI.DecreaseIndentItem
    Friend WithEvents IncreaseIndentItem1 As DevExpress.XtraRichEdit.UI.IncreaseIndentItem
    Friend WithEvents ToggleShowWhitespaceItem1 As DevExpress.XtraRichEdit.UI.ToggleShowWhitespaceItem
    Friend WithEvents BarButtonGroup6 As DevExpress.XtraBars.BarButtonGroup
    Friend WithEvents InsertBookmarkItem1 As DevExpress.XtraRichEdit.UI.InsertBookmarkItem
    Friend WithEvents InsertHyperlinkItem1 As DevExpress.XtraRichEdit.UI.InsertHyperlinkItem
    Friend WithEvents DeleteTableItem1 As DevExpress.XtraRichEdit.UI.DeleteTableItem
    Private WithEvents insertTableItem1 As DevExpress.XtraRichEdit.UI.InsertTableItem
    Friend WithEvents InsertTableRowAboveItem1 As DevExpress.XtraRichEdit.UI.InsertTableRowAboveItem
    Friend WithEvents InsertTableRowBelowItem1 As DevExpress.XtraRichEdit.UI.InsertTableRowBelowItem
    Friend WithEvents InsertTableColumnToLeftItem1 As DevExpress.XtraRichEdit.UI.InsertTableColumnToLeftItem
    Friend WithEvents InsertTableColumnToRightItem1 As DevExpress.XtraRichEdit.UI.InsertTableColumnToRightItem
    Friend WithEvents ToggleParagraphAlignmentLeftItem1 As DevExpress.XtraRichEdit.UI.ToggleParagraphAlignmentLeftItem
    Friend WithEvents ToggleParagraphAlignmentCenterItem1 As DevExpress.XtraRichEdit.UI.ToggleParagraphAlignmentCenterItem
    Friend WithEvents ToggleParagraphAlignmentRightItem1 As DevExpress.XtraRichEdit.UI.ToggleParagraphAlignmentRightItem
    Friend WithEvents ToggleParagraphAlignmentJustifyItem1 As DevExpress.XtraRichEdit.UI.ToggleParagraphAlignmentJustifyItem
    Friend WithEvents InsertSymbolItem1 As DevExpress.XtraRichEdit.UI.InsertSymbolItem
    Private WithEvents paragraphBar1 As DevExpress.XtraRichEdit.UI.ParagraphBar
    Friend WithEvents RepositoryItemFontEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemFontEdit
    Friend WithEvents RepositoryItemRichEditFontSizeEdit1 As DevExpress.XtraRichEdit.Design.RepositoryItemRichEditFontSizeEdit
    Friend WithEvents RepositoryItemRichEditStyleEdit1 As DevExpress.XtraRichEdit.Design.RepositoryItemRichEditStyleEdit
    Friend WithEvents RibbonControl1 As DevExpress.XtraBars.Ribbon.RibbonControl
    Friend WithEvents RibbonPage1 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup1 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPageGroup2 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPageGroup3 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPage2 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup4 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPageGroup5 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPageGroup6 As DevExpress.XtraRichEdit.UI.TableCellSizeRibbonPageGroup
    Friend WithEvents BarEditItem1 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemRichTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemRichTextEdit
    Friend WithEvents tablepage3 As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup8 As DevExpress.XtraRichEdit.UI.TableRowsAndColumnsRibbonPageGroup
    Friend WithEvents TableRowsAndColumnsRibbonPageGroup1 As DevExpress.XtraRichEdit.UI.TableRowsAndColumnsRibbonPageGroup
    Friend WithEvents RibbonPageGroup9 As DevExpress.XtraBars.Ribbon.RibbonPageGroup

End Class
