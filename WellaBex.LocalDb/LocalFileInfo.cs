namespace WellaBex.LocalDb
{
    /// <summary>
    /// A file kept in one of the local database's folders (a crypto key, an attachment).
    /// </summary>
    public class LocalFileInfo
    {
        public string FilePath { get; set; }
    }
}
