namespace WellaBex
{
    /// <summary>
    /// A business object that co-objects (such as a tracking record) can attach to.
    /// </summary>
    public interface IBusinessObject : IHasId
    {
        void RegisterCoObject(IBusinessCoObject coObject);
        void SetDirty();

        /// <summary>
        /// When false, the object's background loaders do not start (a grid row that is not yet worth loading).
        /// </summary>
        bool OkToDataFetch { get; set; }

        /// <summary>
        /// Identifies the background load jobs queued for this object, so they can be boosted or cancelled together.
        /// </summary>
        int Seed { get; }

        /// <summary>
        /// Told by a loader of this object that its load started or ended.
        /// </summary>
        void SetAsyncLoadingState(object loader, AsyncLoadingState state);

        /// <summary>
        /// The state of the object's loads as the viewer with this id sees it; Loaded once per viewer after a load ended.
        /// </summary>
        AsyncLoadingState QueryAsyncLoadState(int viewerId);

        /// <summary>
        /// The custom field values of the object, or null when it has none.
        /// </summary>
        System.Collections.IEnumerable GetDetails();

        /// <summary>
        /// Offers a changed sub-object to the object's child collections; true when one took it.
        /// </summary>
        bool RefreshSubObject(object sourceObject);
    }
}
