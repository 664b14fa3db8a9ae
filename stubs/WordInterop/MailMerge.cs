// Stand-in for Word's mail merge (Microsoft.Office.Interop.Word.MailMerge and its enums). The data source is a
// comma-separated text file whose first row names the fields; a saved main document keeps its type and data
// source in its settings part (w:mailMerge), as Word keeps them. Execute merges every data row into a new document:
// one copy of the main document's body per row (form letters on their own pages, labels one block after another),
// its MERGEFIELD fields filled from the row, NEXT moving on to the next row, ADDRESSBLOCK giving the row's name and
// address lines; a mailing-label document with an empty body gets one address block a label, as Word's label
// layout puts it there. Only sending to a new document is served.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text;
using System.Xml.Linq;
using NPOI.OpenXml4Net.OPC;
using NPOI.XWPF.UserModel;

namespace Microsoft.Office.Interop.Word
{
    public enum WdMailMergeMainDocType
    {
        wdNotAMergeDocument = -1, wdFormLetters = 0, wdMailingLabels = 1, wdEnvelopes = 2, wdCatalog = 3, wdEMail = 4, wdFax = 5
    }

    public enum WdMailMergeDestination
    {
        wdSendToNewDocument = 0, wdSendToPrinter = 1, wdSendToEmail = 2, wdSendToFax = 3
    }

    public class MailMerge
    {
        private static readonly XNamespace W = "http://schemas.openxmlformats.org/wordprocessingml/2006/main";
        private static readonly XNamespace R = "http://schemas.openxmlformats.org/officeDocument/2006/relationships";
        private const string MailMergeSourceRelationship = "http://schemas.openxmlformats.org/officeDocument/2006/relationships/mailMergeSource";
        // w:mainDocumentType's values, in the order of WdMailMergeMainDocType.
        private static readonly string[] DocTypeNames = { "formLetters", "mailingLabels", "envelopes", "catalog", "email", "fax" };
        // The settings elements that stand before w:mailMerge in the schema's order.
        private static readonly string[] SettingsBeforeMailMerge =
        {
            "writeProtection", "view", "zoom", "removePersonalInformation", "removeDateAndTime", "doNotDisplayPageBoundaries",
            "displayBackgroundShape", "printPostScriptOverText", "printFractionalCharacterWidth", "printFormsData",
            "embedTrueTypeFonts", "embedSystemFonts", "saveSubsetFonts", "saveFormsData", "mirrorMargins", "alignBordersAndEdges",
            "bordersDoNotSurroundHeader", "bordersDoNotSurroundFooter", "gutterAtTop", "hideSpellingErrors",
            "hideGrammaticalErrors", "activeWritingStyle", "proofState", "formsDesign", "attachedTemplate", "linkStyles",
            "stylePaneFormatFilter", "stylePaneSortMethod", "documentType"
        };

        private readonly Document document;
        private string dataSource;

        internal MailMerge(Document document)
        {
            this.document = document;
            MainDocumentType = WdMailMergeMainDocType.wdNotAMergeDocument;
        }

        public WdMailMergeMainDocType MainDocumentType { get; set; }

        public WdMailMergeDestination Destination { get; set; }

        /// <summary>Attaches the data file; a plain document becomes a form-letter main document.</summary>
        public void OpenDataSource(string Name)
        {
            string path = Path.GetFullPath(Name);
            if (!File.Exists(path))
            {
                throw new COMException("Word could not find the data source " + path + ".");
            }
            dataSource = path;
            if (MainDocumentType == WdMailMergeMainDocType.wdNotAMergeDocument)
            {
                MainDocumentType = WdMailMergeMainDocType.wdFormLetters;
            }
        }

        /// <summary>Merges the data rows into a new document (saved at once, see Application.cs).</summary>
        public void Execute(object Pause = null)
        {
            if (dataSource == null)
            {
                throw new COMException("This method or property is not available because the document is not a mail merge main document.");
            }
            if (Destination != WdMailMergeDestination.wdSendToNewDocument)
            {
                throw new COMException("The Word stand-in merges to a new document only.");
            }
            bool labels = MainDocumentType == WdMailMergeMainDocType.wdMailingLabels;
            var table = ReadDataFile(dataSource);
            OPCPackage package;
            using (var stream = new MemoryStream(document.ToBytes()))
            {
                package = OPCPackage.Open(stream);
            }
            EditXml(package, "/word/document.xml", xml => MergeBody(xml.Root.Element(W + "body"), table, labels));

            string folder = Application.OutputFolder();
            string name, path;
            int number = 0;
            do
            {
                name = (labels ? "Labels" : "Letters") + (++number);
                path = Path.Combine(folder, name + ".docx");
            } while (File.Exists(path));
            using (var file = File.Create(path))
            {
                package.Save(file);
            }
            document.Application.Documents.Activate(new Document(document.Application, new XWPFDocument(package), name + ".docx") { FullName = path });
        }

#region "Settings"

