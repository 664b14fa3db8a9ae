using System;
using System.Xml.Serialization;
using Newtonsoft.Json;

namespace WellaBex.Integration.ApiSyncClient.ApiObjects
{
    /// <summary>
    /// A lead as the API sends it; LeadId is its key.
    /// </summary>
    public class ApiLead : IHasIdSettable
    {
        public Guid LeadId { get; set; }
        public string FirstName { get; set; }
        public string LastName { get; set; }
        public string CompanyName { get; set; }
        public string Email { get; set; }

        [JsonIgnore, XmlIgnore]
        public Guid Id
        {
            get { return LeadId; }
        }

        public void SetId(Guid id)
        {
            LeadId = id;
        }
    }
}
