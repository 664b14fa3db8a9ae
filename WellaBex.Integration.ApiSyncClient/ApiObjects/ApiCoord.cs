using System;

namespace WellaBex.Integration.ApiSyncClient.ApiObjects
{
    /// <summary>
    /// One extra coordinate of a record (an e-mail, a phone or an address) of the type CoordTypeID.
    /// </summary>
    public class ApiCoord
    {
        public Guid ID { get; set; }
        public Guid ObjectTypeID { get; set; }
        public Guid CoordTypeID { get; set; }
        public string Coord { get; set; }
        public string Line1 { get; set; }
        public string Line2 { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string ZipCode { get; set; }
        public string Country { get; set; }
        public string CountryName { get; set; }
    }
}
