/*
 * Picks, and creates if needed, the on-disk folder where XmlDataManager keeps cached items of one
 * type for a sync source identified by its Url.
 */
using System;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;
using System.IO;
using System.Text.RegularExpressions;

namespace WellaBex.Integration.Outlook
{
    public struct OutlookSyncContextInfoProcessor
    {
        string url;

        public OutlookSyncContextInfoProcessor(OutlookSyncContextInfo source)
        {
            url = source.Url;
        }

        public string Url { get { return url; } }

        public XmlDataManager<T> GetDirectory<T>() where T : OutlookItemBase
        {
            // try to figure out a folder automatically.
            // if that fails, use a folder named after root's URL

            string cacheDir = null;
            try {
                // When Url names an existing file, the cache sits beside it, so "C:\sync\data.xml"
                // gives "C:\sync\data.files". A Url that is not a valid path throws here and falls
                // through to the fallback.
                FileInfo fi = new FileInfo(url);
                if (fi.Exists) {
                    cacheDir = Path.Combine(fi.Directory.FullName, Path.ChangeExtension(fi.Name, ".files"));
                }
            } catch { }
            if (cacheDir == null) {
                cacheDir = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
                    Path.Combine("WellaBex", Regex.Replace(this.Url, @"[^\w]", "-")));
                // Every non-word character of Url becomes '-'. The LocalApplicationData location
                // is used unless a folder for this Url already exists under ApplicationData.
                if (!Directory.Exists(cacheDir)) {
                    cacheDir = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                         Path.Combine("WellaBex", Regex.Replace(this.Url, @"[^\w]", "-")));
                }
            }

            // Each item type gets its own subfolder, named after the type with a trailing
            // "Processor" removed.
            string subDir = typeof(T).Name;
            if (subDir.EndsWith("Processor")) {
                subDir = subDir.Substring(0, subDir.Length - "Processor".Length);
            }

            var di = new DirectoryInfo(Path.Combine(cacheDir, subDir));
            if (!di.Exists) {
                di.Create();
            }
            return new XmlDataManager<T>(di);
        }
    }
}
