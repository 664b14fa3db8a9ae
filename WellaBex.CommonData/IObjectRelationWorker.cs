using System;

namespace WellaBex.CommonData
{
    /// <summary>
    /// Stores and reads each object's reference in a remote system and records sync errors.
    /// </summary>
    public interface IObjectRelationWorker
    {
        /// <summary>
        /// Gets the reference for the specified object.
        /// </summary>
        /// <param name="objectId">The object id.</param>
        ObjectRef Get(Guid objectId);

        /// <summary>
        /// Sets the reference for the specified object.
        /// </summary>
        /// <param name="objectId">The object id.</param>
        /// <param name="objectRef">The object ref.</param>
        void Set(Guid objectId, ObjectRef objectRef);

        /// <summary>
        /// Reports an error for the specified object.
        /// </summary>
        /// <param name="objectId">The object id.</param>
        /// <param name="objectRef">The object ref.</param>
        /// <param name="errorMessage">The error message.</param>
        void ReportError(Guid objectId, ObjectRef objectRef, string errorMessage);
    }
}
