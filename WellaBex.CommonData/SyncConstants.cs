/*
 * Two fixed Guids, one for each sync target named by its field, shared as constants.
 */
using System;

namespace WellaBex.CommonData
{
    public static class SyncConstants
    {
        public static readonly Guid SyncOutlook = new Guid("072763A6-534D-469E-BEEE-0DF751D6745F");
        public static readonly Guid SyncGoogle = new Guid("51F4A5B6-F011-4907-807C-B8CA720732AA");
    }
}
