// Stand-in for Outlook Redemption (Interop.Redemption): the RDO session, RDO messages, folders and recipients,
// and the Safe*Item wrappers, working over the MAPI store stand-in (MapiStore.cs) that the Outlook stand-in
// also uses. Only the members that WellaBex calls; 021's own ComImport copies (IAttachments, IAttachment,
// IMAPIUtils, IRDOAttachment) stay in WellaBex.Integration.Outlook.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Redemption.Store;

namespace Redemption
{
    public enum rdoDefaultFolders
    {
        olFolderDeletedItems = 3,
        olFolderOutbox = 4,
        olFolderSentMail = 5,
        olFolderInbox = 6,
        olFolderCalendar = 9,
        olFolderContacts = 10,
        olFolderTasks = 13,
    }

    public enum rdoItemType
    {
        olMailItem = 0,
        olAppointmentItem = 1,
        olContactItem = 2,
        olTaskItem = 3,
    }

    public enum rdoMsgFileFormat
    {
        mffDefault = 0,
    }

    /// <summary>Base of the MAPI objects (Redemption's _MAPIProp).</summary>
    public interface _MAPIProp
    {
    }

    /// <summary>An attachment as the Safe*Item wrappers give it.</summary>
    public interface Attachment
    {
        string FileName { get; }
        void Delete();
        void SaveAsFile(string Path);
        /// <summary>A raw MAPI property by its tag (only PR_ATTACH_CONTENT_ID is kept).</summary>
        object this[int PropTag] { get; set; }
    }

    public interface IRDOSession
    {
        bool LoggedOn { get; }
        object MAPIOBJECT { get; set; }
        void Logon(object ProfileName, object Password, object ShowDialog, object NewSession, object ParentWindowHandle, object NoMailbox);
        RDOFolder GetDefaultFolder(rdoDefaultFolders FolderType);
        RDOMail GetMessageFromID(string EntryIDMessage, object EntryIDStore);
        RDOMail CreateMessageFromMsgFile(string FileName, rdoItemType ItemType, rdoMsgFileFormat FileFormat);
    }

    public interface IRDOMail : _MAPIProp
    {
        string EntryID { get; }
        string Subject { get; set; }
        string Body { get; set; }
        string HTMLBody { get; set; }
        bool Sent { get; set; }
        DateTime SentOn { get; set; }
        string SenderName { get; }
        string SenderEmailAddress { get; }
        string ReceivedByName { get; }
        RDOAddressEntry Sender { get; }
        RDORecipients Recipients { get; }
        RDOAttachments Attachments { get; }
        RDOUserProperties UserProperties { get; }
        object this[int PropTag] { get; set; }
        void Save();
        void SaveAs(string Path, object Type);
    }

    public interface ISafeMailItem
    {
        object Item { get; set; }
        string Body { get; set; }
        string SenderName { get; }
        string SenderEmailAddress { get; }
        string ReceivedByName { get; }
        RDOAddressEntry Sender { get; }
        ISafeRecipients Recipients { get; }
        SafeAttachments Attachments { get; }
        void CopyTo(object Item);
        void SaveAs(string Path, object Type);
        int GetIDsFromNames(string GUID, object ID);
        [System.Runtime.CompilerServices.IndexerName("Fields")]
        object this[int PropTag] { get; set; }
    }

    public interface ISafeRecipient
    {
        RDOAddressEntry AddressEntry { get; }
        object this[int PropTag] { get; }
    }

    public interface IRDORecipient
    {
        RDOAddressEntry AddressEntry { get; }
        object this[int PropTag] { get; }
    }

    public interface ISafeRecipients : IEnumerable
    {
        int Count { get; }
        SafeRecipient this[object Index] { get; }
        SafeRecipient AddEx(string Name, string Address, string AddressType, object Type);
        bool ResolveAll();
    }

