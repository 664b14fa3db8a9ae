namespace WellaBex.Integration.Outlook
{
    /// <summary>Outlook's default folder numbers (OlDefaultFolders) that the code asks for.</summary>
    public enum olDefaultFolders
    {
        olFolderDeletedItems = 3,
        olFolderOutbox = 4,
        olFolderSentMail = 5
    }
}
