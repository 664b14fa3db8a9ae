using System;
using System.IO;

namespace WellaBex.Integration.Outlook.Tests
{
    /// <summary>
    /// Points the Outlook host at an empty store folder and gives the sync a context whose cache folder is beside
    /// a file in the same temporary folder; everything is removed afterwards.
    /// </summary>
    public sealed class OutlookStoreFixture : IDisposable
    {
        public OutlookStoreFixture()
        {
            Root = Path.Combine(Path.GetTempPath(), "WellaBexOutlookTests", Guid.NewGuid().ToString("n"));
            Directory.CreateDirectory(Root);
            Environment.SetEnvironmentVariable("OUTLOOK_STANDIN_STORE", Path.Combine(Root, "store"));
            ContextUrl = Path.Combine(Root, "sync.context");
            File.WriteAllText(ContextUrl, "");
        }

        public string Root { get; private set; }

        /// <summary>An existing file, so the sync keeps its records in "sync.files" beside it.</summary>
        public string ContextUrl { get; private set; }

        public void Dispose()
        {
            Environment.SetEnvironmentVariable("OUTLOOK_STANDIN_STORE", null);
            try { Directory.Delete(Root, true); } catch (IOException) { }
        }
    }
}
