// Stand-in for the MAPI message store that Outlook and Redemption open: the default folders (inbox, sent items,
// outbox, drafts, deleted items, contacts, calendar, tasks) and their items, kept as one XML file per item on disk.
// The store folder is the OUTLOOK_STANDIN_STORE environment variable, else appSettings "OutlookStandIn.StoreFolder",
// else %LOCALAPPDATA%\WellaBex\OutlookStandIn.
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Xml.Linq;

namespace Redemption.Store
{
    public sealed class MapiStore
    {
        public const string DefaultStoreID = "0000000038A1BB1005E5101AA1BB08002B2A56C20000454D534D44422E444C4C0000000000";
        static readonly object sync = new object();
        static MapiStore current;

        // OlDefaultFolders numbers, folder names and the message class of new items in them.
        static readonly Dictionary<int, string> defaultFolders = new Dictionary<int, string>
        {
            { 3, "Deleted Items" }, { 4, "Outbox" }, { 5, "Sent Items" }, { 6, "Inbox" },
            { 9, "Calendar" }, { 10, "Contacts" }, { 13, "Tasks" }, { 16, "Drafts" },
        };

        readonly Dictionary<int, MapiFolderData> folders = new Dictionary<int, MapiFolderData>();

        public string RootFolder { get; private set; }
        public string StoreID { get { return DefaultStoreID; } }
        public string DisplayName { get { return "Personal Folders"; } }

        MapiStore(string root)
        {
            RootFolder = root;
            foreach (var f in defaultFolders)
            {
                folders[f.Key] = new MapiFolderData(this, f.Key, f.Value);
            }
        }

        /// <summary>The store of the configured folder; a new one when the setting names another folder.</summary>
        public static MapiStore Current
        {
            get
            {
                lock (sync)
                {
                    string root = ConfiguredRoot();
                    if (current == null || !string.Equals(current.RootFolder, root, StringComparison.OrdinalIgnoreCase))
                    {
                        current = new MapiStore(root);
                    }
                    return current;
                }
            }
        }

        static string ConfiguredRoot()
        {
            string root = Environment.GetEnvironmentVariable("OUTLOOK_STANDIN_STORE");
            if (string.IsNullOrEmpty(root))
            {
                root = ConfigurationManager.AppSettings["OutlookStandIn.StoreFolder"];
            }
            if (string.IsNullOrEmpty(root))
            {
                root = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "WellaBex", "OutlookStandIn");
            }
            return Path.GetFullPath(root);
        }

        public MapiFolderData GetDefaultFolder(int folderId)
        {
            MapiFolderData f;
            if (!folders.TryGetValue(folderId, out f))
            {
                throw new ArgumentException("No such default folder: " + folderId);
            }
            return f;
        }

        public IEnumerable<MapiFolderData> Folders { get { return folders.Values; } }

        public MapiFolderData GetFolderFromID(string entryId)
        {
            return folders.Values.FirstOrDefault(f => string.Equals(f.EntryID, entryId, StringComparison.OrdinalIgnoreCase));
        }