        internal void ReadSettings(OPCPackage package)
        {
            var part = SettingsPart(package);
            if (part == null) return;
            XDocument xml;
            using (var stream = part.GetInputStream())
            {
                xml = XDocument.Load(stream);
            }
            var type = xml.Root.Elements(W + "mailMerge").Elements(W + "mainDocumentType").Attributes(W + "val").FirstOrDefault();
            int index = type == null ? -1 : Array.IndexOf(DocTypeNames, type.Value);
            if (index >= 0)
            {
                MainDocumentType = (WdMailMergeMainDocType)index;
            }
        }

        /// <summary>The saved document: with a data source, its settings name the main document type and the data file.</summary>
        internal byte[] WriteSettings(byte[] docx)
        {
            if (dataSource == null) return docx;
            OPCPackage package;
            using (var stream = new MemoryStream(docx))
            {
                package = OPCPackage.Open(stream);
            }
            var part = SettingsPart(package);
            if (part == null) return docx;
            string relId = part.AddExternalRelationship(new Uri(dataSource).AbsoluteUri, MailMergeSourceRelationship).Id;
            EditXml(package, part.PartName.Name, xml =>
            {
                xml.Root.Elements(W + "mailMerge").Remove();
                var type = DocTypeNames[(int)MainDocumentType];
                var mailMerge = new XElement(W + "mailMerge",
                    new XElement(W + "mainDocumentType", new XAttribute(W + "val", type)),
                    new XElement(W + "linkToQuery"),
                    new XElement(W + "dataType", new XAttribute(W + "val", "textFile")),
                    new XElement(W + "connectString", new XAttribute(W + "val", "")),
                    new XElement(W + "query", new XAttribute(W + "val", "SELECT * FROM " + dataSource)),
                    new XElement(W + "dataSource", new XAttribute(R + "id", relId)));
                var before = xml.Root.Elements().LastOrDefault(e => e.Name.Namespace == W && SettingsBeforeMailMerge.Contains(e.Name.LocalName));
                if (before == null) xml.Root.AddFirst(mailMerge); else before.AddAfterSelf(mailMerge);
            });
            using (var stream = new MemoryStream())
            {
                package.Save(stream);
                return stream.ToArray();
            }
        }

        private static PackagePart SettingsPart(OPCPackage package)
        {
            var name = PackagingUriHelper.CreatePartName("/word/settings.xml");
            return package.ContainPart(name) ? package.GetPart(name) : null;
        }

        private static void EditXml(OPCPackage package, string partName, Action<XDocument> edit)
        {
            var part = package.GetPart(PackagingUriHelper.CreatePartName(partName));
            XDocument xml;
            using (var stream = part.GetInputStream())
            {
                xml = XDocument.Load(stream);
            }
            edit(xml);
            using (var stream = part.GetOutputStream())
            {
                xml.Save(stream, SaveOptions.DisableFormatting);
            }
        }

#endregion

#region "Merge"

        private sealed class DataTable
        {
            public List<string> Fields = new List<string>();
            public List<string[]> Rows = new List<string[]>();

            public string Value(int row, string field)
            {
                int column = Fields.FindIndex(f => string.Equals(f, field, StringComparison.OrdinalIgnoreCase));
                if (row >= Rows.Count || column < 0 || column >= Rows[row].Length) return "";
                return Rows[row][column];
            }

            public string First(int row, params string[] fields)
            {
                return fields.Select(f => Value(row, f)).FirstOrDefault(v => v.Length > 0) ?? "";
            }
        }

        /// <summary>A comma-separated file: quoted values may hold commas, doubled quotes and line breaks.</summary>
        private static DataTable ReadDataFile(string path)
        {
            string text = File.ReadAllText(path, Encoding.UTF8);
            var records = new List<string[]>();
            var record = new List<string>();
            var value = new StringBuilder();
            bool quoted = false;
            for (int i = 0; i < text.Length; i++)
            {
                char c = text[i];
                if (quoted)
                {
                    if (c == '"' && i + 1 < text.Length && text[i + 1] == '"') { value.Append('"'); i++; }
                    else if (c == '"') quoted = false;
                    else value.Append(c);
                }
                else if (c == '"') quoted = true;
                else if (c == ',') { record.Add(value.ToString()); value.Clear(); }
                else if (c == '\r' || c == '\n')
                {
                    if (c == '\r' && i + 1 < text.Length && text[i + 1] == '\n') i++;
                    record.Add(value.ToString()); value.Clear();
                    records.Add(record.ToArray()); record.Clear();
                }
                else value.Append(c);
            }
            if (value.Length > 0 || record.Count > 0)
            {
                record.Add(value.ToString());
                records.Add(record.ToArray());
            }
            var table = new DataTable();
            if (records.Count > 0)
            {
                table.Fields.AddRange(records[0]);
                table.Rows.AddRange(records.Skip(1).Where(r => r.Any(v => v.Length > 0)));
            }
            return table;
        }

