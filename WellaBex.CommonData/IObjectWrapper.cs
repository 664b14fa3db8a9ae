namespace WellaBex.CommonData
{
    /// <summary>
    /// Wraps a common object together with its audit information.
    /// </summary>
    public interface IObjectWrapper<T>
        where T : class, IHasId
    {
        /// <summary>
        /// Gets the wrapped object.
        /// </summary>
        T CommonObject { get; }

        /// <summary>
        /// Gets the audit info.
        /// </summary>
        IHasAuditInfo AuditInfo { get; }
    }
}