    public static class RedemptionLoader
    {
        public static RDOSession new_RDOSession() { return new RDOSession(); }
        public static SafeMailItem new_SafeMailItem() { return new SafeMailItem(); }
        public static SafeMailItem new_SafeContactItem() { return new SafeMailItem(); }
        public static SafeMailItem new_SafeAppointmentItem() { return new SafeMailItem(); }
        public static SafeMailItem new_SafeTaskItem() { return new SafeMailItem(); }
        /// <summary>MAPIUtils is not part of the stand-in; the caller's catch handles its absence.</summary>
        public static dynamic new_MAPIUtils() { throw new NotSupportedException("MAPIUtils is not available in the Redemption stand-in"); }
    }

    /// <summary>An RDO session over the store; MAPIOBJECT is the Outlook namespace's MAPIOBJECT.</summary>
    public class RDOSession : IRDOSession
    {
        MapiStore store;
        object mapiObject;

        public bool LoggedOn { get { return store != null; } }

        public object MAPIOBJECT
        {
            get { return mapiObject; }
            set
            {
                if (!(value is MapiStore)) throw new ArgumentException("Not a MAPI session of the store", "value");
                mapiObject = value;
                store = (MapiStore)value;
            }
        }

        public void Logon(object ProfileName, object Password, object ShowDialog, object NewSession, object ParentWindowHandle, object NoMailbox)
        {
            store = MapiStore.Current;
            mapiObject = store;
        }

        MapiStore Store
        {
            get
            {
                if (store == null) throw new InvalidOperationException("RDOSession is not logged on");
                return store;
            }
        }

        public RDOFolder GetDefaultFolder(rdoDefaultFolders FolderType)
        {
            return new RDOFolder(Store.GetDefaultFolder((int)FolderType));
        }

        public RDOMail GetMessageFromID(string EntryIDMessage, object EntryIDStore)
        {
            var data = Store.GetItemFromID(EntryIDMessage);
            if (data == null) throw new ArgumentException("Message not found: " + EntryIDMessage);
            return new RDOMail(data);
        }

        /// <summary>The .msg file is kept as the store's XML form of the message.</summary>
        public RDOMail CreateMessageFromMsgFile(string FileName, rdoItemType ItemType, rdoMsgFileFormat FileFormat)
        {
            var folder = Store.GetDefaultFolder(6);
            var data = folder.CreateItem(ItemType == rdoItemType.olMailItem ? "IPM.Note" : null);
            return new RDOMail(data) { MsgFile = FileName };
        }
    }

    public class RDOFolder
    {
        internal RDOFolder(MapiFolderData folder) { Data = folder; }
        public MapiFolderData Data { get; private set; }
        public string EntryID { get { return Data.EntryID; } }
        public string StoreID { get { return Data.Store.StoreID; } }
        public string Name { get { return Data.Name; } }
    }

    public class RDOMail : IRDOMail
    {
        internal RDOMail(MapiItemData data) { Data = data; }
        public MapiItemData Data { get; private set; }
        internal string MsgFile { get; set; }

        public string EntryID { get { return Data.EntryID; } }
        public string Subject { get { return Data.Get<string>("Subject"); } set { Data.Set("Subject", value); } }
        public string Body { get { return Data.Get<string>("Body"); } set { Data.Set("Body", value); } }
        public string HTMLBody { get { return Data.Get<string>("HTMLBody"); } set { Data.Set("HTMLBody", value); } }
        public bool Sent { get { return Data.Get<bool>("Sent"); } set { Data.Set("Sent", value); } }
        public DateTime SentOn { get { return Data.Get<DateTime>("SentOn"); } set { Data.Set("SentOn", value); } }
        public string SenderName { get { return Data.Get<string>("SenderName"); } }
        public string SenderEmailAddress { get { return Data.Get<string>("SenderEmailAddress"); } }
        public string ReceivedByName { get { return Data.Get<string>("ReceivedByName"); } }
        public RDOAddressEntry Sender { get { return SenderEmailAddress == null ? null : new RDOAddressEntry(SenderName, SenderEmailAddress); } }
        public RDORecipients Recipients { get { return new RDORecipients(Data); } }
        public RDOAttachments Attachments { get { return new RDOAttachments(Data); } }
        public RDOUserProperties UserProperties { get { return new RDOUserProperties(Data); } }

