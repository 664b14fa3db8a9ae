using System;
using System.Xml.Serialization;
using Newtonsoft.Json;

namespace WellaBex.Integration.ApiSyncClient.ApiObjects
{
    /// <summary>
    /// A logged activity (for example a filed e-mail); ActivityId is its key. Contact is filled
    /// only when the server expands it.
    /// </summary>
    public class ApiActivity : IHasIdSettable
    {
        public Guid ActivityId { get; set; }
        public Guid? ActivityTypeId { get; set; }
        public string Description { get; set; }
        public string Notes { get; set; }
        public DateTime? CompletedDate { get; set; }
        public Guid? ContactId { get; set; }
        public ApiContact Contact { get; set; }
        public Guid? SourceObjectTypeID { get; set; }
        public Guid? SourceObjectID { get; set; }
        public string UsedCoord { get; set; }

        [JsonIgnore, XmlIgnore]
        public Guid Id
        {
            get { return ActivityId; }
        }

        public void SetId(Guid id)
        {
            ActivityId = id;
        }
    }
}
