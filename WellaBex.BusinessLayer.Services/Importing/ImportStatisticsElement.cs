/*
 * Counts imported, failed and skipped rows for one import section and tracks which row is in
 * progress. Callers bracket each row with StartNewRecord and RecordResult; calling the same one
 * twice in a row throws InvalidOperationException.
 */
#region

using System;
using System.Globalization;

#endregion

namespace WellaBex.BusinessLayer.Services.Importing
{
    [Serializable]
    public class ImportStatisticsElement
    {
        private int errors;
        private int imported;
        private int skipped;
        /// <summary>
        /// True between StartNewRecord and RecordResult.
        /// </summary>
        private bool startedNewRecord;

        public int Imported
        {
            get { return imported; }
            private set { imported = value; }
        }

        public int Errors
        {
            get { return errors;}
            private set { errors = value; }
        }

        public int Skipped
        {
            get { return skipped; }
            private set { skipped = value; }
        }

        public string Caption { get; set; }

        private int Total
        {
            get { return Imported + Errors + Skipped; }
        }

        /// <summary>
        /// 1-based number of the row in progress, equal to the completed rows plus one while a
        /// record is open: 3 imported, 1 error and an open record give 5. With no record open it
        /// equals the completed total.
        /// </summary>
        public int CurrentRecord
        {
            get
            {
                int result = Total;

                if (startedNewRecord)
                {
                    result++;
                }
                return result;
            }
        }

        public void StartNewRecord()
        {
            if (startedNewRecord)
            {
                throw new InvalidOperationException("close existing new record first");
            }

            startedNewRecord = true;
        }

        /// <summary>
        /// Counts only Imported, Error and Skipped; any other value throws NotSupportedException
        /// and leaves the record open.
        /// </summary>
        public void RecordResult(ImportRecordResult result)
        {
            if (!startedNewRecord)
            {
                throw new InvalidOperationException("Start new record first");
            }

            switch (result)
            {
                case ImportRecordResult.Imported:
                    Imported++;
                    break;
                case ImportRecordResult.Error:
                    Errors++;
                    break;
                case ImportRecordResult.Skipped:
                    Skipped++;
                    break;
                default:
                    throw new NotSupportedException(result.ToString());
            }

            startedNewRecord = false;
        }

        public bool Any
        {
            get { return Imported > 0 || Errors > 0 || Skipped > 0; }
        }

        /// <summary>
        /// Total is the sum of the three counters, so an open record is not included.
        /// </summary>
        public override string ToString()
        {
            return string.Format(CultureInfo.CurrentCulture,
                                 "Imported {0:#,##0}; skipped {1:#,##0}; errors {2:#,##0}. Total rows: {3:#,##0}",
                                 Imported, Skipped, Errors, Total);
        }
    }
}
