/*
 * Wraps the URL of a sync context and resolves from it a per-item-type storage folder for an
 * XmlDataManager. A URL naming an existing file uses a folder beside it; any other URL becomes a
 * flattened folder name under the user's application data.
 */
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;
using System;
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

        public string Url
        {
            get { return url; }
        }

        public XmlDataManager<T> GetDirectory<T>() where T : OutlookItemBase
        {
            string dir =null;
            try
            {
                var fi = new FileInfo(url);
                if (fi.Exists)
                {
                    // Example: an existing "C:\x\sync.xml" gives "C:\x\sync.files". Any exception
                    // from the path handling is swallowed, and the application-data fallback is
                    // used.
                    dir = Path.Combine(fi.Directory.FullName, Path.ChangeExtension(fi.Name, ".files"));
                }
            }
            catch
            {
            }
            if (dir == null)
            {
                // Every non-word character becomes "-", so the URL yields one flat folder name
                // under "WellaBex".
                dir = Path.Combine(
                    Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
                    Path.Combine(
                    "WellaBex",
                    Regex.Replace(Url, @"[^\w]", "-")));
                // The local application-data path is used whenever the roaming one does not exist,
                // even if the local one is also missing; it is created later along with the
                // subfolder.
                if (!Directory.Exists(dir))
                {
                    dir = Path.Combine(
                    Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                    Path.Combine(
                    "WellaBex",
                    Regex.Replace(Url, @"[^\w]", "-")));
                }
            }

            var subdir = typeof(T).Name;
            // A trailing "Processor" is dropped from the type name, so "XyzProcessor" uses the
            // "Xyz" folder and any other name is used as is.
            if (subdir.EndsWith("Processor"))
                subdir = subdir.Substring(0, subdir.Length - "Processor".Length);

            var di = new DirectoryInfo(Path.Combine(dir, subdir));
            // DirectoryInfo.Create also creates any missing parent folders.
            if (!di.Exists)
                di.Create();

            return new XmlDataManager<T>(di);
        }
    }
}