        /// <summary>Raw properties by tag, kept under their hex tag.</summary>
        public object this[int PropTag]
        {
            get { return Data.Get(SenderTagName(PropTag)); }
            set { Data.Set(SenderTagName(PropTag), value); }
        }

        static string SenderTagName(int tag)
        {
            switch (tag)
            {
                case 0x0C1A001E: return "SenderName";
                case 0x0C1F001E: return "SenderEmailAddress";
                default: return "0x" + tag.ToString("X8");
            }
        }

        public void Save()
        {
            Data.Save();
        }

        /// <summary>Writes the message to a file in the store's XML form.</summary>
        public void SaveAs(string Path, object Type)
        {
            var copy = Data.Copy();
            var xml = new System.Xml.Linq.XElement("message",
                copy.Properties.Where(p => p.Value != null).Select(p => new System.Xml.Linq.XElement("p", new System.Xml.Linq.XAttribute("n", p.Key), Convert.ToString(p.Value, System.Globalization.CultureInfo.InvariantCulture))));
            xml.Save(Path);
        }
    }

    public class RDOAddressEntry
    {
        internal RDOAddressEntry(string name, string address) { Name = name; Address = address; }
        public string Name { get; private set; }
        public string Address { get; private set; }
        public string Type { get { return "SMTP"; } }
        public string SMTPAddress { get { return Address; } }
    }

    public class RDORecipients : IEnumerable
    {
        readonly MapiItemData data;
        internal RDORecipients(MapiItemData data) { this.data = data; }

        public int Count { get { return data.Recipients.Count; } }

        [System.Runtime.CompilerServices.IndexerName("_Item")]
        public RDORecipient this[object Index] { get { return Item(Index); } }

        public RDORecipient Item(object Index)
        {
            var r = data.Recipients[Convert.ToInt32(Index) - 1];
            return new RDORecipient(data, r);
        }

        public RDORecipient AddEx(string Name, string Address, string AddressType, object Type)
        {
            var r = new MapiRecipientData { Name = Name, Address = Address, Type = Type is int ? (int)Type : 1 };
            data.Recipients.Add(r);
            return new RDORecipient(data, r);
        }

        /// <summary>A recipient resolves when it has an address with an @.</summary>
        public bool ResolveAll(object ShowDialog, object ParentWndHandle)
        {
            return data.Recipients.All(r => r.Address != null && r.Address.Contains("@"));
        }

        public IEnumerator GetEnumerator()
        {
            return data.Recipients.Select(r => new RDORecipient(data, r)).ToList().GetEnumerator();
        }
    }

    public class RDORecipient : IRDORecipient, ISafeRecipient
    {
        readonly MapiItemData item;
        internal RDORecipient(MapiItemData item, MapiRecipientData data) { this.item = item; Data = data; }
        internal MapiRecipientData Data { get; private set; }
        public string Name { get { return Data.Name; } }
        public string Address { get { return Data.Address; } }
        public int Type { get { return Data.Type; } set { Data.Type = value; } }
        public bool Resolved { get { return Data.Address != null && Data.Address.Contains("@"); } }
        public RDOAddressEntry AddressEntry { get { return new RDOAddressEntry(Data.Name, Data.Address); } }
        public void Delete() { item.Recipients.Remove(Data); }
        /// <summary>PR_RECIPIENT_FLAGS: 3 marks the organizer (sendable + organizer), 1 any other recipient.</summary>
        public object this[int PropTag] { get { return PropTag == 0x5FFD0003 ? (Data.Type == 0 ? 3 : 1) : (object)null; } }
    }

    public class SafeRecipient : RDORecipient
    {
        internal SafeRecipient(MapiItemData item, MapiRecipientData data) : base(item, data) { }
    }

    public class RDOAttachments : IEnumerable
    {
        readonly MapiItemData data;
        internal RDOAttachments(MapiItemData data) { this.data = data; }
        public int Count { get { return data.Attachments.Count; } }
        /// <summary>The caller takes the attachment as its own IRDOAttachment view.</summary>
        public dynamic this[object Index] { get { return new RDOAttachment(data, data.Attachments[Convert.ToInt32(Index) - 1]); } }
        public IEnumerator GetEnumerator() { return data.Attachments.Select(a => new RDOAttachment(data, a)).ToList().GetEnumerator(); }
    }