        private static void MergeBody(XElement body, DataTable table, bool labels)
        {
            var sectPr = body.Elements(W + "sectPr").LastOrDefault();
            var block = body.Elements().Where(e => e != sectPr).ToList();
            body.RemoveNodes();
            if (labels && !block.Descendants(W + "t").Any() && !block.Descendants(W + "fldSimple").Any() && !block.Descendants(W + "instrText").Any())
            {
                block = new List<XElement> { new XElement(W + "p", new XElement(W + "fldSimple", new XAttribute(W + "instr", " ADDRESSBLOCK "))) };
            }
            for (int row = 0; row < table.Rows.Count; row++)
            {
                if (row > 0)
                {
                    body.Add(labels ? new XElement(W + "p") : new XElement(W + "p", new XElement(W + "r", new XElement(W + "br", new XAttribute(W + "type", "page")))));
                }
                var copy = block.Select(e => new XElement(e)).ToList();
                foreach (var paragraph in copy.SelectMany(e => e.DescendantsAndSelf(W + "p")).ToList())
                {
                    row = FillParagraph(paragraph, table, row);
                }
                body.Add(copy);
            }
            if (sectPr != null) body.Add(sectPr);
        }

        /// <summary>Replaces the paragraph's simple and complex fields by their values; returns the row after NEXT fields.</summary>
        private static int FillParagraph(XElement paragraph, DataTable table, int row)
        {
            var nodes = paragraph.Elements().ToList();
            for (int i = 0; i < nodes.Count; i++)
            {
                var node = nodes[i];
                if (node.Name == W + "fldSimple")
                {
                    string value;
                    if (Evaluate((string)node.Attribute(W + "instr"), table, ref row, out value))
                    {
                        node.ReplaceWith(ValueRun(value, node.Descendants(W + "rPr").FirstOrDefault()));
                    }
                    continue;
                }
                if (FieldChar(node) != "begin") continue;
                var field = new List<XElement> { node };
                var instr = new StringBuilder();
                XElement format = null;
                bool result = false;
                int depth = 1, j = i + 1;
                for (; j < nodes.Count && depth > 0; j++)
                {
                    var inner = nodes[j];
                    field.Add(inner);
                    string kind = FieldChar(inner);
                    if (kind == "begin") depth++;
                    else if (kind == "end") depth--;
                    else if (kind == "separate" && depth == 1) result = true;
                    else if (!result && depth == 1) instr.Append(string.Concat(inner.Descendants(W + "instrText").Select(t => t.Value)));
                    else if (result && format == null) format = inner.Element(W + "rPr");
                }
                string fieldValue;
                if (depth == 0 && Evaluate(instr.ToString(), table, ref row, out fieldValue))
                {
                    node.AddBeforeSelf(ValueRun(fieldValue, format ?? node.Element(W + "rPr")));
                    foreach (var part in field) part.Remove();
                }
                i = j - 1;
            }
            return row;
        }

        private static string FieldChar(XElement node)
        {
            return node.Name == W + "r" ? (string)node.Elements(W + "fldChar").Attributes(W + "fldCharType").FirstOrDefault() : null;
        }

        /// <summary>The value of a MERGEFIELD, NEXT or ADDRESSBLOCK field; false for other fields (left as they are).</summary>
        private static bool Evaluate(string instruction, DataTable table, ref int row, out string value)
        {
            var words = (instruction ?? "").Trim().Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
            value = "";
            switch (words.Length == 0 ? "" : words[0].ToUpperInvariant())
            {
                case "MERGEFIELD":
                    value = words.Length > 1 ? table.Value(row, words[1].Trim('"')) : "";
                    return true;
                case "NEXT":
                    row++;
                    return true;
                case "ADDRESSBLOCK":
                    string name = table.First(row, "FullName", "Full Name");
                    if (name.Length == 0) name = (table.First(row, "FirstName", "First Name") + " " + table.First(row, "LastName", "Last Name")).Trim();
                    string city = string.Join(" ", new[] { table.First(row, "City"), table.First(row, "State"), table.First(row, "Zip", "PostalCode", "Postal Code") }.Where(v => v.Length > 0));
                    var lines = new[] { name, table.First(row, "Company", "AccountName"), table.First(row, "Address1", "Address 1", "Address"),
                        table.First(row, "Address2", "Address 2"), city, table.First(row, "Country", "Country or Region") };
                    value = string.Join("\n", lines.Where(l => l.Length > 0));
                    return true;
                default:
                    return false;
            }
        }

        /// <summary>A run holding the value (lines broken as in the value); none for an empty value.</summary>
        private static XElement ValueRun(string value, XElement format)
        {
            if (value.Length == 0) return null;
            var run = new XElement(W + "r");
            if (format != null) run.Add(new XElement(format));
            var lines = value.Split('\n');
            for (int i = 0; i < lines.Length; i++)
            {
                if (i > 0) run.Add(new XElement(W + "br"));
                run.Add(new XElement(W + "t", new XAttribute(XNamespace.Xml + "space", "preserve"), lines[i]));
            }
            return run;
        }

#endregion
    }
}
