/*
 * Holds a contact id with an optional serial number, date and user id, the last three nullable.
 */
using System;

using WellaBex.CommonData;

namespace WellaBex.Integration.ApiSyncClient.ApiObjects
{
    public class ApiContactAnchorInfo
    {
        public Guid ContactId { get; set; }
        public Int32? SerNum { get; set; }
        public DateTime? Date { get; set; }
        public Guid? UserId { get; set; }
    }
}