    public class RDOAttachment : Attachment, _MAPIProp
    {
        readonly MapiItemData item;
        readonly MapiAttachmentData data;
        internal RDOAttachment(MapiItemData item, MapiAttachmentData data) { this.item = item; this.data = data; }
        public string FileName { get { return data.FileName; } set { data.FileName = value; } }
        public string ContentID { get { return data.ContentID; } set { data.ContentID = value; } }
        public void Delete() { item.Attachments.Remove(data); }
        public void SaveAsFile(string Path) { File.WriteAllBytes(Path, data.Content ?? new byte[0]); }
        public object this[int PropTag]
        {
            get { return PropTag == 0x3712001E ? data.ContentID : null; }
            set { if (PropTag == 0x3712001E) data.ContentID = value as string; }
        }
    }

    public class SafeAttachments : IEnumerable
    {
        readonly MapiItemData data;
        internal SafeAttachments(MapiItemData data) { this.data = data; }
        public int Count { get { return data.Attachments.Count; } }
        public Attachment this[object Index] { get { return new RDOAttachment(data, data.Attachments[Convert.ToInt32(Index) - 1]); } }
        public IEnumerator GetEnumerator() { return data.Attachments.Select(a => new RDOAttachment(data, a)).ToList().GetEnumerator(); }

        /// <summary>Attaches a copy of the file Source.</summary>
        public Attachment Add(object Source, object Type, object Position, object DisplayName)
        {
            var path = Convert.ToString(Source);
            var a = new MapiAttachmentData { FileName = DisplayName is string && ((string)DisplayName).Length > 0 ? (string)DisplayName : System.IO.Path.GetFileName(path), Content = File.ReadAllBytes(path) };
            data.Attachments.Add(a);
            return new RDOAttachment(data, a);
        }
    }

    public class RDOUserProperties
    {
        readonly MapiItemData data;
        internal RDOUserProperties(MapiItemData data) { this.data = data; }
        public int Count { get { return data.UserProperties.Count; } }
        [System.Runtime.CompilerServices.IndexerName("_Item")]
        public RDOUserProperty this[object Index] { get { return Item(Index); } }
        public RDOUserProperty Item(object Index)
        {
            int i = Index is int ? (int)Index - 1 : data.UserProperties.FindIndex(p => string.Equals(p.Key, Convert.ToString(Index), StringComparison.OrdinalIgnoreCase));
            return i >= 0 && i < data.UserProperties.Count ? new RDOUserProperty(data, data.UserProperties[i].Key) : null;
        }
    }

    public class RDOUserProperty
    {
        readonly MapiItemData data;
        internal RDOUserProperty(MapiItemData data, string name) { this.data = data; Name = name; }
        public string Name { get; private set; }
        public object Value
        {
            get { return data.UserProperties.FirstOrDefault(p => p.Key == Name).Value; }
            set
            {
                int i = data.UserProperties.FindIndex(p => p.Key == Name);
                var kv = new KeyValuePair<string, string>(Name, Convert.ToString(value, System.Globalization.CultureInfo.InvariantCulture));
                if (i >= 0) data.UserProperties[i] = kv; else data.UserProperties.Add(kv);
            }
        }
        public void Delete() { data.UserProperties.RemoveAll(p => p.Key == Name); }
        /// <summary>Whether the property is printed with the item; kept per item under "Printable:name".</summary>
        public bool Printable
        {
            get { object v = data.Get("Printable:" + Name); return v == null || (bool)v; }
            set { data.Set("Printable:" + Name, value); }
        }
    }

    /// <summary>Wraps an Outlook item (Item) over the same store record.</summary>
    public class SafeMailItem : ISafeMailItem
    {
        object item;
        MapiItemData data;

