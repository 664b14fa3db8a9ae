// Stand-in for DevExpress.XtraRichEdit (RichEditControl, its Document API, HTML export options, bar items and
// controller), DevExpress.Office (IUriProvider, OfficeImage) and XtraRichEdit.Design repository items
// (DevExpress 13.2). The control is a RichTextBox: HTML set on it is kept and shown as its text; reading HTML
// back gives the HTML as set while the text is unchanged, else the edited text as escaped paragraphs. The bar
// items run the matching RichTextBox command (undo, clipboard, bold/italic/underline/strikeout, alignment).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Net;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using DevExpress.Office.Services;
using DevExpress.Office.Utils;
using DevExpress.XtraBars;
using DevExpress.XtraRichEdit.API.Native;
using DevExpress.XtraRichEdit.Export;

namespace DevExpress.Office.Services
{
    public interface IUriProvider
    {
        string CreateCssUri(string rootUri, string styleText, string relativeUri);
        string CreateImageUri(string rootUri, OfficeImage image, string relativeUri);
    }
}

namespace DevExpress.Office.Utils
{
    public enum OfficeImageFormat { None, Bmp, Emf, Exif, Gif, Icon, Jpeg, MemoryBmp, Png, Tiff, Wmf }

    public class OfficeImage
    {
        public OfficeImage(Image image, string uri) { NativeImage = image; Uri = uri; }
        public Image NativeImage { get; }
        public string Uri { get; }
        public bool IsLoaded => NativeImage != null;

        public byte[] GetImageBytesSafe(OfficeImageFormat format)
        {
            if (NativeImage == null) return new byte[0];
            using (var ms = new MemoryStream())
            {
                NativeImage.Save(ms, format == OfficeImageFormat.Jpeg ? System.Drawing.Imaging.ImageFormat.Jpeg : System.Drawing.Imaging.ImageFormat.Png);
                return ms.ToArray();
            }
        }
    }
}

namespace DevExpress.XtraRichEdit.Export.Html
{
    public enum CssPropertiesExportType { Style, Link, Inline }
}

namespace DevExpress.XtraRichEdit.Export
{
    public class HtmlDocumentExporterOptions
    {
        public Html.CssPropertiesExportType CssPropertiesExportType { get; set; }
        public bool EmbedImages { get; set; }
    }
}

namespace DevExpress.XtraRichEdit.API.Native
{
    public class DocumentPosition { internal DocumentPosition(int pos) { ToInt = pos; } public int ToInt { get; } }
    public class DocumentRange { internal DocumentRange(int start, int length) { Start = new DocumentPosition(start); Length = length; } public DocumentPosition Start { get; } public int Length { get; } }

    public class DocumentImage { internal DocumentImage(OfficeImage image) { Image = image; } public OfficeImage Image { get; } }
    public class DocumentImageCollection : List<DocumentImage> { }

    public class CharacterProperties
    {
        private readonly RichEditControl _owner;
        internal CharacterProperties(RichEditControl owner) { _owner = owner; }
        public string FontName { get => _owner.Font.Name; set { if (!string.IsNullOrEmpty(value)) _owner.Font = new Font(value, _owner.Font.Size); } }
        public float? FontSize { get => _owner.Font.Size; set { if (value > 0) _owner.Font = new Font(_owner.Font.FontFamily, value.Value); } }
    }

    public class Document
    {
        private readonly RichEditControl _owner;
        internal Document(RichEditControl owner) { _owner = owner; DefaultCharacterProperties = new CharacterProperties(owner); }

        public CharacterProperties DefaultCharacterProperties { get; }
        public string Text { get => _owner.Text; set => _owner.Text = value; }
        public string HtmlText { get => GetHtmlText(Range, null, null); set => _owner.HtmlText = value; }
        public DocumentRange Range => new DocumentRange(0, _owner.TextLength);
        public DocumentPosition CaretPosition => new DocumentPosition(_owner.SelectionStart);
        // A RichTextBox holds no embedded pictures here: the collection is empty.
        public DocumentImageCollection Images { get; } = new DocumentImageCollection();

        public void InsertText(DocumentPosition pos, string text) { _owner.SelectionStart = pos?.ToInt ?? 0; _owner.SelectionLength = 0; _owner.SelectedText = text ?? ""; }

        public string GetHtmlText(DocumentRange range, IUriProvider provider, HtmlDocumentExporterOptions options) => _owner.GetHtml();
    }
}

namespace DevExpress.XtraRichEdit
{
    public enum RichEditRulerVisibility { Auto, Visible, Hidden }
    public enum RichEditViewType { Simple, Draft, PrintLayout }

    public class RulerOptions { public RichEditRulerVisibility Visibility { get; set; } }
    public class AutoCorrectOptions { public bool UseSpellCheckerSuggestions { get; set; } }
    public class SpellCheckerOptions { public bool AutoDetectDocumentCulture { get; set; } = true; }

