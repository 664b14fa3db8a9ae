namespace WellaBex.Integration.Outlook.OutlookSync
{
    /// <summary>
    /// Where the contact manager sync keeps its log.
    /// </summary>
    public interface IContactManagerSyncLogicParameters
    {
        /// <summary>
        /// An existing (or newly made) folder for the sync log, or null when none could be made.
        /// </summary>
        string GetLogFolderPath();
    }
}
