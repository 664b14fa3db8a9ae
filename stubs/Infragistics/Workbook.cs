// Stand-in for Infragistics.Documents.Excel.Workbook and WorksheetCollection: an in-memory
// workbook that Load reads from and Save writes to a real .xls (BIFF8) or .xlsx file via NPOI.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace Infragistics.Documents.Excel
{
    public class Workbook
    {
        public Workbook(WorkbookFormat format)
        {
            CurrentFormat = format;
            Worksheets = new WorksheetCollection(this);
        }

        public WorkbookFormat CurrentFormat { get; private set; }
        public DateSystem DateSystem { get; set; }
        public WorksheetCollection Worksheets { get; private set; }

        public void SetCurrentFormat(WorkbookFormat format) { CurrentFormat = format; }

        /// <summary>The format that a file name's extension stands for; null when it is no Excel workbook.</summary>
        public static WorkbookFormat? GetWorkbookFormat(string fileName)
        {
            switch ((Path.GetExtension(fileName) ?? "").ToLowerInvariant())
            {
                case ".xls": return WorkbookFormat.Excel97To2003;
                case ".xlt": return WorkbookFormat.Excel97To2003Template;
                case ".xlsx": return WorkbookFormat.Excel2007;
                case ".xlsm": return WorkbookFormat.Excel2007MacroEnabled;
                case ".xltx": return WorkbookFormat.Excel2007Template;
                case ".xltm": return WorkbookFormat.Excel2007MacroEnabledTemplate;
                default: return null;
            }
        }

        public static Workbook Load(Stream stream) { return NpoiReader.Read(stream); }

        public void Save(Stream stream) { NpoiWriter.Write(this, stream); }

        public void Save(string fileName)
        {
            using (var fs = File.Create(fileName))
                Save(fs);
        }

        internal static bool IsXlsx(WorkbookFormat f) { return f != WorkbookFormat.Excel97To2003 && f != WorkbookFormat.Excel97To2003Template; }
    }

    public class WorksheetCollection : IEnumerable<Worksheet>
    {
        private readonly List<Worksheet> items = new List<Worksheet>();
        private readonly Workbook workbook;
        internal WorksheetCollection(Workbook workbook) { this.workbook = workbook; }

        public int Count { get { return items.Count; } }
        public Worksheet this[int index] { get { return items[index]; } }

        /// <summary>Adds a sheet; the name must be 1 to 31 characters, without : \ / ? * [ ], and unique.</summary>
        public Worksheet Add(string name)
        {
            if (string.IsNullOrEmpty(name) || name.Length > 31 || name.IndexOfAny(new[] { ':', '\\', '/', '?', '*', '[', ']' }) >= 0)
                throw new ArgumentException("Invalid worksheet name: " + name, "name");
            if (items.Any(w => string.Equals(w.Name, name, StringComparison.OrdinalIgnoreCase)))
                throw new ArgumentException("A worksheet named " + name + " already exists.", "name");
            var ws = new Worksheet(workbook, name);
            items.Add(ws);
            return ws;
        }

        public bool Remove(Worksheet worksheet) { return items.Remove(worksheet); }

        public IEnumerator<Worksheet> GetEnumerator() { return items.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }
}
