/*
 * Reads table schema as LocalDatabaseTable objects, either all tables or one by name.
 */
using System.Collections.Generic;
using WellaBex.DAL; 

namespace WellaBex.DataLayer
{
    public interface IDbSchemaReader
    {
        IEnumerable<LocalDatabaseTable> ReadTables();
        LocalDatabaseTable GetTable(string tableName);
    }
}
