// Stand-in for Excel as a host program (Microsoft.Office.Interop.Excel: Application, Workbooks,
// Workbook, Sheets, Windows, Window). Application is made by CreateObject("Excel.Application")
// through its ProgId; its workbooks are files read and written by NPOI.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using NPOI.SS.UserModel;
using NPOI.XSSF.UserModel;

namespace Microsoft.Office.Interop.Excel
{
    public interface _Application
    {
        Workbooks Workbooks { get; }
    }

    [ProgId("Excel.Application")]
    public class Application : _Application
    {
        private readonly Workbooks workbooks;
        public Application() { workbooks = new Workbooks(this); }
        public Workbooks Workbooks { get { return workbooks; } }
    }

    public class Workbooks
    {
        private readonly List<Workbook> open = new List<Workbook>();
        private int untitled;
        internal Workbooks(Application application) { Application = application; }

        public Application Application { get; private set; }

        /// <summary>A 1-based index or the file name of an open workbook.</summary>
        public Workbook this[object index]
        {
            get
            {
                var name = index as string;
                var wb = name != null ? open.FirstOrDefault(w => string.Equals(w.Name, name, StringComparison.OrdinalIgnoreCase)) : open[Convert.ToInt32(index) - 1];
                if (wb == null) throw new COMException("No open workbook named " + name);
                return wb;
            }
        }

        /// <summary>A new workbook, empty or based on a template file.</summary>
        public Workbook Add(object template = null)
        {
            var path = template as string;
            IWorkbook npoi = path == null ? new XSSFWorkbook() : Read(path);
            if (path == null) npoi.CreateSheet("Sheet1");
            var wb = new Workbook(this, npoi, null, "Book" + (++untitled));
            open.Add(wb);
            return wb;
        }

        /// <summary>Opens a workbook file; Save writes back to that file.</summary>
        public Workbook Open(string Filename)
        {
            string path = Path.GetFullPath(Filename);
            var wb = new Workbook(this, Read(path), path, Path.GetFileName(path));
            open.Add(wb);
            return wb;
        }

        internal void Remove(Workbook wb) { open.Remove(wb); }

        private static IWorkbook Read(string path)
        {
            using (var fs = File.Open(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                return WorkbookFactory.Create(fs);
        }
    }

    public interface _Workbook
    {
        Sheets Worksheets { get; }
        Windows Windows { get; }
        void Activate();
        void Close(object SaveChanges = null);
        void Save();
        void SaveAs(object Filename, object FileFormat = null);
    }

    public class Workbook : _Workbook
    {
        private readonly Workbooks owner;
        private readonly Windows windows = new Windows();

        internal Workbook(Workbooks owner, IWorkbook npoi, string fullName, string name)
        {
            this.owner = owner;
            Npoi = npoi;
            FullName = fullName;
            Name = name;
            Worksheets = new Sheets(this);
            Styles = new StyleCache(npoi);
        }

        internal IWorkbook Npoi { get; private set; }
        internal StyleCache Styles { get; private set; }
        public Sheets Worksheets { get; private set; }
        public Windows Windows { get { return windows; } }
        public string Name { get; private set; }
        public string FullName { get; private set; }

        /// <summary>There is no window to bring forward.</summary>
        public void Activate() { }

        public void Close(object SaveChanges = null)
        {
            if (SaveChanges != null && Convert.ToBoolean(SaveChanges)) Save();
            owner.Remove(this);
        }

        public void Save()
        {
            if (FullName == null) throw new COMException("The workbook " + Name + " has no file yet; use SaveAs.");
            Write(FullName);
        }

        /// <summary>Saves under a new name. FileFormat is Excel's XlFileFormat number (51 xlsx,
        /// 52 xlsm, 53 xltm, 54 xltx, 1 or 56 xls, 17 xlt); templates are written as plain
        /// workbooks, and an .xlsx workbook is not turned into .xls or back.</summary>
        public void SaveAs(object Filename, object FileFormat = null)
        {
            string path = Path.GetFullPath((string)Filename);
            var xssf = Npoi as XSSFWorkbook;
            if (FileFormat != null)
            {
                int f = Convert.ToInt32(FileFormat);
                bool wantXlsx = f >= 51 && f <= 54;
                if (wantXlsx != (xssf != null)) throw new COMException("Converting between .xls and .xlsx is not supported (FileFormat " + f + ").");
                if (xssf != null)
                    xssf.WorkbookType = f == 52 || f == 53 ? XSSFWorkbookType.XLSM : XSSFWorkbookType.XLSX;
            }
            else if (xssf != null)
            {
                string ext = Path.GetExtension(path).ToLowerInvariant();
                xssf.WorkbookType = ext == ".xlsm" || ext == ".xltm" ? XSSFWorkbookType.XLSM : XSSFWorkbookType.XLSX;
            }
            Write(path);
            FullName = path;
            Name = Path.GetFileName(path);
        }

        private void Write(string path)
        {
            for (int i = 0; i < Npoi.NumberOfSheets; i++) Npoi.GetSheetAt(i).ForceFormulaRecalculation = true;
            var buffer = new MemoryStream();
            Npoi.Write(buffer, true);
            File.WriteAllBytes(path, buffer.ToArray());
        }
    }

    public class Sheets
    {
        private readonly Workbook workbook;
        private readonly Dictionary<ISheet, Worksheet> made = new Dictionary<ISheet, Worksheet>();
        internal Sheets(Workbook workbook) { this.workbook = workbook; }


        /// <summary>A 1-based index or a sheet name.</summary>
        public object this[object index]
        {
            get
            {
                var name = index as string;
                ISheet s = name != null ? workbook.Npoi.GetSheet(name) : workbook.Npoi.GetSheetAt(Convert.ToInt32(index) - 1);
                if (s == null) throw new COMException("No worksheet " + index);
                Worksheet ws;
                if (!made.TryGetValue(s, out ws)) made[s] = ws = new Worksheet(workbook, s);
                return ws;
            }
        }
    }

    public class Windows
    {
        private readonly Window window = new Window();
        public int Count { get { return 1; } }
        public Window this[object index] { get { return window; } }
    }

    /// <summary>The workbook's window: only its Visible flag, nothing is shown.</summary>
    public class Window
    {
        public bool Visible { get; set; }
    }
}