    public class RichEditControlOptions
    {
        public RulerOptions HorizontalRuler { get; } = new RulerOptions();
        public RulerOptions VerticalRuler { get; } = new RulerOptions();
        public AutoCorrectOptions AutoCorrect { get; } = new AutoCorrectOptions();
        public SpellCheckerOptions SpellChecker { get; } = new SpellCheckerOptions();
    }

    public class RichEditControl : RichTextBox
    {
        private string _html;
        private string _htmlShownText;

        public RichEditControl() { Document = new Document(this); }

        public Document Document { get; }
        public RichEditControlOptions Options { get; } = new RichEditControlOptions();
        public RichEditViewType ActiveViewType { get; set; }
        public bool EnableToolTips { get; set; }
        public Utils.Menu.IDXMenuManager MenuManager { get; set; }
        public XtraSpellChecker.ISpellChecker SpellChecker { get; set; }

        public string HtmlText
        {
            get => GetHtml();
            set { _html = value ?? ""; Text = HtmlToText(_html); _htmlShownText = Text; }
        }

        internal string GetHtml()
        {
            if (_html != null && Text == _htmlShownText) return _html;
            var paras = Text.Replace("\r\n", "\n").Split('\n').Select(p => "<p>" + WebUtility.HtmlEncode(p) + "</p>");
            return "<html><body>" + string.Join("", paras) + "</body></html>";
        }

        private static string HtmlToText(string html)
        {
            var s = Regex.Replace(html, @"<(script|style|head)[^>]*>.*?</\1>", "", RegexOptions.Singleline | RegexOptions.IgnoreCase);
            s = Regex.Replace(s, @"<br\s*/?>|</p>|</div>|</li>|</tr>", "\n", RegexOptions.IgnoreCase);
            s = Regex.Replace(s, @"<[^>]+>", "");
            s = Regex.Replace(s, @"[ \t\r]*\n[ \t\r]*", "\n");
            return WebUtility.HtmlDecode(s).Trim('\n').Replace("\n", Environment.NewLine);
        }
    }
}

namespace DevExpress.XtraRichEdit.Design
{
    public class RepositoryItemRichEditFontSizeEdit : XtraEditors.Repository.RepositoryItemButtonEdit { public RichEditControl Control { get; set; } }
    public class RepositoryItemRichEditStyleEdit : XtraEditors.Repository.RepositoryItemButtonEdit { public RichEditControl Control { get; set; } }
}

namespace DevExpress.XtraRichEdit.UI
{
    // An item acting on the controller's RichEditControl.
    public class RichEditCommandBarButtonItem : BarButtonItem
    {
        internal RichEditControl Control { get; set; }
        protected override void OnClick(BarItemLink link) { if (Control != null) Execute(Control); base.OnClick(link); }
        internal virtual void Execute(RichEditControl c) { }

        internal static void ToggleStyle(RichEditControl c, FontStyle style)
        {
            var f = c.SelectionFont ?? c.Font;
            c.SelectionFont = new Font(f, f.Style ^ style);
        }
    }

    public class UndoItem : RichEditCommandBarButtonItem { public UndoItem() { Caption = "Undo"; } internal override void Execute(RichEditControl c) => c.Undo(); }
    public class RedoItem : RichEditCommandBarButtonItem { public RedoItem() { Caption = "Redo"; } internal override void Execute(RichEditControl c) => c.Redo(); }
    public class CutItem : RichEditCommandBarButtonItem { public CutItem() { Caption = "Cut"; } internal override void Execute(RichEditControl c) => c.Cut(); }
    public class CopyItem : RichEditCommandBarButtonItem { public CopyItem() { Caption = "Copy"; } internal override void Execute(RichEditControl c) => c.Copy(); }
    public class PasteItem : RichEditCommandBarButtonItem { public PasteItem() { Caption = "Paste"; } internal override void Execute(RichEditControl c) => c.Paste(); }
    public class ToggleFontBoldItem : RichEditCommandBarButtonItem { public ToggleFontBoldItem() { Caption = "Bold"; } internal override void Execute(RichEditControl c) => ToggleStyle(c, FontStyle.Bold); }
    public class ToggleFontItalicItem : RichEditCommandBarButtonItem { public ToggleFontItalicItem() { Caption = "Italic"; } internal override void Execute(RichEditControl c) => ToggleStyle(c, FontStyle.Italic); }
    public class ToggleFontUnderlineItem : RichEditCommandBarButtonItem { public ToggleFontUnderlineItem() { Caption = "Underline"; } internal override void Execute(RichEditControl c) => ToggleStyle(c, FontStyle.Underline); }
    public class ToggleFontStrikeoutItem : RichEditCommandBarButtonItem { public ToggleFontStrikeoutItem() { Caption = "Strikethrough"; } internal override void Execute(RichEditControl c) => ToggleStyle(c, FontStyle.Strikeout); }
    public class ToggleParagraphAlignmentLeftItem : RichEditCommandBarButtonItem { public ToggleParagraphAlignmentLeftItem() { Caption = "Align Left"; } internal override void Execute(RichEditControl c) => c.SelectionAlignment = HorizontalAlignment.Left; }
    public class ToggleParagraphAlignmentCenterItem : RichEditCommandBarButtonItem { public ToggleParagraphAlignmentCenterItem() { Caption = "Center"; } internal override void Execute(RichEditControl c) => c.SelectionAlignment = HorizontalAlignment.Center; }
    public class ToggleParagraphAlignmentRightItem : RichEditCommandBarButtonItem { public ToggleParagraphAlignmentRightItem() { Caption = "Align Right"; } internal override void Execute(RichEditControl c) => c.SelectionAlignment = HorizontalAlignment.Right; }
    public class IncreaseIndentItem : RichEditCommandBarButtonItem { public IncreaseIndentItem() { Caption = "Increase Indent"; } internal override void Execute(RichEditControl c) => c.SelectionIndent += 20; }
    public class DecreaseIndentItem : RichEditCommandBarButtonItem { public DecreaseIndentItem() { Caption = "Decrease Indent"; } internal override void Execute(RichEditControl c) => c.SelectionIndent = Math.Max(0, c.SelectionIndent - 20); }

