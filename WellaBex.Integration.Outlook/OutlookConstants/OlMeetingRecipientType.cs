namespace WellaBex.Integration.Outlook
{
    /// <summary>Outlook's meeting recipient type (OlMeetingRecipientType): the organizer.</summary>
    public enum OlMeetingRecipientType
    {
        olOrganizer = 0
    }
}
