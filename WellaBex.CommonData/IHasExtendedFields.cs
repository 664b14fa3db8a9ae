namespace WellaBex.CommonData
{
    /// <summary>
    /// Implemented by records that carry extended (user-defined) field values.
    /// </summary>
    public interface IHasExtendedFields
    {
        /// <summary>
        /// Gets the value of the extended field with the given key.
        /// </summary>
        object GetExtendedFieldValue(string key);

        /// <summary>
        /// Starts listening for updates of the extended field values.
        /// </summary>
        void SubscribeToUpdates();

        /// <summary>
        /// Stops listening for updates of the extended field values.
        /// </summary>
        void UnsubscribeFromUpdates();
    }
}
