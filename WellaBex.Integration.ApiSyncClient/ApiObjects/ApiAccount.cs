using System;
using System.Xml.Serialization;
using Newtonsoft.Json;
using WellaBex.CommonData;

namespace WellaBex.Integration.ApiSyncClient.ApiObjects
{
    /// <summary>
    /// An account as the API sends it; AccountId is its key.
    /// </summary>
    public class ApiAccount : IHasIdSettable, IAccountRefObject
    {
        public Guid AccountId { get; set; }
        public string Name { get; set; }
        public Guid OwnerId { get; set; }
        public bool? IsPrivate { get; set; }

        [JsonIgnore, XmlIgnore]
        public Guid Id
        {
            get { return AccountId; }
        }

        public void SetId(Guid id)
        {
            AccountId = id;
        }
    }
}
