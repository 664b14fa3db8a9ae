/*
 * Holds a task id with an optional serial number, date and user id.
 */
using System;

using WellaBex.CommonData;

namespace WellaBex.Integration.ApiSyncClient.ApiObjects
{
    public class ApiTaskAnchorInfo
    {
        public Guid TaskId { get; set; }
        public Int32? SerNum { get; set; }
        public DateTime? Date { get; set; }
        public Guid? UserId { get; set; }
    }
}
