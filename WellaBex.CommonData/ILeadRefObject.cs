using System;

using EntLib = WellaBex;

namespace WellaBex.CommonData
{

    /// <summary>
    /// Implemented by objects that refer to a lead.
    /// </summary>
    public interface ILeadRefObject
    {
        /// <summary>
        /// Gets the lead id.
        /// </summary>
        /// <value>The lead id.</value>
        Guid LeadId { get; }
    }
}
