// Stand-in for an Outlook mail message (MailItem, also the PIA's _MailItem) of the store stand-in.
using System;
using System.Linq;
using Redemption.Store;

namespace Microsoft.Office.Interop.Outlook
{
    public interface _MailItem
    {
        string EntryID { get; }
        string Subject { get; set; }
        string To { get; }
        Recipients Recipients { get; }
        UserProperties UserProperties { get; }
        void Save();
    }

    public class MailItem : OutlookItem, _MailItem
    {
        internal MailItem(NameSpace session, MapiItemData data) : base(session, data)
        {
        }

        /// <summary>olMail.</summary>
        public override int Class { get { return 43; } }

        public string HTMLBody { get { return Get<string>("HTMLBody"); } set { Set("HTMLBody", value); } }
        public bool Sent { get { return Get<bool>("Sent"); } }
        public DateTime SentOn { get { return GetOr("SentOn", NoDate); } }
        public DateTime ReceivedTime { get { return GetOr("ReceivedTime", NoDate); } }
        public string SenderName { get { return Get<string>("SenderName"); } }
        public string SenderEmailAddress { get { return Get<string>("SenderEmailAddress"); } }
        public string ReceivedByName { get { return Get<string>("ReceivedByName"); } }
        /// <summary>The account to send with; the stand-in sends with the default account (none set).</summary>
        public object SendUsingAccount { get { return null; } set { } }

        /// <summary>The To recipients' names, separated by "; ".</summary>
        public string To
        {
            get { return string.Join("; ", MapiData.Recipients.Where(r => r.Type == 1).Select(r => r.Name ?? r.Address)); }
        }
    }
}
