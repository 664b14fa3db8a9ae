using System;

using EntLib = WellaBex;

namespace WellaBex.CommonData
{
    /// <summary>
    /// Lead links on an object. Both are null when the object has no lead.
    /// </summary>
    public interface ILeadableObject
    {
        /// <summary>
        /// Gets or sets the lead ID.
        /// </summary>
        /// <value>The lead ID.</value>
        Guid? LeadId { get; set; }

        /// <summary>
        /// Gets or sets the lead source ID.
        /// </summary>
        /// <value>The lead source ID.</value>
        Guid? LeadSourceId { get; set; }
    }
}
