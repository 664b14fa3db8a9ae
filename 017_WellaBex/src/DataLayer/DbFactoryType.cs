namespace WellaBex.DataLayer
{
    /// <summary>
    /// Which local database engine an IDbFactory drives.
    /// </summary>
    public enum DbFactoryType
    {
        File,
        SqlCe,
        Sql2008,
        SqlServer,
        MsSqlDb,
        ClaritySqlExpressLocalDb
    }
}
