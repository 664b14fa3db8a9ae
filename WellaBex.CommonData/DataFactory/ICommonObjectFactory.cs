using System;

namespace WellaBex.CommonData.DataFactory
{
    /// <summary>
    /// Both loads and writes records, and can also create a stub that has only an id.
    /// </summary>
    public interface ICommonObjectFactory<T> : IWriteableCommonObjectFactory<T>, ILoadableCommonObjectFactory<T>
        where T : class, IHasId
    {
        /// <summary>
        /// Creates the stub.
        /// </summary>
        /// <param name="id">The id.</param>
        IObjectWrapper<T> CreateStub(Guid id);
    }
}
