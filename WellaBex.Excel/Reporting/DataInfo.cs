/*
 * Carries the data for one report: the main table, an optional DataSet of extra tables such as the
 * Single_ placeholder tables, and a template path. The exporter swaps DataTable during a merge and
 * then restores it.
 */
using System;
using System.ComponentModel;
using System.Data;

namespace WellaBex.Excel.Reporting
{
    public sealed class DataInfo : Component
    {
        public string SourceTemplate
        {
            get;
            set;
        }

        public DataTable DataTable
        {
            get;
            set;
        }

        public DataSet AdditionalData
        {
            get;
            set;
        }

        public Converter<object[], object> GetAssociatedObject
        {
            get;
            set;
        }

        /// <summary>
        /// Disposing the component disposes the main table and clears the property, and it also
        /// disposes AdditionalData.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            base.Dispose(disposing);
            if (disposing)
            {
                if (DataTable != null)
                {
                    DataTable.Dispose();
                    DataTable = null;
                }
                if (AdditionalData != null)
                {
                    AdditionalData.Dispose();
                }
            }
        }
    }
}
