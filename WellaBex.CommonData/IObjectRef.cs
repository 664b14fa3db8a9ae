using System;

using EntLib = WellaBex;

namespace WellaBex.CommonData
{
    /// <summary>
    /// Implemented by objects that have a parent, identified by ParentId.
    /// </summary>
    public interface IObjectRef
    {
        /// <summary>
        /// Gets the parent id.
        /// </summary>
        /// <value>The parent id.</value>
        Guid ParentId { get; }
    }
}
