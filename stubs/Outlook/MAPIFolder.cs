// Stand-in for an Outlook folder (MAPIFolder) of the store stand-in.
using System;
using Redemption.Store;

namespace Microsoft.Office.Interop.Outlook
{
    public class MAPIFolder
    {
        readonly NameSpace session;

        internal MAPIFolder(NameSpace session, MapiFolderData data)
        {
            this.session = session;
            Data = data;
        }

        internal MapiFolderData Data { get; private set; }

        public NameSpace Session { get { return session; } }
        /// <summary>The folder's parent is the namespace (the store's top), which has no EntryID.</summary>
        public object Parent { get { return session; } }
        public string EntryID { get { return Data.EntryID; } }
        public string StoreID { get { return Data.Store.StoreID; } }
        public string Name { get { return Data.Name; } }
        public string FolderPath { get { return Data.FolderPath; } }
        public Items Items { get { return new Items(this); } }

        internal OutlookItem CreateItem(string messageClass)
        {
            return OutlookItem.Wrap(session, Data.CreateItem(messageClass));
        }
    }
}
