// Stand-in for DevExpress.XtraSpellChecker and DevExpress.Compression (DevExpress 13.2). Dictionaries load and keep
// their word lists; the checker stores its settings and dictionaries (there is no checking engine here, so Check
// finds nothing). ZipArchive reads a real zip through System.IO.Compression.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;

namespace DevExpress.XtraSpellChecker
{
    public enum SpellCheckMode { OnDemand, AsYouType }

    public interface ISpellChecker { CultureInfo Culture { get; set; } }
    public interface ISpellCheckerDictionary { CultureInfo Culture { get; set; } }

    public abstract class SpellCheckerDictionaryBase : ISpellCheckerDictionary
    {
        protected readonly HashSet<string> Words = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
        public CultureInfo Culture { get; set; } = CultureInfo.InvariantCulture;

        // One word per line; affix flags after '/' are dropped.
        protected void ReadWords(Stream stream)
        {
            if (stream == null) return;
            using (var r = new StreamReader(stream, Encoding.UTF8, true, 4096, true))
                for (string line; (line = r.ReadLine()) != null;)
                {
                    var w = line.Split('/')[0].Trim();
                    if (w.Length > 0 && !w.All(char.IsDigit)) Words.Add(w);
                }
        }
    }

    public class HunspellDictionary : SpellCheckerDictionaryBase
    {
        public void LoadFromStream(Stream dictionaryStream, Stream grammarStream) => ReadWords(dictionaryStream);
    }

    public class SpellCheckerISpellDictionary : SpellCheckerDictionaryBase
    {
        public void LoadFromStream(Stream dictionaryStream, Stream grammarStream, Stream alphabetStream) => ReadWords(dictionaryStream);
    }

    public class SpellCheckerCustomDictionary : SpellCheckerDictionaryBase
    {
        public SpellCheckerCustomDictionary(string dictionaryPath, CultureInfo culture)
        {
            Culture = culture;
            if (File.Exists(dictionaryPath)) using (var s = File.OpenRead(dictionaryPath)) ReadWords(s);
        }
    }

    public class DictionaryCollection : List<ISpellCheckerDictionary> { }

    public class OptionsSpelling
    {
    }

    public class SpellChecker : Component, ISpellChecker
    {
        private readonly Dictionary<Control, OptionsSpelling> _options = new Dictionary<Control, OptionsSpelling>();
        public SpellChecker() { }
        public SpellChecker(IContainer container) { container?.Add(this); }

        public CultureInfo Culture { get; set; } = CultureInfo.CurrentCulture;
        public SpellCheckMode SpellCheckMode { get; set; }
        public bool LoadOnDemand { get; set; }
        public ContainerControl ParentContainer { get; set; }
        public DictionaryCollection Dictionaries { get; } = new DictionaryCollection();

        public void SetSpellCheckerOptions(Control control, OptionsSpelling options) => _options[control] = options;
        public void Check(Control control) { }
    }
}

namespace DevExpress.Compression
{
    public class ZipItem
    {
        private readonly System.IO.Compression.ZipArchiveEntry _entry;
        internal ZipItem(System.IO.Compression.ZipArchiveEntry entry) { _entry = entry; }
        public string Name => _entry.FullName;
        public Stream Open() => _entry.Open();
    }

    public class ZipArchive : IEnumerable<ZipItem>, IDisposable
    {
        private readonly System.IO.Compression.ZipArchive _zip;
        private ZipArchive(Stream stream) { _zip = new System.IO.Compression.ZipArchive(stream, System.IO.Compression.ZipArchiveMode.Read, true); }
        public static ZipArchive Read(Stream stream) => new ZipArchive(stream);
        public IEnumerator<ZipItem> GetEnumerator() => _zip.Entries.Select(e => new ZipItem(e)).GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
        public void Dispose() => _zip.Dispose();
    }
}