    // Items with no RichTextBox counterpart: shown, raise ItemClick, act on nothing.
    public class ToggleFontDoubleUnderlineItem : RichEditCommandBarButtonItem { }
    public class ToggleFontDoubleStrikeoutItem : RichEditCommandBarButtonItem { }
    public class ToggleFontSuperscriptItem : RichEditCommandBarButtonItem { }
    public class ToggleFontSubscriptItem : RichEditCommandBarButtonItem { }
    public class ToggleParagraphAlignmentJustifyItem : RichEditCommandBarButtonItem { }
    public class ToggleShowWhitespaceItem : RichEditCommandBarButtonItem { }
    public class FontSizeIncreaseItem : RichEditCommandBarButtonItem { }
    public class FontSizeDecreaseItem : RichEditCommandBarButtonItem { }
    public class ShowFontFormItem : RichEditCommandBarButtonItem { }
    public class ShowEditStyleFormItem : RichEditCommandBarButtonItem { }
    public class ClearFormattingItem : RichEditCommandBarButtonItem { }
    public class ChangeFontColorItem : RichEditCommandBarButtonItem { }
    public class ChangeFontBackColorItem : RichEditCommandBarButtonItem { }
    public class ChangeParagraphBackColorItem : RichEditCommandBarButtonItem { }
    public class InsertPictureItem : RichEditCommandBarButtonItem { }
    public class InsertFloatingPictureItem : RichEditCommandBarButtonItem { }
    public class InsertSymbolItem : RichEditCommandBarButtonItem { }
    public class InsertTextBoxItem : RichEditCommandBarButtonItem { }
    public class InsertBookmarkItem : RichEditCommandBarButtonItem { }
    public class InsertHyperlinkItem : RichEditCommandBarButtonItem { }
    public class InsertTableItem : RichEditCommandBarButtonItem { }
    public class InsertTableRowAboveItem : RichEditCommandBarButtonItem { }
    public class InsertTableRowBelowItem : RichEditCommandBarButtonItem { }
    public class InsertTableColumnToLeftItem : RichEditCommandBarButtonItem { }
    public class InsertTableColumnToRightItem : RichEditCommandBarButtonItem { }
    public class DeleteTableItem : RichEditCommandBarButtonItem { }

    public class ChangeFontNameItem : BarEditItem
    {
        // The font named by the item's value (the control's font when none is chosen).
        public Font Font => new Font(EditValue as string ?? SystemFonts.DefaultFont.Name, SystemFonts.DefaultFont.Size);
    }

    public class ChangeFontSizeItem : BarEditItem { }
    public class ChangeStyleItem : BarEditItem { }

    public class CommonBar : Bar { public RichEditControl Control { get; set; } }
    public class ParagraphBar : Bar { public RichEditControl Control { get; set; } }

    public class TableCellSizeRibbonPageGroup : XtraBars.Ribbon.RibbonPageGroup { }
    public class TableRowsAndColumnsRibbonPageGroup : XtraBars.Ribbon.RibbonPageGroup { }

    // Joins its items to the control they act on.
    public class RichEditBarController : Component, ISupportInitialize
    {
        private RichEditControl _control;
        public List<BarItem> BarItems { get; } = new List<BarItem>();
        public RichEditControl Control { get => _control; set { _control = value; Bind(); } }
        public void BeginInit() { }
        public void EndInit() => Bind();
        private void Bind() { foreach (var i in BarItems.OfType<RichEditCommandBarButtonItem>()) i.Control = _control; }
    }
}
