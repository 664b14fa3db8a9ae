/*
 * Carries import progress as a percentage plus total and processed record counts, which can be set
 * only within this assembly.
 */
using System;

namespace WellaBex.BusinessLayer.Services.Importing
{
    [Serializable()]
    public class ImportProgressEventArgs : EventArgs
    {
        public int Percentage { get; internal set; }

        public int TotalRecords { get; internal set; }

        public int ProcessedRecords { get; internal set; }
    }
}