        public MapiItemData GetItemFromID(string entryId)
        {
            if (string.IsNullOrEmpty(entryId)) return null;
            foreach (var f in folders.Values)
            {
                var item = f.Load(entryId);
                if (item != null) return item;
            }
            return null;
        }
    }

    public sealed class MapiFolderData
    {
        readonly MapiStore store;

        internal MapiFolderData(MapiStore store, int defaultId, string name)
        {
            this.store = store;
            DefaultId = defaultId;
            Name = name;
            EntryID = "00000000F0F0F0F0" + defaultId.ToString("X8", CultureInfo.InvariantCulture) + "0000000000000000";
        }

        public MapiStore Store { get { return store; } }
        public int DefaultId { get; private set; }
        public string Name { get; private set; }
        public string EntryID { get; private set; }
        public string FolderPath { get { return "\\\\" + store.DisplayName + "\\" + Name; } }
        public string Directory { get { return Path.Combine(store.RootFolder, Name); } }

        /// <summary>The message class of a new item in this folder.</summary>
        public string DefaultMessageClass
        {
            get
            {
                switch (DefaultId)
                {
                    case 9: return "IPM.Appointment";
                    case 10: return "IPM.Contact";
                    case 13: return "IPM.Task";
                    default: return "IPM.Note";
                }
            }
        }

        public IEnumerable<MapiItemData> LoadAll()
        {
            if (!System.IO.Directory.Exists(Directory)) return new MapiItemData[0];
            return System.IO.Directory.GetFiles(Directory, "*.xml")
                .OrderBy(p => File.GetCreationTimeUtc(p)).ThenBy(p => p, StringComparer.Ordinal)
                .Select(p => MapiItemData.Read(this, p)).Where(i => i != null).ToList();
        }

        public MapiItemData Load(string entryId)
        {
            if (entryId.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0) return null;
            string p = Path.Combine(Directory, entryId + ".xml");
            return File.Exists(p) ? MapiItemData.Read(this, p) : null;
        }

        public MapiItemData CreateItem(string messageClass)
        {
            return new MapiItemData(this, messageClass ?? DefaultMessageClass);
        }
    }

    /// <summary>One message: its MAPI properties by name, the user properties, recipients and attachments.</summary>
    public sealed class MapiItemData
    {
        public MapiItemData(MapiFolderData folder, string messageClass)
        {
            Folder = folder;
            Properties = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            UserProperties = new List<KeyValuePair<string, string>>();
            Recipients = new List<MapiRecipientData>();
            Attachments = new List<MapiAttachmentData>();
            Properties["MessageClass"] = messageClass;
        }

        public MapiFolderData Folder { get; private set; }
        public string EntryID { get; private set; }
        public bool IsSaved { get { return EntryID != null; } }
        public Dictionary<string, object> Properties { get; private set; }
        public List<KeyValuePair<string, string>> UserProperties { get; private set; }
        public List<MapiRecipientData> Recipients { get; private set; }
        public List<MapiAttachmentData> Attachments { get; private set; }

        public string MessageClass { get { return Get<string>("MessageClass"); } }

        public T Get<T>(string name)
        {
            object v;
            if (Properties.TryGetValue(name, out v) && v is T) return (T)v;
            return default(T);
        }

        public object Get(string name)
        {
            object v;
            return Properties.TryGetValue(name, out v) ? v : null;
        }

        public void Set(string name, object value)
        {
            Properties[name] = value;
        }

        string PathOf(MapiFolderData f)
        {
            return Path.Combine(f.Directory, EntryID + ".xml");
        }

        /// <summary>Writes the item to its folder; the first save gives it its EntryID.</summary>
        public void Save()
        {
            var now = DateTime.Now;
            if (EntryID == null)
            {
                EntryID = "00000000" + Guid.NewGuid().ToString("N").ToUpperInvariant();
                Properties["CreationTime"] = now;
            }
            Properties["LastModificationTime"] = now;
            System.IO.Directory.CreateDirectory(Folder.Directory);
            var root = new XElement("item", new XAttribute("entryId", EntryID));
            foreach (var p in Properties)
            {
                if (p.Value == null) continue;
                root.Add(new XElement("p", new XAttribute("n", p.Key), new XAttribute("t", TypeCode(p.Value)), ToText(p.Value)));
            }
            foreach (var u in UserProperties)
            {
                root.Add(new XElement("u", new XAttribute("n", u.Key), u.Value ?? ""));
            }
            foreach (var r in Recipients)
            {
                root.Add(new XElement("r", new XAttribute("name", r.Name ?? ""), new XAttribute("address", r.Address ?? ""), new XAttribute("type", r.Type)));
            }
            foreach (var a in Attachments)
            {
                root.Add(new XElement("a", new XAttribute("name", a.FileName ?? ""), new XAttribute("contentId", a.ContentID ?? ""), Convert.ToBase64String(a.Content ?? new byte[0])));
            }
            root.Save(PathOf(Folder));
        }

        public void Delete()
        {
            if (EntryID != null && File.Exists(PathOf(Folder)))
            {
                File.Delete(PathOf(Folder));
            }
        }

        /// <summary>Moves the item to another folder, where it is saved; a saved item keeps its EntryID.</summary>
        public void MoveTo(MapiFolderData target)
        {
            if (EntryID == null) { Folder = target; Save(); return; }
            var from = PathOf(Folder);
            Folder = target;
            Save();
            if (File.Exists(from) && !string.Equals(from, PathOf(target), StringComparison.OrdinalIgnoreCase)) File.Delete(from);
        }

        /// <summary>An unsaved copy of the item in the same folder.</summary>
        public MapiItemData Copy()
        {
            var c = new MapiItemData(Folder, MessageClass);
            foreach (var p in Properties) c.Properties[p.Key] = p.Value;
            c.UserProperties.AddRange(UserProperties);
            c.Recipients.AddRange(Recipients.Select(r => new MapiRecipientData { Name = r.Name, Address = r.Address, Type = r.Type }));
            c.Attachments.AddRange(Attachments.Select(a => new MapiAttachmentData { FileName = a.FileName, ContentID = a.ContentID, Content = a.Content }));
            return c;
        }

        internal static MapiItemData Read(MapiFolderData folder, string path)
        {
            XElement root;
            try { root = XElement.Load(path); }
            catch (Exception) { return null; }
            var item = new MapiItemData(folder, null) { EntryID = (string)root.Attribute("entryId") };
            foreach (var p in root.Elements("p"))
            {
                item.Properties[(string)p.Attribute("n")] = FromText((string)p.Attribute("t"), p.Value);
            }
            foreach (var u in root.Elements("u"))
            {
                item.UserProperties.Add(new KeyValuePair<string, string>((string)u.Attribute("n"), u.Value));
            }
            foreach (var r in root.Elements("r"))
            {
                item.Recipients.Add(new MapiRecipientData { Name = (string)r.Attribute("name"), Address = (string)r.Attribute("address"), Type = (int)r.Attribute("type") });
            }
            foreach (var a in root.Elements("a"))
            {
                item.Attachments.Add(new MapiAttachmentData { FileName = (string)a.Attribute("name"), ContentID = (string)a.Attribute("contentId"), Content = Convert.FromBase64String(a.Value) });
            }
            return item;
        }

        static string TypeCode(object v)
        {
            if (v is bool) return "b";
            if (v is int || v is Enum) return "i";
            if (v is DateTime) return "d";
            if (v is double) return "f";
            return "s";
        }

        static string ToText(object v)
        {
            if (v is DateTime) return ((DateTime)v).ToString("o", CultureInfo.InvariantCulture);
            if (v is Enum) return Convert.ToInt32(v, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture);
            return Convert.ToString(v, CultureInfo.InvariantCulture);
        }

        static object FromText(string t, string s)
        {
            switch (t)
            {
                case "b": return bool.Parse(s);
                case "i": return int.Parse(s, CultureInfo.InvariantCulture);
                case "d": return DateTime.Parse(s, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind);
                case "f": return double.Parse(s, CultureInfo.InvariantCulture);
                default: return s;
            }
        }
    }

    public sealed class MapiRecipientData
    {
        public string Name { get; set; }
        public string Address { get; set; }
        /// <summary>OlMailRecipientType: 1 To, 2 Cc, 3 Bcc (meetings: 0 organizer, 1 required, 2 optional).</summary>
        public int Type { get; set; }
    }

    public sealed class MapiAttachmentData
    {
        public string FileName { get; set; }
        public string ContentID { get; set; }
        public byte[] Content { get; set; }
    }
}
