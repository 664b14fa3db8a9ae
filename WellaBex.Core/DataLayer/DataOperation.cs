namespace WellaBex.DataLayer
{
    /// <summary>
    /// Kind of local row change registered for upload.
    /// </summary>
    public enum DataOperation
    {
        Insert,
        Update,
        Delete,
        SubObject,
        Link
    }
}
