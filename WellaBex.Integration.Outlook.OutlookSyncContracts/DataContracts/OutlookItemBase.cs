using System;
using System.ComponentModel;
using System.Runtime.Serialization;

namespace WellaBex.Integration.Outlook.OutlookSync.DataContracts
{
    /// <summary>
    /// What every synchronized Outlook item carries: its CRM id, where it lives in Outlook (entry and
    /// store ids), when it last changed, whether Outlook created it, and its user-defined properties.
    /// </summary>
    [DataContract(Name = "OutlookItemBase", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.Integration.Outlook.OutlookSync")]
    [KnownType(typeof(OutlookContactInfo))]
    [KnownType(typeof(OutlookTaskInfo))]
    [KnownType(typeof(OutlookAppointmentInfo))]
    public class OutlookItemBase : IHasId, INotifyPropertyChanged
    {
        [DataMember]
        public Guid Id { get; set; }

        [DataMember]
        public string EntryID { get; set; }

        [DataMember]
        public string StoreID { get; set; }

        [DataMember]
        public bool IsNew { get; set; }

        [DataMember]
        public DateTime LastUpdated { get; set; }

        [DataMember]
        public UserDefinedProperty[] UserProperties { get; set; }

        /// <summary>
        /// A readable name for logs; the Outlook entry id unless the item type has a better one.
        /// </summary>
        public virtual string ObjectName
        {
            get { return EntryID; }
        }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void RaisePropertyChanged(string propertyName)
        {
            PropertyChangedEventHandler handler = PropertyChanged;
            if (handler != null)
                handler(this, new PropertyChangedEventArgs(propertyName));
        }

        /// <summary>
        /// A shallow copy of the same type; arrays and property values are shared with this item.
        /// </summary>
        public object Clone()
        {
            OutlookItemBase copy = (OutlookItemBase)MemberwiseClone();
            copy.PropertyChanged = null;
            return copy;
        }
    }
}
