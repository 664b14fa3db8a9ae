// Stand-in for Outlook's Application object (ProgId "Outlook.Application"): one instance per process, over the
// MAPI store stand-in. Members are public because WellaBex reaches them late-bound.
using System;
using System.Runtime.InteropServices;

namespace Microsoft.Office.Interop.Outlook
{
    public interface _Application
    {
        NameSpace GetNamespace(string Type);
        Explorer ActiveExplorer();
        Inspector ActiveInspector();
        object ActiveWindow();
    }

    /// <summary>Outlook's ItemSend: setting Cancel keeps the item from being sent.</summary>
    public delegate void ApplicationEvents_11_ItemSendEventHandler(object Item, ref bool Cancel);

    [ProgId("Outlook.Application")]
    public class Application : _Application
    {
        static readonly object sync = new object();
        static Application running;
        readonly NameSpace session;
        readonly Explorers explorers;

        public Application()
        {
            session = new NameSpace(this);
            explorers = new Explorers(this);
        }

        /// <summary>The running Outlook of this process (what the running object table would give).</summary>
        public static Application GetActiveInstance()
        {
            lock (sync)
            {
                return running ?? (running = new Application());
            }
        }

        public string Version { get { return "16.0.0.0"; } }
        public string Name { get { return "Outlook"; } }
        public NameSpace Session { get { return session; } }
        public Explorers Explorers { get { return explorers; } }

        public NameSpace GetNamespace(string Type)
        {
            if (!string.Equals(Type, "MAPI", StringComparison.OrdinalIgnoreCase)) throw new ArgumentException("Only the MAPI namespace exists", "Type");
            return session;
        }

        public Explorer ActiveExplorer()
        {
            return explorers.Item(1);
        }

        /// <summary>Raised before an item is sent (the add-in's file-on-send hooks it).</summary>
        public event ApplicationEvents_11_ItemSendEventHandler ItemSend;

        /// <summary>True when a handler of ItemSend cancelled the send.</summary>
        internal bool RaiseItemSend(object item)
        {
            bool cancel = false;
            var handler = ItemSend;
            if (handler != null)
                handler(item, ref cancel);
            return cancel;
        }

        /// <summary>The inspector of the item last displayed (the stand-in draws no window), else none.</summary>
        public Inspector ActiveInspector()
        {
            return activeInspector;
        }

        internal Inspector activeInspector;

        /// <summary>The window on top: the active inspector, else the explorer.</summary>
        public object ActiveWindow()
        {
            return (object)activeInspector ?? ActiveExplorer();
        }

        /// <summary>A new, unsaved item: 0 mail, 1 appointment, 2 contact, 3 task (OlItemType).</summary>
        public object CreateItem(object ItemType)
        {
            int type = Convert.ToInt32(ItemType);
            switch (type)
            {
                case 0:
                    // A new mail starts with Outlook's empty HTML body.
                    var mail = (MailItem)session.GetDefaultFolder(16).CreateItem("IPM.Note");
                    mail.HTMLBody = "<html><head></head><body></body></html>";
                    return mail;
                case 1: return session.GetDefaultFolder(9).CreateItem("IPM.Appointment");
                case 2: return session.GetDefaultFolder(10).CreateItem("IPM.Contact");
                case 3: return session.GetDefaultFolder(13).CreateItem("IPM.Task");
                default: throw new ArgumentException("Item type not supported: " + type, "ItemType");
            }
        }
    }
}
