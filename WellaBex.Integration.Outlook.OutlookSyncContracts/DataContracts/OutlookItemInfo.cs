using System;
using System.Linq;
using System.Runtime.Serialization;
using WellaBex.BusinessLayer;

namespace WellaBex.Integration.Outlook.OutlookSync.DataContracts
{
    /// <summary>
    /// Represents and holds information about a Microsoft Office Outlook 
    /// Item that is either synchronized with or in the process of being 
    /// synchronized and imported into the Clarity database.
    /// </summary>
    [DataContract(Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.Application", Name = "OutlookItemInfo")]
    public struct OutlookItemInfo
    {
        /// <summary>
        /// The key identifier for the Outlook Item, which is same as the 
        /// Outlook.MailItem.EntryID 
        /// property value for an Email, or the Outlook.ContactItemEntryID 
        /// property value for a Contact,
        /// or the Outlook.AppointmentItem.GlobalAppoinmentItemID for a 
        /// meeting or appoinment. The value 
        /// is a string that can be used to locate the Outlook Item in the 
        /// local Profile storage.
        /// </summary>
        [DataMember]
        public String EntryID
        {
            // The DataContract namespace and name fix the wire identity, so renaming this struct
            // or its namespace leaves serialized data readable only while that attribute stays
            // unchanged.
            get;
            set;
        }

        /// <summary>
        /// The key identifier for the user Message Store instance that owns 
        /// the Outlook Item, which is the 
        /// same as the Outlook.Item.Parent.StoreID property. This value is a 
        /// string that can be used to
        /// locate the instance of the Outlook user Message Store that holds 
        /// the Outlook Item in the local
        /// Profile storage.
        /// </summary>
        [DataMember]
        public String StoreID
        {
            // Being a struct, a copy taken from a collection or return value is separate, so
            // setting properties on it leaves the stored instance unchanged.
            get;
            set;
        }

        /// <summary>
        /// The Outlook Item subject or title.
        /// </summary>
        [DataMember]
        public String Subject
        {
            get;
            set;
        }

        /// <summary>
        /// Indicates the synchronization status of the Outlook Item. OutlookItemMark.Created indicates the Item is new to both  
        /// Outlook and Clarity. OutlookItemMark.Changed indicates the Item exists in both Outlook 
        /// and Clarity, and it has been changed since the last time it was synchronized. 
        /// OutlookItemMark.Unchanged indicates the Item exists in both Outlook and Clarity, but 
        /// it has not been changed since the last time it was synchronized.
        /// </summary>
        [DataMember]
        public ObjectMark Mark
        {
            // A default instance carries the zero value of ObjectMark, so an item never marked
            // still holds whatever that enum defines at zero.
            get;
            set;
        }

        /// <summary>
        /// The list of email address boxed with the email address alias
        /// associated with the Outlook Item. Normally, only the first email 
        /// address is considered the 
        /// primary Contact Note association key, but the entire collection of 
        /// email addresses are used when attempting
        /// to associate the Item with a Note for the Contact.
        /// </summary>
        [DataMember]
        public string[] Emails
        {
            // This may be null on a default or deserialized instance; readers must check before
            // taking the first element as the primary key.
            get;
            set;
        }

        /// <summary>
        /// The DateTime that the item was sent from the client to the Exchange Mail Server or
        /// to a opening data store when using IMAP or POP3.
        /// </summary>
        [DataMember]
        public DateTime? DateSent
        {
            // Null means no send time is known, such as for contacts or unsent items, rather than
            // a real date.
            get;
            set;
        }

        /// <summary>
        /// Indicates the type of object in Outlook mappable to a business object type in Clarity.
        /// </summary>
        [DataMember]
        public BusinessObjectType ObjectType
        {
            get;
            set;
        }

        /// <summary>
        /// Indicates the direction that the data is flowing from either Outlook->Clarity or Clarity->Outlook.
        /// </summary>
        [DataMember]
        public OutlookItemDirection Direction
        {
            // A default instance holds the zero value of OutlookItemDirection, so set this
            // explicitly before use.
            get;
            set;
        }
    }
}
