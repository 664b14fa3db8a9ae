using System;

namespace WellaBex.CommonData.DataFactory
{
    /// <summary>
    /// Loads a wrapped object by its id.
    /// </summary>
    public interface ILoadableCommonObjectFactory<T> where T : class, IHasId
    {
        /// <summary>
        /// Loads the specified id.
        /// </summary>
        /// <param name="id">The id.</param>
        IObjectWrapper<T> Load(Guid id);
    }
}
