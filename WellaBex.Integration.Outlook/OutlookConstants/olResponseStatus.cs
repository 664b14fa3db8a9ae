namespace WellaBex.Integration.Outlook
{
    /// <summary>Outlook's meeting response status (OlResponseStatus): the organizer's own item.</summary>
    public enum olResponseStatus
    {
        olResponseOrganized = 1
    }
}
