namespace WellaBex.DAL
{
    /// <summary>
    /// Tells the field information of the local database's tables, by table name and field alias.
    /// </summary>
    public interface IDatabaseFieldInformationService
    {
        DatabaseFieldInfo GetDatabaseFieldInfo(string tableName, string alias);
        LocalDatabaseTable GetTableInfo(string tableName);
        void SetTableInfo(LocalDatabaseTable table);
    }
}
