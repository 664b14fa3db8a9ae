using System;

using EntLib = WellaBex;

namespace WellaBex.CommonData.DataFactory
{
    /// <summary>
    /// Deletes a record by its id.
    /// </summary>
    public interface ISupportsDeletions
    {
        /// <summary>
        /// Deletes the specified id.
        /// </summary>
        /// <param name="id">The id.</param>
        void Delete(Guid id);
    }
}
