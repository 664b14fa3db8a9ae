using System;

using EntLib = WellaBex;
using WellaBex.DAL;
using WellaBex.CommonData.DataFactory;

namespace WellaBex.CommonData
{
    /// <summary>
    /// An option value kept in typed slots. ValueType tells which of the slots applies.
    /// </summary>
    public class COptionValue
    {
        /// <summary>
        /// Gets or sets the value string.
        /// </summary>
        /// <value>The value string.</value>
        public string ValueString { get; set; }

        /// <summary>
        /// Gets or sets the value date.
        /// </summary>
        /// <value>The value date.</value>
        public DateTime? ValueDate { get; set; }

        /// <summary>
        /// Gets or sets the value number.
        /// </summary>
        /// <value>The value number.</value>
        public float? ValueNumber { get; set; }

        /// <summary>
        /// Gets or sets the type of the value.
        /// </summary>
        /// <value>The type of the value.</value>
        public DatabaseFieldTypes ValueType { get; set; }
    }
}
