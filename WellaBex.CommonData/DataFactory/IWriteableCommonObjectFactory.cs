using WellaBex.CommonData.DataManagement;

namespace WellaBex.CommonData.DataFactory
{
    /// <summary>
    /// T must be a class with an id, since Save uses it to choose between editing and inserting.
    /// </summary>
    public interface IWriteableCommonObjectFactory<T> where T : class, IHasId
    {
        #region Data methods
        /// <summary>
        /// If a record exists to be edited, then this method will edit it. Otherwise, this method will insert the provided data into the repository.
        /// </summary>
        ValidationResult Save(IObjectWrapper<T> value);
        /// <summary>
        /// Insert new data in a repository and return a ValidationResult with Successes and Failures.
        /// </summary>
        ValidationResult Insert(IObjectWrapper<T> value);
        #endregion
    }
}
