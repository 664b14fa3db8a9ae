// Stand-in for what every Outlook item (mail, contact, appointment, task) has: its store record, folder,
// EntryID, common properties, user properties, recipients, attachments, and Save/Delete/Move/Copy/Send.
using System;
using System.Linq;
using Redemption.Store;

namespace Microsoft.Office.Interop.Outlook
{
    public abstract class OutlookItem
    {
        /// <summary>Outlook's "no date" (1 Jan 4501), what an unset date property reads.</summary>
        protected static readonly DateTime NoDate = new DateTime(4501, 1, 1);
        readonly NameSpace session;

        protected OutlookItem(NameSpace session, MapiItemData data)
        {
            this.session = session;
            MapiData = data;
        }

        internal static OutlookItem Wrap(NameSpace session, MapiItemData data)
        {
            string mc = data.MessageClass ?? "";
            if (mc.StartsWith("IPM.Contact", StringComparison.OrdinalIgnoreCase)) return new ContactItem(session, data);
            if (mc.StartsWith("IPM.Appointment", StringComparison.OrdinalIgnoreCase)) return new AppointmentItem(session, data);
            if (mc.StartsWith("IPM.Task", StringComparison.OrdinalIgnoreCase)) return new TaskItem(session, data);
            return new MailItem(session, data);
        }

        /// <summary>The item's record in the store (Redemption's SafeMailItem reaches the item through it).</summary>
        public MapiItemData MapiData { get; private set; }

        /// <summary>OlObjectClass of the item.</summary>
        public abstract int Class { get; }

        public NameSpace Session { get { return session; } }
        public Application Application { get { return session.Application; } }
        public object Parent { get { return new MAPIFolder(session, MapiData.Folder); } }
        public string EntryID { get { return MapiData.EntryID; } }
        public bool Saved { get; private set; }

        public string MessageClass { get { return Get<string>("MessageClass"); } set { Set("MessageClass", value); } }
        public string Subject { get { return Get<string>("Subject"); } set { Set("Subject", value); } }
        public string Body { get { return Get<string>("Body"); } set { Set("Body", value); } }
        public string Categories { get { return Get<string>("Categories"); } set { Set("Categories", value); } }
        public int Sensitivity { get { return Get<int>("Sensitivity"); } set { Set("Sensitivity", value); } }
        public int Importance { get { return GetOr("Importance", 1); } set { Set("Importance", value); } }
        public DateTime CreationTime { get { return GetOr("CreationTime", NoDate); } }
        public DateTime LastModificationTime { get { return GetOr("LastModificationTime", NoDate); } }

        public UserProperties UserProperties { get { return new UserProperties(MapiData); } }
        public Recipients Recipients { get { return new Recipients(MapiData); } }
        public Attachments Attachments { get { return new Attachments(MapiData); } }
        public PropertyAccessor PropertyAccessor { get { return new PropertyAccessor(MapiData.Properties); } }

        protected T Get<T>(string name)
        {
            return MapiData.Get<T>(name);
        }

        protected T GetOr<T>(string name, T missing)
        {
            object v = MapiData.Get(name);
            return v is T ? (T)v : missing;
        }

        protected void Set(string name, object value)
        {
            MapiData.Set(name, value);
            Saved = false;
        }

        public void Save()
        {
            MapiData.Save();
            Saved = true;
        }

        /// <summary>Moves the item to Deleted Items; an item already there is removed from the store.</summary>
        public void Delete()
        {
            if (MapiData.Folder.DefaultId == 3)
            {
                MapiData.Delete();
            }
            else
            {
                MapiData.MoveTo(session.Store.GetDefaultFolder(3));
            }
        }

        public object Move(object DestFldr)
        {
            var folder = DestFldr as MAPIFolder;
            if (folder == null) throw new ArgumentException("Not a folder", "DestFldr");
            MapiData.MoveTo(folder.Data);
            Saved = true;
            return this;
        }

        /// <summary>A saved copy in the same folder.</summary>
        public object Copy()
        {
            var copy = MapiData.Copy();
            copy.Save();
            return Wrap(session, copy);
        }

        /// <summary>
        /// The stand-in draws no window: displaying an item makes it the active inspector's item, and an item never saved is
        /// kept in its folder (a new mail in Drafts, a new meeting in the Calendar), as Outlook's AutoSave keeps an open item.
        /// </summary>
        public void Display()
        {
            Application.activeInspector = new Inspector(this);
            if (!MapiData.IsSaved)
            {
                Save();
            }
        }

        public void Display(object Modal)
        {
            Display();
        }

        /// <summary>0 olSave saves; 1 olDiscard and 2 olPromptForSave close without saving.</summary>
        public void Close(object SaveMode)
        {
            if (Convert.ToInt32(SaveMode) == 0)
            {
                Save();
            }
        }

        /// <summary>Writes the item to a file (the store's XML form of it).</summary>
        public void SaveAs(string Path, object Type = null)
        {
            var xml = new System.Xml.Linq.XElement("message",
                MapiData.Properties.Where(p => p.Value != null).Select(p => new System.Xml.Linq.XElement("p", new System.Xml.Linq.XAttribute("n", p.Key), Convert.ToString(p.Value, System.Globalization.CultureInfo.InvariantCulture))));
            xml.Save(Path);
        }

        /// <summary>
        /// Sends the item unless a handler of the application's ItemSend cancels it: it needs a recipient; the sent message is filed in Sent Items with the sender's
        /// name and address and the send time.
        /// </summary>
        public virtual void Send()
        {
            if (Application.RaiseItemSend(this))
                return;
            var sent = SentMessageData();
            sent.Set("Sent", true);
            sent.Set("SentOn", DateTime.Now);
            sent.Set("SenderName", Environment.UserName);
            sent.Set("SenderEmailAddress", Environment.UserName + "@localhost");
            sent.MoveTo(session.Store.GetDefaultFolder(5));
        }

        /// <summary>The record that goes to Sent Items: the item itself for mail, a copy for meeting and task requests.</summary>
        protected virtual MapiItemData SentMessageData()
        {
            if (MapiData.Recipients.Count == 0 || MapiData.Recipients.Any(r => r.Address == null))
            {
                throw new InvalidOperationException("Outlook does not recognize one or more names.");
            }
            return MapiData;
        }
    }
}
