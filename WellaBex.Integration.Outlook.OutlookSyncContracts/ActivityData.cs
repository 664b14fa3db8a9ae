using System;

namespace WellaBex.Integration.Outlook.OutlookSync
{
    /// <summary>
    /// An Outlook message to be filed as a completed activity: its text, type, completion date, the
    /// saved message file and any further attachment files.
    /// </summary>
    public class ActivityData
    {
        public Guid Id { get; set; }

        public Guid? ActivityTypeId { get; set; }

        public string Subject { get; set; }

        public string Body { get; set; }

        public DateTime? CompletedDate { get; set; }

        public string MainAttachmentPath { get; set; }

        public string[] AdditionalAttachments { get; set; }
    }
}
