// Stand-in for DevExpress.XtraReports (XtraReport, ReportPrintTool, XRDesignFormEx, DesignSR) and
// DevExpress.XtraPrinting (DevExpress 13.2). There is no report engine: a report keeps its name, data and the
// layout file it was loaded from; preview and export throw NotSupportedException rather than write a made-up
// document; the designer form shows the report's properties. Page setup uses the Windows Forms dialog.
using System;
using System.Collections.Generic;
using System.ComponentModel;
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
    // Shows the opened report's properties; saving copies its layout file to FileName.
    public class XRDesignFormEx : Form
    {
        private readonly PropertyGrid _grid = new PropertyGrid { Dock = DockStyle.Fill };
        public XRDesignFormEx() { Controls.Add(_grid); Size = new System.Drawing.Size(500, 500); StartPosition = FormStartPosition.CenterParent; }
        public string FileName { get; set; }
        public UI.XtraReport Report { get; private set; }
        public void OpenReport(UI.XtraReport report) { Report = report; _grid.SelectedObject = report; }
    }
}

namespace DevExpress.XtraReports.Design
{
    public static class DesignSR
    {
        public const string Verb_ReportWizard = "Design in Report Wizard...";
    }
}
