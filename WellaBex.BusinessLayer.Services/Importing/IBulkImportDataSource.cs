/*
 * Describes a source of import rows: a row count, the rows themselves as DataRows, key field
 * descriptors and a column check that takes an AttemptCreateMode.
 */
using System.Collections.Generic;
using System.Data;
using WellaBex.CommonData;

namespace WellaBex.BusinessLayer.Services.Importing
{
    /// <summary>
    /// DoNotAttempt has the value 0, so it is the default.
    /// </summary>
    public enum AttemptCreateMode
    {
        DoNotAttempt,
        CreateAsText,
        CreateAsGuid,
    }
    
    
    public interface IBulkImportDataSource
    {
        int RowCount { get; }
        IEnumerable<DataRow> GetRecords();
        bool HasData { get; }
        IDescriptorInfo KeyField { get; }
        IDescriptorInfo ContactKeyField { get; }
        // for e.g. for table "lead": hasColumn("email.emailaddress1", AttemptCreateMode.CreateAsText)
        bool HasColumn(string name, AttemptCreateMode attemptCreate);
   }
}
