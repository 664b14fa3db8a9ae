namespace WellaBex.DataLayer
{
    /// <summary>
    /// Which local database engine an IDbFactory drives. Every name but SqlCe means the one SQL Server engine.
    /// </summary>
    public enum DbFactoryType
    {
        File,
        SqlCe,
        Sql2008 = File,
        SqlServer = File,
        MsSqlDb = File,
        ClaritySqlExpressLocalDb = File
    }
}
