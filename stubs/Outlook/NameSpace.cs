// Stand-in for Outlook's MAPI NameSpace: default folders and item/folder lookup by EntryID in the store stand-in.
using System;
using System.Reflection;
using Redemption.Store;

namespace Microsoft.Office.Interop.Outlook
{
    public class NameSpace
    {
        readonly Application application;
        readonly AddressLists addressLists = new AddressLists();

        internal NameSpace(Application application)
        {
            this.application = application;
        }

        internal MapiStore Store { get { return MapiStore.Current; } }

        public Application Application { get { return application; } }
        public Application Parent { get { return application; } }
        public NameSpace Session { get { return this; } }
        public string Type { get { return "MAPI"; } }
        /// <summary>The MAPI session: the store, which Redemption's RDOSession takes as its MAPIOBJECT.</summary>
        public object MAPIOBJECT { get { return Store; } }
        public AddressLists AddressLists { get { return addressLists; } }

        public void Logon()
        {
        }

        public void Logon(object Profile, object Password, object ShowDialog, object NewSession)
        {
        }

        public void SendAndReceive(bool showProgressDialog)
        {
        }

        /// <summary>A default folder by OlDefaultFolders number.</summary>
        public MAPIFolder GetDefaultFolder(object FolderType)
        {
            return new MAPIFolder(this, Store.GetDefaultFolder(Convert.ToInt32(FolderType)));
        }

        public MAPIFolder GetFolderFromID(string EntryIDFolder)
        {
            return GetFolderFromID(EntryIDFolder, Missing.Value);
        }

        public MAPIFolder GetFolderFromID(string EntryIDFolder, object EntryIDStore = null)
        {
            CheckStore(EntryIDStore);
            var f = Store.GetFolderFromID(EntryIDFolder);
            if (f == null) throw new ArgumentException("The folder was not found: " + EntryIDFolder);
            return new MAPIFolder(this, f);
        }

        public object GetItemFromID(string EntryIDItem)
        {
            return GetItemFromID(EntryIDItem, Missing.Value);
        }

        public object GetItemFromID(string EntryIDItem, object EntryIDStore = null)
        {
            CheckStore(EntryIDStore);
            var data = Store.GetItemFromID(EntryIDItem);
            if (data == null) throw new ArgumentException("The item was not found: " + EntryIDItem);
            return OutlookItem.Wrap(this, data);
        }

        void CheckStore(object storeId)
        {
            var s = storeId as string;
            if (!string.IsNullOrEmpty(s) && !string.Equals(s, Store.StoreID, StringComparison.OrdinalIgnoreCase))
            {
                throw new ArgumentException("The store was not found: " + s);
            }
        }
    }

    /// <summary>The address books; the stand-in has no Exchange address lists.</summary>
    public class AddressLists
    {
        public int Count { get { return 0; } }

        public object Item(object Index)
        {
            throw new IndexOutOfRangeException("No address lists");
        }
    }
}
