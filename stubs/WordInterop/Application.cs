// Stand-in for Word as a host program (Microsoft.Office.Interop.Word: Application, Documents, Document), made by
// CreateObject("Word.Application") through its ProgId. No window and no printing: documents are .docx files made,
// opened and saved through NPOI; Visible and Activate only record the state. A merged document (MailMerge.cs) that
// Word would show unsaved is saved at once as LettersN.docx / LabelsN.docx in the folder WORD_STANDIN_FOLDER, else
// %LOCALAPPDATA%\WellaBex\WordStandIn.
using System;
using System.IO;
using System.Runtime.InteropServices;
using NPOI.OpenXml4Net.OPC;
using NPOI.XWPF.UserModel;

namespace Microsoft.Office.Interop.Word
{
    [ProgId("Word.Application")]
    public class Application
    {
        private int untitled;

        public Application() { Documents = new Documents(this); }

        public Documents Documents { get; private set; }

        internal Document ActiveDocument { get; set; }

        /// <summary>Word's window shown or hidden; the stand-in has none.</summary>
        public bool Visible { get; set; }

        internal string NextName(string prefix) { return prefix + (++untitled); }

        /// <summary>The folder merged documents are saved in.</summary>
        internal static string OutputFolder()
        {
            string folder = Environment.GetEnvironmentVariable("WORD_STANDIN_FOLDER");
            if (string.IsNullOrEmpty(folder))
            {
                folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "WellaBex", "WordStandIn");
            }
            Directory.CreateDirectory(folder);
            return folder;
        }
    }

    public class Documents
    {
        private readonly Application application;
        internal Documents(Application application) { this.application = application; }

        /// <summary>A new, empty document.</summary>
        public Document Add()
        {
            return Activate(new Document(application, new XWPFDocument(), application.NextName("Document")));
        }

        /// <summary>Opens a document file; a mail merge main document keeps its type.</summary>
        public Document Open(string FileName)
        {
            string path = Path.GetFullPath(FileName);
            if (!File.Exists(path))
            {
                throw new COMException("Sorry, we couldn't find your file. (" + path + ")");
            }
            OPCPackage package;
            using (var stream = new MemoryStream(File.ReadAllBytes(path)))
            {
                package = OPCPackage.Open(stream);
            }
            var document = new Document(application, new XWPFDocument(package), Path.GetFileName(path)) { FullName = path };
            document.MailMerge.ReadSettings(package);
            return Activate(document);
        }

        internal Document Activate(Document document)
        {
            application.ActiveDocument = document;
            return document;
        }
    }

    public class Document
    {
        private readonly Application application;

        internal Document(Application application, XWPFDocument content, string name)
        {
            this.application = application;
            Content = content;
            Name = name;
            FullName = name;
            MailMerge = new MailMerge(this);
        }

        internal XWPFDocument Content { get; private set; }

        internal Application Application { get { return application; } }

        internal string Name { get; private set; }

        internal string FullName { get; set; }

        public MailMerge MailMerge { get; private set; }

        /// <summary>Writes the document to the file (as .docx, whatever the extension), with its mail merge binding.</summary>
        public void SaveAs(object FileName)
        {
            string path = Path.GetFullPath(Convert.ToString(FileName));
            File.WriteAllBytes(path, MailMerge.WriteSettings(ToBytes()));
            FullName = path;
            Name = Path.GetFileName(path);
        }

        /// <summary>Makes this the active document (no window to bring forward).</summary>
        public void Activate()
        {
            application.ActiveDocument = this;
        }

        internal byte[] ToBytes()
        {
            using (var stream = new MemoryStream())
            {
                Content.Write(stream);
                return stream.ToArray();
            }
        }
    }
}
