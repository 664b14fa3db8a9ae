/*
 * Holds a DataTable of rows to import behind IBulkImportDataSource, together with the descriptors
 * of the key fields used to match records. Row counts treat a missing table as empty. HasColumn
 * can add a missing column as Guid or text so later steps can write into it.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using WellaBex.CommonData;


namespace WellaBex.BusinessLayer.Services.Importing
{
    /// <summary>
    /// Holds onto imported data
    /// </summary>
    [Serializable]
    public class BulkImportData : IBulkImportDataSource
    {
        public BulkImportData(DataTable data)
        {
            DataSource = data;
        }

        public BulkImportData() { }

        #region IBulkImportDataSource Members
        public DataTable DataSource { get; set; }
        public IDescriptorInfo KeyField { get; set; }
        public IDescriptorInfo ContactKeyField { get; set; }
        public int UniqueConstraintId { get; set; } //index of field
        /// <summary>
        /// With no table set, the count is 0 and HasData is false.
        /// </summary>
        public int RowCount { get { if (DataSource != null) return DataSource.Rows.Count; return 0; } }
        public bool HasData { get { return RowCount > 0; } }
        public IEnumerable<DataRow> GetRecords()
        {
            // Needs DataSource to be set; the rows are cast lazily as they are enumerated.
            return DataSource.Rows.Cast<DataRow>();
        }

        public bool HasColumn(string name, AttemptCreateMode attemptCreate)
        {
            if (DataSource.Columns.Contains(name))
                return true;
            // Any mode other than the two creating ones leaves the table unchanged and reports the
            // column as absent.
            switch (attemptCreate)
            {
                case AttemptCreateMode.CreateAsGuid: 
                    DataSource.Columns.Add(name, typeof(Guid)); 
                    return true;
                case AttemptCreateMode.CreateAsText: 
                    DataSource.Columns.Add(name, typeof(string));
                    return true;
            }
            return false;
        }
        #endregion
    }
}
