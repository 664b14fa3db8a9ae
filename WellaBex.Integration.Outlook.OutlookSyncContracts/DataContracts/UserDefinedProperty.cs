using System;
using System.Runtime.Serialization;

namespace WellaBex.Integration.Outlook.OutlookSync.DataContracts
{
    /// <summary>
    /// A user-defined (custom) property of an Outlook item.
    /// </summary>
    [DataContract(Name = "UserDefinedProperty", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.Integration.Outlook.OutlookSync")]
    public class UserDefinedProperty
    {
        [DataMember]
        public string Name { get; set; }
    }
}
