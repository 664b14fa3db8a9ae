// Stand-in for DevExpress.XtraReports (XtraReport, ReportPrintTool, XRDesignFormEx, DesignSR) and
// DevExpress.XtraPrinting (DevExpress 13.2). There is no report engine: a report keeps its name, data and the
// layout file it was loaded from; preview and export throw NotSupportedException rather than write a made-up
// document; the designer form sites the report in a designer host (System.ComponentModel.Design's DesignSurface),
// shows its properties and saves it to FileName. Page setup uses the Windows Forms dialog.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Data;
using System.Linq;
using System.Xml.Linq;
using System.Drawing.Printing;
using System.IO;
using System.Windows.Forms;
using DevExpress.XtraPrinting;

namespace DevExpress.XtraPrinting
{
    public enum PrintingSystemCommand { None, Open, Save, Print, PrintDirect, PageSetup, ExportFile, SendFile, ExportPdf, SendPdf }
    public enum CommandVisibility { None, Toolbar, Menu, All }

    public class PrintingSystemBase : Component, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
        private readonly Dictionary<PrintingSystemCommand, CommandVisibility> _visibility = new Dictionary<PrintingSystemCommand, CommandVisibility>();
        public PageSettings PageSettings { get; } = new PageSettings();
        public List<object> Links { get; } = new List<object>();

        public void SetCommandVisibility(PrintingSystemCommand command, CommandVisibility visibility) => _visibility[command] = visibility;

        public void PageSetup()
        {
            using (var d = new PageSetupDialog { PageSettings = PageSettings, EnableMetric = true }) d.ShowDialog();
        }
    }

    public class PrintingSystem : PrintingSystemBase
    {
        public PrintingSystem() { }
        public PrintingSystem(IContainer container) { container?.Add(this); }
    }

    public class PrintableComponentLink : Component
    {
        public PrintableComponentLink() { }
        public PrintableComponentLink(IContainer container) { container?.Add(this); }
        public object Component { get; set; }
        public PrintingSystemBase PrintingSystemBase { get; set; }
    }
}

namespace DevExpress.XtraReports.UI
{
    [Designer(typeof(Design.ReportDesigner), typeof(IRootDesigner))]
    public class XtraReport : Component
    {
        public string Name { get; set; }
        public object DataSource { get; set; }
        public string DataMember { get; set; }
        public string SourceUrl { get; private set; }
        public PrintingSystemBase PrintingSystem { get; } = new PrintingSystem();

        public static XtraReport FromFile(string path, bool loadState)
        {
            if (!File.Exists(path)) throw new FileNotFoundException("Report layout not found.", path);
            return new XtraReport { Name = Path.GetFileNameWithoutExtension(path), SourceUrl = path };
        }

        // The fields the Report Wizard laid on the report.
        internal readonly List<string> Fields = new List<string>();

        // A loaded layout is copied as it is; a new one is written as its name, data member and fields.
        public void SaveLayout(string fileName)
        {
            if (SourceUrl == null)
                new XElement("XtraReportsLayout", new XAttribute("Name", Name ?? ""), new XAttribute("DataMember", DataMember ?? ""),
                    Fields.Select(f => new XElement("Field", f))).Save(fileName);
            else if (!string.Equals(Path.GetFullPath(SourceUrl), Path.GetFullPath(fileName), StringComparison.Ordinal)) File.Copy(SourceUrl, fileName, true);
            SourceUrl = fileName;
        }

        public void ShowPreviewDialog() => throw NoEngine();
        public void ExportToPdf(string path) => throw NoEngine();
        public void ExportToImage(Stream stream) => throw NoEngine();

        internal static NotSupportedException NoEngine() => new NotSupportedException("Reports cannot be rendered: this build has no report engine (DevExpress XtraReports stand-in).");
    }

    public class ReportPrintTool : IDisposable
    {
        public ReportPrintTool(XtraReport report) { Report = report; }
        public XtraReport Report { get; }
        public PrintingSystemBase PrintingSystem => Report.PrintingSystem;
        public void ShowPreviewDialog() => Report.ShowPreviewDialog();
        public void Dispose() { }
    }
}

namespace DevExpress.XtraReports.UserDesigner
{
    // Sites the opened report in a designer host and shows its properties; File > Save saves it to FileName.
    public class XRDesignFormEx : Form
    {
        private readonly PropertyGrid _grid = new PropertyGrid { Dock = DockStyle.Fill };
        private DesignSurface _surface;

        public XRDesignFormEx()
        {
            var file = new ToolStripMenuItem("&File");
            file.DropDownItems.Add(new ToolStripMenuItem("&Save", null, (s, e) => Report?.SaveLayout(FileName), Keys.Control | Keys.S));
            file.DropDownItems.Add("E&xit", null, (s, e) => Close());
            var menu = new MenuStrip();
            menu.Items.Add(file);
            Controls.Add(_grid); Controls.Add(menu); MainMenuStrip = menu;
            Size = new System.Drawing.Size(500, 500); StartPosition = FormStartPosition.CenterParent;
        }

        public string FileName { get; set; }
        public UI.XtraReport Report { get; private set; }

        public void OpenReport(UI.XtraReport report)
        {
            CloseReport();
            _surface = new DesignSurface();
            ((IDesignerHost)_surface.GetService(typeof(IDesignerHost))).Container.Add(report);
            Report = report; _grid.SelectedObject = report;
        }

        private void CloseReport()
        {
            if (_surface == null) return;
            ((IDesignerHost)_surface.GetService(typeof(IDesignerHost))).Container.Remove(Report);
            _surface.Dispose(); _surface = null;
        }

        protected override void Dispose(bool disposing) { if (disposing) CloseReport(); base.Dispose(disposing); }
    }
}

namespace DevExpress.XtraReports.Design
{
    public static class DesignSR
    {
        public const string Verb_ReportWizard = "Design in Report Wizard...";
    }

    // The report's root designer; its Report Wizard lays every field of the report's data member on the report.
    public class ReportDesigner : ComponentDesigner, IRootDesigner
    {
        private DesignerVerbCollection _verbs;
        public override DesignerVerbCollection Verbs => _verbs ?? (_verbs = new DesignerVerbCollection { new DesignerVerb(DesignSR.Verb_ReportWizard, (s, e) => RunWizard()) });
        ViewTechnology[] IRootDesigner.SupportedTechnologies => new[] { ViewTechnology.Default };
        object IRootDesigner.GetView(ViewTechnology technology) => null;

        private void RunWizard()
        {
            var report = (UI.XtraReport)Component;
            var table = (report.DataSource as DataSet)?.Tables[report.DataMember ?? ""] ?? report.DataSource as DataTable;
            report.Fields.Clear();
            if (table != null) report.Fields.AddRange(table.Columns.Cast<DataColumn>().Select(c => c.ColumnName));
        }
    }
}