        /// <summary>The Outlook item; it must come from the Outlook stand-in (it exposes its store record as MapiData).</summary>
        public object Item
        {
            get { return item; }
            set
            {
                item = value;
                var p = value == null ? null : value.GetType().GetProperty("MapiData");
                data = p == null ? null : (MapiItemData)p.GetValue(value, null);
                if (value != null && data == null) throw new ArgumentException("Not an item of the Outlook store", "value");
            }
        }

        MapiItemData Data
        {
            get
            {
                if (data == null) throw new InvalidOperationException("SafeMailItem.Item is not set");
                return data;
            }
        }

        public string Body { get { return Data.Get<string>("Body"); } set { Data.Set("Body", value); } }
        public string SenderName { get { return Data.Get<string>("SenderName"); } }
        public string SenderEmailAddress { get { return Data.Get<string>("SenderEmailAddress"); } }
        public string ReceivedByName { get { return Data.Get<string>("ReceivedByName"); } }
        public RDOAddressEntry Sender { get { return SenderEmailAddress == null ? null : new RDOAddressEntry(SenderName, SenderEmailAddress); } }
        public ISafeRecipients Recipients { get { return new SafeRecipients(Data); } }
        public SafeAttachments Attachments { get { return new SafeAttachments(Data); } }

        /// <summary>Copies the properties, recipients and attachments into an RDO message.</summary>
        public void CopyTo(object Item)
        {
            var target = Item as RDOMail;
            if (target == null) throw new ArgumentException("CopyTo needs an RDO message", "Item");
            foreach (var p in Data.Properties) if (p.Key != "MessageClass") target.Data.Set(p.Key, p.Value);
            target.Data.Recipients.AddRange(Data.Recipients.Select(r => new MapiRecipientData { Name = r.Name, Address = r.Address, Type = r.Type }));
            target.Data.Attachments.AddRange(Data.Attachments.Select(a => new MapiAttachmentData { FileName = a.FileName, ContentID = a.ContentID, Content = a.Content }));
        }

        public void SaveAs(string Path, object Type)
        {
            new RDOMail(Data).SaveAs(Path, Type);
        }

        /// <summary>The tag of a named property: a number in the named range (0x8000 up) fixed per name.</summary>
        public int GetIDsFromNames(string GUID, object ID)
        {
            return NamedPropertyTag(GUID, ID);
        }

        internal static int NamedPropertyTag(string guid, object id)
        {
            var key = (guid + "/" + Convert.ToString(id, System.Globalization.CultureInfo.InvariantCulture)).ToUpperInvariant();
            int h = 0;
            foreach (var c in key) h = unchecked(h * 31 + c);
            return unchecked((int)(0x80000000 | ((uint)(h & 0x7FFF) << 16)));
        }

        /// <summary>Raw properties by tag, kept on the same record as RDOMail's.</summary>
        [System.Runtime.CompilerServices.IndexerName("Fields")]
        public object this[int PropTag]
        {
            get { return new RDOMail(Data)[PropTag]; }
            set { new RDOMail(Data)[PropTag] = value; }
        }
    }

    public class SafeRecipients : ISafeRecipients
    {
        readonly MapiItemData data;
        internal SafeRecipients(MapiItemData data) { this.data = data; }
        public int Count { get { return data.Recipients.Count; } }
        [System.Runtime.CompilerServices.IndexerName("_Item")]
        public SafeRecipient this[object Index] { get { return Item(Index); } }
        public SafeRecipient Item(object Index) { return new SafeRecipient(data, data.Recipients[Convert.ToInt32(Index) - 1]); }
        public SafeRecipient AddEx(string Name, string Address, string AddressType, object Type)
        {
            var r = new MapiRecipientData { Name = Name, Address = Address, Type = Type is int ? (int)Type : 1 };
            data.Recipients.Add(r);
            return new SafeRecipient(data, r);
        }
        public bool ResolveAll() { return data.Recipients.All(r => r.Address != null && r.Address.Contains("@")); }
        public IEnumerator GetEnumerator() { return data.Recipients.Select(r => new SafeRecipient(data, r)).ToList().GetEnumerator(); }
    }
}
