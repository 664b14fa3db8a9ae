using System.Data;

namespace WellaBex.CommonData.DataFactory
{
    /// <summary>
    /// A writeable factory that also builds objects from an ADO.NET data record.
    /// </summary>
    public interface IDataRecordObjectFactory<T> : IWriteableCommonObjectFactory<T>
        where T : class, IHasId
    {
        /// <summary>
        /// Loads from data record.
        /// </summary>
        /// <param name="record">The record.</param>
        IObjectWrapper<T> LoadFromDataRecord(IDataRecord record);
    }
}
