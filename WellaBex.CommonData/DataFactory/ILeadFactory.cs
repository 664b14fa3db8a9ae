using System;

namespace WellaBex.CommonData.DataFactory
{
    /// <summary>
    /// Loads and deletes leads.
    /// </summary>
    public interface ILeadFactory : ILoadableCommonObjectFactory<CLead>, ISupportsDeletions
    {
    }
}
