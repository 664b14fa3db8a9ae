// Stand-ins for the collections an Outlook item has (UserProperties, Recipients, Attachments), its PropertyAccessor,
// and the Explorer/Selection objects of the (window-less) Outlook stand-in, kept on the item's store record.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Redemption.Store;

namespace Microsoft.Office.Interop.Outlook
{
    public class UserProperties
    {
        readonly MapiItemData data;
        internal UserProperties(MapiItemData data) { this.data = data; }

        public int Count { get { return data.UserProperties.Count; } }

        /// <summary>A property by 1-based index or by name; null when there is none of that name.</summary>
        public UserProperty Item(object Index)
        {
            if (Index is int)
            {
                return new UserProperty(data, data.UserProperties[(int)Index - 1].Key);
            }
            string name = Convert.ToString(Index);
            var i = data.UserProperties.FindIndex(p => string.Equals(p.Key, name, StringComparison.OrdinalIgnoreCase));
            return i < 0 ? null : new UserProperty(data, data.UserProperties[i].Key);
        }

        public UserProperty Find(string Name)
        {
            return Item(Name);
        }

        public UserProperty Add(string Name, object Type)
        {
            if (Item(Name) == null) data.UserProperties.Add(new KeyValuePair<string, string>(Name, ""));
            return new UserProperty(data, Name);
        }

        public UserProperty Add(string Name, object Type, object AddToFolderFields)
        {
            return Add(Name, Type);
        }

        public UserProperty Add(string Name, object Type, object AddToFolderFields, object DisplayFormat = null)
        {
            return Add(Name, Type);
        }
    }

    public class UserProperty
    {
        readonly MapiItemData data;
        internal UserProperty(MapiItemData data, string name) { this.data = data; Name = name; }

        public string Name { get; private set; }
        /// <summary>olText.</summary>
        public int Type { get { return 1; } }

        public object Value
        {
            get { return data.UserProperties.FirstOrDefault(p => p.Key == Name).Value; }
            set
            {
                var kv = new KeyValuePair<string, string>(Name, Convert.ToString(value, System.Globalization.CultureInfo.InvariantCulture));
                int i = data.UserProperties.FindIndex(p => p.Key == Name);
                if (i >= 0) data.UserProperties[i] = kv; else data.UserProperties.Add(kv);
            }
        }

        public void Delete()
        {
            data.UserProperties.RemoveAll(p => p.Key == Name);
        }
    }

    public class Recipients : System.Collections.IEnumerable
    {
        readonly MapiItemData data;
        internal Recipients(MapiItemData data) { this.data = data; }

        public int Count { get { return data.Recipients.Count; } }

        public Recipient Item(object Index)
        {
            return new Recipient(data, data.Recipients[Convert.ToInt32(Index) - 1]);
        }

        /// <summary>A new To recipient: "Name &lt;address&gt;", or an address alone; a name without an @ does not resolve.</summary>
        public Recipient Add(string Name)
        {
            var m = System.Text.RegularExpressions.Regex.Match(Name ?? "", @"^\s*(?<n>.*?)\s*<(?<a>[^<>@\s]+@[^<>\s]+)>\s*$");
            var r = m.Success
                ? new MapiRecipientData { Name = m.Groups["n"].Value.Length > 0 ? m.Groups["n"].Value : m.Groups["a"].Value, Address = m.Groups["a"].Value, Type = 1 }
                : new MapiRecipientData { Name = Name, Address = Name != null && Name.Contains("@") ? Name.Trim() : null, Type = 1 };
            data.Recipients.Add(r);
            return new Recipient(data, r);
        }

        public bool ResolveAll()
        {
            return data.Recipients.All(r => r.Address != null);
        }

        public System.Collections.IEnumerator GetEnumerator()
        {
            return data.Recipients.Select(r => new Recipient(data, r)).ToList().GetEnumerator();
        }
    }

    public class Recipient
    {
        readonly MapiItemData item;
        readonly MapiRecipientData r;
        internal Recipient(MapiItemData item, MapiRecipientData r) { this.item = item; this.r = r; }

        public string Name { get { return r.Name; } }
        public string Address { get { return r.Address; } }
        public int Type { get { return r.Type; } set { r.Type = value; } }
        public bool Resolved { get { return r.Address != null; } }
        public AddressEntry AddressEntry { get { return new AddressEntry(r.Name, r.Address); } }
        public PropertyAccessor PropertyAccessor { get { return new PropertyAccessor(new Dictionary<string, object> { { "http://schemas.microsoft.com/mapi/proptag/0x5FFD0003", r.Type == 0 ? 3 : 1 } }); } }

        /// <summary>Only SMTP addresses resolve in the stand-in.</summary>
        public bool Resolve()
        {
            return Resolved;
        }

