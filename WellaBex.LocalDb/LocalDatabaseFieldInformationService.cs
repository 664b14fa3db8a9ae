/*
 * Answers field and table queries from the table info cached on LocalDatabase.Current, so Current
 * must already be set; table writes go into that cache and are saved to its XML file at once.
 */
using System.Linq;
using WellaBex.DAL;

namespace WellaBex.LocalDb
{
    [DefaultServiceAttribute(typeof(IDatabaseFieldInformationService))]
    public class LocalDatabaseFieldInformationService : IDatabaseFieldInformationService
    {

        #region IDatabaseFieldInformationService Members

        public DatabaseFieldInfo GetDatabaseFieldInfo(string tableName, string alias)
        {
            var table = LocalDatabase.Current.GetTableInfo(tableName);
            // An unknown table comes back as a new entry holding only its name, so Fields is null
            // and an empty DatabaseFieldInfo is returned; the alias match uses case-sensitive ==.
            if (table.Fields != null)
            {
                var f = table.Fields.FirstOrDefault(fx => fx.Alias == alias);
                return f.Field;
            }
            return new DatabaseFieldInfo();
        }

        public void SetTableInfo(LocalDatabaseTable table)
        {
            LocalDatabase db = LocalDatabase.Current;
            db.SetTableInfo(table);
            db.Save();
        }

        public LocalDatabaseTable GetTableInfo(string tableName)
        {
            return LocalDatabase.Current.GetTableInfo(tableName);
        }

        #endregion
    }
}