        public void Delete()
        {
            item.Recipients.Remove(r);
        }
    }

    public class AddressEntry
    {
        internal AddressEntry(string name, string address) { Name = name; Address = address; }
        public string Name { get; private set; }
        public string Address { get; private set; }
        public string Type { get { return "SMTP"; } }
    }

    public class Attachments : System.Collections.IEnumerable
    {
        readonly MapiItemData data;
        internal Attachments(MapiItemData data) { this.data = data; }

        public int Count { get { return data.Attachments.Count; } }

        public Attachment Item(object Index)
        {
            return new Attachment(data, data.Attachments[Convert.ToInt32(Index) - 1]);
        }

        /// <summary>Attaches a copy of the file Source.</summary>
        public Attachment Add(object Source, object Type = null, object Position = null, object DisplayName = null)
        {
            string path = Convert.ToString(Source);
            var a = new MapiAttachmentData
            {
                FileName = DisplayName is string && ((string)DisplayName).Length > 0 ? (string)DisplayName : Path.GetFileName(path),
                Content = File.ReadAllBytes(path)
            };
            data.Attachments.Add(a);
            return new Attachment(data, a);
        }

        public System.Collections.IEnumerator GetEnumerator()
        {
            return data.Attachments.Select(a => new Attachment(data, a)).ToList().GetEnumerator();
        }
    }

    public class Attachment
    {
        const string ContentIdSchema = "http://schemas.microsoft.com/mapi/proptag/0x3712001E";
        readonly MapiItemData item;
        readonly MapiAttachmentData a;
        internal Attachment(MapiItemData item, MapiAttachmentData a) { this.item = item; this.a = a; }

        public string FileName { get { return a.FileName; } }
        public string DisplayName { get { return a.FileName; } }
        public PropertyAccessor PropertyAccessor { get { return new PropertyAccessor(a); } }

        public void SaveAsFile(string Path)
        {
            File.WriteAllBytes(Path, a.Content ?? new byte[0]);
        }

        public void Delete()
        {
            item.Attachments.Remove(a);
        }

        internal static string ContentIdKey { get { return ContentIdSchema; } }
    }

    /// <summary>Properties by schema name ("http://schemas.microsoft.com/mapi/...").</summary>
    public class PropertyAccessor
    {
        readonly IDictionary<string, object> values;
        readonly MapiAttachmentData attachment;

        internal PropertyAccessor(IDictionary<string, object> values) { this.values = values; }
        internal PropertyAccessor(MapiAttachmentData attachment) { this.attachment = attachment; }

        public object GetProperty(string SchemaName)
        {
            if (attachment != null)
            {
                if (string.Equals(SchemaName, Attachment.ContentIdKey, StringComparison.OrdinalIgnoreCase)) return attachment.ContentID ?? "";
                throw new ArgumentException("Property not found: " + SchemaName);
            }
            object v;
            if (!values.TryGetValue(SchemaName, out v)) throw new ArgumentException("Property not found: " + SchemaName);
            return v;
        }

        public void SetProperty(string SchemaName, object Value)
        {
            if (attachment != null)
            {
                if (string.Equals(SchemaName, Attachment.ContentIdKey, StringComparison.OrdinalIgnoreCase)) attachment.ContentID = Convert.ToString(Value);
                return;
            }
            values[SchemaName] = Value;
        }
    }

    public interface _Explorer
    {
        Selection Selection { get; }
    }

    /// <summary>The Outlook windows; the stand-in has one explorer, and nothing selects items in it.</summary>
    public class Explorers
    {
        readonly Explorer explorer;
        internal Explorers(Application app) { explorer = new Explorer(app); }
        public int Count { get { return 1; } }
        public Explorer Item(object Index)
        {
            if (Convert.ToInt32(Index) != 1) throw new IndexOutOfRangeException();
            return explorer;
        }
    }

    public class Explorer : _Explorer
    {
        readonly Application app;
        readonly List<object> selected = new List<object>();
        internal Explorer(Application app) { this.app = app; }
        public Application Application { get { return app; } }
        public Selection Selection { get { return new Selection(selected); } }
        public void RemoveFromSelection(object Item) { selected.Remove(Item); }
        public void AddToSelection(object Item) { if (!selected.Contains(Item)) selected.Add(Item); }
    }

    public class Selection
    {
        readonly List<object> items;
        internal Selection(List<object> items) { this.items = items.ToList(); }
        public int Count { get { return items.Count; } }
        public object Item(object Index) { return items[Convert.ToInt32(Index) - 1]; }
    }

    /// <summary>An item's window (opened by the item's Display); the stand-in draws none, CurrentItem is the item.</summary>
    public class Inspector
    {
        internal Inspector(object item) { CurrentItem = item; }
        public object CurrentItem { get; private set; }
    }
}
